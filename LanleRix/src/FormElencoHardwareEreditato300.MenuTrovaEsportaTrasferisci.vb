Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico
    '
    'Icona root albero hardware
    '
    '
    'Moduli comuni
    '
    '
    'Barra del titolo
    '
    '
    'Puntatore al controllo asset
    '
    '
    'Stringhe per richiamare la query
    '
    '
    'SID amministrativi
    '
    '
    'SID hardware
    '
    '
    'Dati di controllo
    '
    '
    'Conto dimensione lista
    '
    '
    'Indicatore di avanzamento
    'Caricamento dei dati
    '
    '
    '------------------------------------------------------------
    'Hardware
    '------------------------------------------------------------
    '
    '
    'Salva nuovo layout, Menu Grid
    '
    Public Sub MenuStripHardwareLayoutSalva_Click(ByVal sender As Object,
                                                  ByVal e As System.EventArgs) Handles MenuStripHardwareLayoutSalva.Click

        Dim FinestraInserimentoNuovoLayout As FormInserimentoNomeLayout
        'Deve rimanere inizializzata a stringa
        'nulla per assicurare il valore nullo al parametro
        'ByRef
        Dim NuovoLayout As String
        Dim ScriviLayout As MsgBoxResult
        '
        NuovoLayout = ""
        FinestraInserimentoNuovoLayout = New FormInserimentoNomeLayout()
        'pulsante OK
        If FinestraInserimentoNuovoLayout.ShowDialogConDati(NuovoLayout) = DialogResult.OK Then
            '
            'Legge comunque sovrascrive
            '
            If TabellaHardwareInterno.LayoutGiàPresente(NuovoLayout) Then
                ScriviLayout = CType(MsgBox(My.Resources.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                           My.Resources.Resources.Attenzione), MsgBoxResult)
            Else
                ' A new name skips the overwrite question. The check below compares with
                ' DialogResult.Yes cast to MsgBoxResult. Both enums give Yes the value 6, so a Yes
                ' from MsgBox matches.
                ScriviLayout = MsgBoxResult.Yes
            End If
            'pulsante SI
            If ScriviLayout = CType(DialogResult.Yes, MsgBoxResult) Then
                'Procede con la scrittura
                TabellaHardwareInterno.ScriviChiaveMostraColonne(NuovoLayout)
                ' Visibility and order are written under the same layout name, and applying a
                ' layout reads the same pair, so the two calls must stay together.
                TabellaHardwareInterno.ScriviChiaveOrdineColonne(NuovoLayout)
                MsgBox(My.Resources.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            End If
        End If
        '
    End Sub
    '
    'Applica layout
    '
    Public Sub MenuLayoutApplica_Click(ByVal sender As Object,
                                       ByVal e As System.EventArgs)
        '
        Dim NomeLayout As String
        Dim Risposta As Integer
        '
        NomeLayout = sender.text
        'pulsante SI
        Risposta = MsgBox(My.Resources.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito,
                    MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
        ' Headers and data change only on Yes; any other answer leaves the current layout
        ' untouched.
        If Risposta = MsgBoxResult.Yes Then
            'Legge comunque sovrascrive
            TabellaHardwareInterno.LeggiChiaveMostraColonne(NomeLayout)
            TabellaHardwareInterno.LeggiChiaveOrdineColonne(NomeLayout)
            ' Headers are rebuilt from the layout just read before the asynchronous reload, so the
            ' loaded rows fill the new column set.
            AggiungiTestataTabellaHardware()
            'Carica e visualizza i dati
            CaricaTabellaHardwareAsincrona()
        End If
        '
    End Sub
    '
    'Elimina Layout
    '
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object,
                                       ByVal e As System.EventArgs)
        '
        Dim RegistryKeyLayout As Microsoft.Win32.RegistryKey
        Dim NomeLayout As String
        Dim Risposta As Integer
        Dim ErroreRilevato As Boolean
        Dim ErroreEliminazione As Exception
        '
        NomeLayout = sender.text
        ' Stays False unless DeleteSubKeyTree throws.
        ErroreRilevato = False
        'pulsante SI
        Risposta = MsgBox(My.Resources.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
        If Risposta = MsgBoxResult.Yes Then
            ' The key is opened writable (True) because DeleteSubKeyTree needs write access on the
            ' parent key. The name to delete is the clicked menu item's Text, so it must match the
            ' registry subkey name exactly.
            RegistryKeyLayout = My.Computer.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
            If RegistryKeyLayout IsNot Nothing Then
                Try
                    ' DeleteSubKeyTree raises ArgumentException when the named subkey does not
                    ' exist. A layout name missing from the registry therefore ends in the Catch
                    ' and shows the error text instead of the success message.
                    RegistryKeyLayout.DeleteSubKeyTree(NomeLayout)
                Catch ErroreEliminazione
                    ErroreRilevato = True
                    ' The registry exception text is shown as is, and the success message and
                    ' submenu reload are skipped.
                    MsgBox(ErroreEliminazione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                RegistryKeyLayout.Close()
            End If
            If ErroreRilevato = False Then
                MsgBox(My.Resources.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                ' The Layouts submenu is rebuilt only after a delete that raised no error, so the
                ' removed name disappears from the menu.
                CaricaSottomenuLayouts()
            End If
        End If
        '
    End Sub
    '
    Public Sub MenuStripHardwareProprietà_Click(ByVal sender As System.Object,
                                                ByVal e As System.EventArgs) Handles MenuStripHardwareProprietà.Click
        'Dichiarazioni
        'Finestra inserimento
        'Modifica attributi
        Dim FrmModificaHardware300 As FormModificaHardware300
        'Creazione finestre
        'Modifica attributi
        FrmModificaHardware300 = New FormModificaHardware300()
        'Attiva clessidra
        Application.DoEvents()
        ' The wait cursor is set on the main MDI window and stays until the modal properties
        ' dialog closes.
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        'Aprire soltanto finestre modali
        'con form di tipo RICERCA e SCHEDA
        FrmModificaHardware300.ShowDialogConDati(NomeServer_internal,
                                                 NomeDataBase_internal,
                                                 ConnectionTimeOut_internal,
                                                 VersioneDataBase_internal,
                                                 SIDHardware, ModuloInizio.ArrayControlliRemoti_public,
                                                 Me.GrigliaDatiVB, Me)
        'Disattiva clessidra
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        '
    End Sub
    'Icona trova
    '
    Private Sub MenuStripHardwareTrova_Click(ByVal sender As System.Object,
                                             ByVal e As System.EventArgs) Handles MenuStripHardwareTrova.Click
        '
        Dim foundnode As System.Windows.Forms.TreeNode
        Dim OggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim TrovataConnessioneDataBase As Boolean
        Dim ErroreTrova As Exception
        '
        foundnode = Nothing
        OggettoHardware = Nothing
        TrovataConnessioneDataBase = False
        'Recupera Asset
        'Puntatore server e database
        '
        'Struttura
        'Recupera i SID responsabili
        'della struttura
        OggettoHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        ' This needs at least one selected row whose Tag is a PuntatoreOggettoHardware. Only
        ' SIDHardware and SIDOrganizzazione come from it. SIDArea to SIDPostazione, passed to
        ' MostraHardware, are form fields not assigned in this handler.
        SIDHardware = OggettoHardware.SIDHardware
        SIDOrganizzazione = OggettoHardware.SIDOrganizzazione
        'Aggiorna riga tabella hardware
        'con campi aggiuntivi alla query originale
        Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
        'Carica il primo nodo della struttura
        Try
            ' Nodes(0) throws when the tree has no root node. The Catch turns that into foundnode
            ' = Nothing, which later shows the no-connection message.
            foundnode = Me.PuntatoreAsset.Albero.Nodes(0)
        Catch ErroreTrova
            'Prepara un oggetto nothing per generare
            'un messaggio di Nessuna connessione presente
            foundnode = Nothing
        End Try
        ' If the structure pane is hidden it is opened before the tree receives focus.
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            'Carica struttura
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        ' Focus moves to the tree even when no connection is found.
        Call Me.PuntatoreAsset.Focus()
        'Nessuna connessione presente
        If foundnode Is Nothing Then
            MsgBox(My.Resources.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        Else
            'Ricerca nodi del server
            For Each foundnode In Me.PuntatoreAsset.Albero.Nodes
                ' Each node's Tag is late bound and must expose NomeServer and NomeDatabase. The
                ' comparison ignores case through UCase. The loop does not stop at the first
                ' match; one matching node is enough to set the flag.
                If UCase(foundnode.Tag.NomeServer) = UCase(Me.NomeServer_internal) And
                    UCase(foundnode.Tag.NomeDatabase) = UCase(Me.NomeDataBase_internal) Then
                    TrovataConnessioneDataBase = True
                End If
            Next foundnode
            If TrovataConnessioneDataBase = True Then
                'Carica attiva clessidra
                'Modificato barra multistrumento
                MDIParent.Cursor = Cursors.WaitCursor
                ' The wait cursor covers only the tree expansion to the item, and it is set on
                ' MDIParent rather than on the global main window.
                Me.PuntatoreAsset.MostraHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione,
                               Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione, Me.SIDHardware)
                'Carica disattiva clessidra
                MDIParent.Cursor = Cursors.Default
            Else
                ' The message names the server and database in brackets so the user sees which
                ' connection is missing from the tree.
                MsgBox(My.Resources.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
        End If
        '
    End Sub
    '
    Private Sub MenuStripHardwareSalvaOggetto_Click(ByVal sender As Object,
                                                    ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoSalva.Click

        'Aggiorna riga tabella hardware
        'con campi aggiuntivi alla query originale
        Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
        'Salvataggio oggetto hardware in formato XML
        'Preventivamente compila i campi
        Call Me.ModuliComuni_internal.SalvaOggettoHardwareXML(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDHardware)
        '
    End Sub
    '
    Private Sub MenuStripHardwareInviaOggettoA_Click(ByVal sender As Object,
                                                     ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoInviaA.Click
        '
        'Dichiara variabili
        Dim AppX As Object
        Dim itemX As Object
        Dim PercorsoAllegato As String
        Dim PercorsoAllegatoSenzaPercorso As String
        Dim VersioneOutlook As Short
        'Verifica prima se il programma gira con privilegi amministrativi,
        'nel qual caso Outlook non può essere aperto a questo livello
        PercorsoAllegato = ""
        ' Starts empty and is used after the save call as the file name shown in the mail subject.
        PercorsoAllegatoSenzaPercorso = ""
        ' When elevated, the handler only warns and writes no XML file, because the save sits in
        ' the Else branch.
        If Me.ModuliComuni_internal.IsAdministrator = True Then

            MsgBox(My.Resources.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        Else
            'Aggiorna riga tabella hardware
            'con campi aggiuntivi alla query originale
            Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
            'Salvataggio oggetto hardware in formato XML
            'Preventivamente compila i campi
            PercorsoAllegato = Me.ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDHardware, PercorsoAllegatoSenzaPercorso)
            ' Only the Outlook steps are inside the Try. A failure while writing the XML file
            ' above is not caught by this handler.
            Try
                '
                'Activating Outlook 
                '
                AppX = CreateObject("Outlook.application")
                VersioneOutlook = Val(AppX.GetNameSpace("MAPI").Application.Version)
                ' 0 is the Outlook olMailItem type, so a new mail message is created.
                itemX = AppX.createitem(0)
                'And display it
                'attaching the file in this example
                'set as e-mail attachment
                itemX.Subject = My.Resources.Resources.Invio_oggetto_hardware & ": " & PercorsoAllegatoSenzaPercorso
                ' 1 is olByValue, so the XML file is attached to the message as a copy.
                itemX.Attachments.Add(PercorsoAllegato, 1)
                ' Display opens the message for the user to review; nothing is sent automatically.
                itemX.Display()
            Catch Errore As Exception
                ' The Outlook error text is appended so the user sees why the mail could not be
                ' prepared.
                MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & Errore.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            End Try
        End If
        '
    End Sub
    '
    Private Sub MenuStripHardwareSalvaQuery_Click(ByVal sender As Object,
                                                  ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQuerySalva.Click

        'Aggiorna riga tabella hardware
        'con campi aggiuntivi alla query originale
        Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
        'Salvataggio query in formato XML
        'Preventivamente compila i campi
        Call Me.ModuliComuni_internal.SalvaQueryXMLConDialog300(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE,
                                                                Me.StringaQuerySQL_internal, Me.StringaCountSQL_internal, Me.StringaQuerySQLFallBackPrimoLivello_internal, Me.StringaCountSQLFallBackPrimoLivello_internal,
                                                                Me.StringaQuerySQLFallBackSecondoLivello_internal, Me.StringaCountSQLFallBackSecondoLivello_internal, "",
                                                                False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)
        '
    End Sub
    '
    Private Sub MenuStripHardwareInviaQueryA_Click(ByVal sender As Object,
                                                   ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQueryInviaA.Click
        '
        'Dichiara variabili
        Dim AppX As Object
        Dim itemX As Object
        Dim PercorsoAllegato As String
        Dim VersioneOutlook As Short
        'Verifica prima se il programma gira con privilegi amministrativi,
        'nel qual caso Outlook non può essere aperto a questo livello
        PercorsoAllegato = ""
        ' Unlike the save-to-file export, the mail attachment receives only the main query and
        ' count strings; the first- and second-level fallback strings are not passed.
        If Me.ModuliComuni_internal.IsAdministrator = True Then

            MsgBox(My.Resources.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        Else
            'Aggiorna riga tabella hardware
            'con campi aggiuntivi alla query originale
            Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
            'Salvataggio query in formato XML
            'Preventivamente compila i campi
            PercorsoAllegato = Me.ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail300(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE,
                                                                            Me.StringaQuerySQL_internal, Me.StringaCountSQL_internal, "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, Me.TitoloFinestra_internal, Me.TitoloFinestra_internal)
            Try
                '
                'Activating Outlook 
                '
                AppX = CreateObject("Outlook.application")
                VersioneOutlook = Val(AppX.GetNameSpace("MAPI").Application.Version)
                ' 0 is olMailItem. Below, the file is attached by value (1), and Display leaves
                ' sending to the user.
                itemX = AppX.createitem(0)
                'And display it
                'attaching the file in this example
                'set as e-mail attachment
                itemX.Subject = My.Resources.Resources.Invio_query & ": " & Me.TitoloFinestra_internal
                itemX.Attachments.Add(PercorsoAllegato, 1)
                itemX.Display()
            Catch Errore As Exception
                MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & Errore.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            End Try
        End If
        '
    End Sub
    'Icona Aggiorna
    '
    Private Sub MenuStripHardwareAggiorna_Click(ByVal sender As System.Object,
                                                ByVal e As System.EventArgs) Handles MenuStripHardwareAggiorna.Click
        '
        Call Me.CaricaTabellaHardwareAsincrona()
        '
    End Sub
    '
    Private Sub MenuStripHardwareTrasferisci_Click(ByVal sender As System.Object,
                                                   ByVal e As System.EventArgs) Handles MenuStripHardwareTrasferisci.Click
        '
        Dim OggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim IndiceOggettoSelezionato As Integer
        Dim NumeroOggettiSelezionati As Integer
        Dim SIDOrganizzazioneSorgente As Guid
        Dim OK As Boolean
        Dim FinestraTrasferimentoStruttura As FormTrasferimentiHardwareMultipliSfogliaStruttura
        Dim FinestraInserimentoLog As FormTrasferimentiHardwareMultipliLog250
        '
        'Inizializza dati
        '
        Dim SIDAreaDestinazione As Guid
        Dim SIDSitoDestinazione As Guid
        Dim SIDBuildingDestinazione As Guid
        Dim SIDPianoDestinazione As Guid
        Dim SIDRoomDestinazione As Guid
        Dim SIDPostazioneDestinazione As Guid
        Dim FinestraTrasferimentoCausale As FormTrasferimentiHardwareCausale
        Dim CausaleTrasferimento As String
        'Inizializza
        '
        'Inizializza dati
        '
        OK = False
        FinestraTrasferimentoStruttura = New FormTrasferimentiHardwareMultipliSfogliaStruttura()
        FinestraInserimentoLog = New FormTrasferimentiHardwareMultipliLog250()
        'Crea finestra sceglie struttura destinazione
        FinestraTrasferimentoCausale = New FormTrasferimentiHardwareCausale()
        'Dichiara variabili
        CausaleTrasferimento = ""
        'Dichiara finestra trasferimenti
        FinestraInserimentoLog = New FormTrasferimentiHardwareMultipliLog250()
        '
        'Inizializza
        '
        NumeroOggettiSelezionati = Me.GrigliaDatiVB.SelectedRows.Count
        ' ListaSIDHardware is only cleared here, never created, so it must already exist. Transfer
        ' and write-off both refill it, and each overwrites what the other left.
        Me.ListaSIDHardware.Clear()
        For IndiceOggettoSelezionato = 0 To CInt(NumeroOggettiSelezionati - 1) Step 1
            ' Keys are the selection position as text ("0", "1", "2" …). Lookups below use the
            ' same text, so the list's sorted key order, where "10" comes before "2", does not
            ' change which item is read.
            Me.ListaSIDHardware.Add(IndiceOggettoSelezionato.ToString, Me.GrigliaDatiVB.SelectedRows(IndiceOggettoSelezionato).Tag)
        Next IndiceOggettoSelezionato
        ' Exactly one selected row goes through the tree-based transfer with no dialogs. Any other
        ' count goes through the structure, reason and log dialogs in the Else branch.
        If NumeroOggettiSelezionati = 1 Then
            'Recupera puntatore oggetto hardware
            'per trovare il SIDHardware con informazioni
            'complete derivate dalla query sovrascritta
            OggettoHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            'Aggiorna variabili con SID
            'relativi all'hardware prescelto
            Me.SIDHardware = OggettoHardware.SIDHardware
            Me.SIDOrganizzazione = OggettoHardware.SIDOrganizzazione
            'Aggiorna riga tabella hardware
            'con campi aggiuntivi alla query originale
            Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
            'Il trasferimento singolo si svolge tramite
            'invocazione interna in modalità automatica senza
            'interazione con l'utente.
            'Aggiorna
            'Applicazioni
            System.Windows.Forms.Application.DoEvents()
            ' The structure pane is shown before the transfer because LanciaTrasferimentoHardware
            ' works through the tree in PuntatoreAsset.
            If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
                'Carica struttura
                'Modificato barra multistrumento
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If
            'Carica attiva clessidra
            'Modificato barra multistrumento
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            'Lancia il trasferimento
            'usando le normali procedure
            'di 'drag and drop' all'interno
            'della 'treeview. In questo modo
            'vengono salvate le tracce del trasferimento
            '(procedura comune condivisa anche dalle normali
            'chiamate da asset).
            Call PuntatoreAsset.LanciaTrasferimentoHardware(NomeServer_internal,
                                                            NomeDataBase_internal,
                                                            SIDOrganizzazione,
                                                            SIDArea,
                                                            SIDSito,
                                                            SIDBuilding,
                                                            SIDPiano,
                                                            SIDRoom,
                                                            SIDPostazione,
                                                            SIDHardware)
            ' After the transfer, focus goes to the tree. The selected grid row is then refreshed
            ' again so it reflects the moved item.
            Call Me.PuntatoreAsset.Focus()
            'Carica disattiva clessidra
            'Modificato barra multistrumento
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            'Aggiorna riga tabella hardware
            'con campi aggiuntivi alla query originale
            Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
        Else
            'Il trasferimento multiplo si svolge
            'tramite invocazione come modale,
            'sceglie struttura,
            'log trasferimento,
            'per loop e con registrazione
            'dei risultati soltanto finale.
            'Salva prima controllando
            'che tutti gli elementi appartengano
            'a una sola azienda.
            OggettoHardware = CType(Me.ListaSIDHardware("0"), LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            SIDOrganizzazioneSorgente = OggettoHardware.SIDOrganizzazione
            For IndiceOggettoSelezionato = 0 To CInt(Me.ListaSIDHardware.Count - 1) Step 1
                OggettoHardware = CType(Me.ListaSIDHardware(IndiceOggettoSelezionato.ToString), LanleRix.StoredProcedures.PuntatoreOggettoHardware)
                ' OK becomes True when any selected item belongs to an organization other than the
                ' first item's. A True value blocks the transfer; it does not mean success. The
                ' loop also compares the first item with itself, which never sets the flag.
                If SIDOrganizzazioneSorgente <> OggettoHardware.SIDOrganizzazione Then
                    OK = True
                End If
            Next IndiceOggettoSelezionato
            If OK = True Then
                MsgBox(My.Resources.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_contemporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione,
                MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                My.Resources.Resources.Attenzione)
            Else
                ' The destination SIDs start as default Guid locals. The transfer goes on only if
                ' SIDPostazioneDestinazione differs from GUID_NULLO after this dialog, and only if
                ' the reason dialog then returns OK.
                Call FinestraTrasferimentoStruttura.ShowDialogConDati(Me.NomeServer_internal,
                                                                      Me.NomeDataBase_internal,
                                                                      ConnectionTimeOut_internal,
                                                                      SIDOrganizzazioneSorgente,
                                                                      SIDAreaDestinazione,
                                                                      SIDSitoDestinazione,
                                                                      SIDBuildingDestinazione,
                                                                      SIDPianoDestinazione,
                                                                      SIDRoomDestinazione,
                                                                      SIDPostazioneDestinazione)
                'Controlla sempre se esiste una struttura valida
                'La finestra scegli struttura torna sempre con
                'un oggetto hardware trasferito
                If SIDPostazioneDestinazione <> ModuloInizio.GUID_NULLO Then
                    'Finestra inserimento Log
                    'Secondo comprimario
                    If FinestraTrasferimentoCausale.ShowDialogConDati(CausaleTrasferimento) = Windows.Forms.DialogResult.OK Then
                        'In caso di premere ok
                        'vuol dire che è possibile
                        'permettere il trasferimento
                        'lanciando la finestra con log e dialogo.
                        'Lanciare dialogo trasferimenti solo se tutte le dichiarazioni
                        'sono svolte correttamente.
                        'La funzione restituisce il SID hardware per
                        'iniziare un aggiornamento della tabella
                        Call FinestraInserimentoLog.ShowDialogConDati(Me.NomeServer_internal,
                                                                      Me.NomeDataBase_internal,
                                                                      ConnectionTimeOut_internal,
                                                                      Me.VersioneDataBase_internal,
                                                                      Me.ListaSIDHardware,
                                                                      SIDOrganizzazioneSorgente,
                                                                      SIDAreaDestinazione,
                                                                      SIDSitoDestinazione,
                                                                      SIDBuildingDestinazione,
                                                                      SIDPianoDestinazione,
                                                                      SIDRoomDestinazione,
                                                                      SIDPostazioneDestinazione,
                                                                      CausaleTrasferimento,
                                                                      Me.ProgressBarCaricamentoDati)
                        'Carica e visualizza i dati
                        Call Me.CaricaTabellaHardwareAsincrona()
                    End If
                End If
            End If
        End If
        '
    End Sub
    '
    Private Sub MenuStripHardwareScarica_Click(ByVal sender As System.Object,
                                               ByVal e As System.EventArgs) Handles MenuStripHardwareScarica.Click
        '
        Dim OggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim IndiceOggettoSelezionato As Integer
        Dim NumeroOggettiSelezionati As Integer
        Dim SIDOrganizzazioneSorgente As Guid
        Dim OK As Boolean
        Dim CausaleTrasferimento As String
        Dim FinestraTrasferimentoCausale As FormTrasferimentiHardwareCausale
        Dim FinestraInserimentoLog As FormTrasferimentiHardwareMultipliLog250
        'Inizializza
        '
        'Inizializza dati
        '
        OK = False
        CausaleTrasferimento = ""
        ' Write-off has no structure picker. In the multi-item path the destination is fixed:
        ' GUID_SISTEMA for area, site, building, floor and room, and GUID_POSTAZIONE_SCARICO_250
        ' for the workstation.
        FinestraTrasferimentoCausale = New FormTrasferimentiHardwareCausale()
        FinestraInserimentoLog = New FormTrasferimentiHardwareMultipliLog250()
        'Dichiara finestra trasferimenti
        '
        'Inizializza
        '
        NumeroOggettiSelezionati = Me.GrigliaDatiVB.SelectedRows.Count
        Me.ListaSIDHardware.Clear()
        For IndiceOggettoSelezionato = 0 To CInt(NumeroOggettiSelezionati - 1) Step 1
            Me.ListaSIDHardware.Add(IndiceOggettoSelezionato.ToString, Me.GrigliaDatiVB.SelectedRows(IndiceOggettoSelezionato).Tag)
        Next IndiceOggettoSelezionato
        If NumeroOggettiSelezionati = 1 Then
            OggettoHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            ' As in the transfer, only SIDHardware and SIDOrganizzazione come from the row Tag.
            ' The other location SIDs passed to LanciaScaricoHardware are form fields.
            Me.SIDHardware = OggettoHardware.SIDHardware
            Me.SIDOrganizzazione = OggettoHardware.SIDOrganizzazione
            'Aggiorna riga tabella hardware
            'con campi aggiuntivi alla query originale
            'per avere SID corretti dell'oggetto
            'hardware.
            Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
            'Il trasferimento singolo si svolge tramite
            'invocazione interna in modalità automatica senza
            'interazione con l'utente.
            'Carica struttura richiesta
            If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
                'Carica struttura
                'Modificato barra multistrumento
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If
            'Carica attiva clessidra
            'Modificato barra multistrumento
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            'Lancia il trasferimento
            'usando le normali procedure
            'di 'drag and drop' all'interno
            'della 'treeview. In questo modo
            'vengono salvate le tracce del trasferimento
            '(procedura comune condivisa anche dalle normali
            'chiamate da asset).
            Call PuntatoreAsset.LanciaScaricoHardware(NomeServer_internal,
                                                      NomeDataBase_internal,
                                                      SIDOrganizzazione,
                                                      SIDArea,
                                                      SIDSito,
                                                      SIDBuilding,
                                                      SIDPiano,
                                                      SIDRoom,
                                                      SIDPostazione,
                                                      SIDHardware)
            'Riaggiorna
            Call Me.PuntatoreAsset.Focus()
            'Carica disattiva clessidra
            'Modificato barra multistrumento
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            'Aggiorna riga tabella hardware
            'con campi aggiuntivi alla query originale
            Call Me.AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
        Else
            'Il trasferimento multiplo si svolge
            'tramite invocazione come modale,
            'sceglie struttura,
            'log trasferimento,
            'per loop e con registrazione
            'dei risultati soltanto finale.
            'Salva prima controllando
            'che tutti gli elementi appartengano
            'a una sola azienda.
            OggettoHardware = CType(Me.ListaSIDHardware("0"), LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            SIDOrganizzazioneSorgente = OggettoHardware.SIDOrganizzazione
            For IndiceOggettoSelezionato = 0 To CInt(Me.ListaSIDHardware.Count - 1) Step 1
                OggettoHardware = CType(Me.ListaSIDHardware(IndiceOggettoSelezionato.ToString), LanleRix.StoredProcedures.PuntatoreOggettoHardware)
                ' OK becomes True when the selection mixes organizations. True stops the write-off
                ' with the message below; it does not mean success.
                If SIDOrganizzazioneSorgente <> OggettoHardware.SIDOrganizzazione Then
                    OK = True
                End If
            Next IndiceOggettoSelezionato
            If OK = True Then
                MsgBox(My.Resources.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_contemporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione,
                            MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                            My.Resources.Resources.Attenzione)
            Else
                'Inizializza
                If FinestraTrasferimentoCausale.ShowDialogConDati(CausaleTrasferimento) = Windows.Forms.DialogResult.OK Then
                    'Lanciare dialogo trasferimenti solo se tutte le dichiarazioni
                    'sono svolte correttamente.
                    'La funzione restituisce il SID hardware per
                    'iniziare un aggiornamento della tabella
                    Call FinestraInserimentoLog.ShowDialogConDati(Me.NomeServer_internal,
                                                                  Me.NomeDataBase_internal,
                                                                  ConnectionTimeOut_internal,
                                                                  Me.VersioneDataBase_internal,
                                                                  Me.ListaSIDHardware,
                                                                  SIDOrganizzazioneSorgente,
                                                                  ModuloInizio.GUID_SISTEMA,
                                                                  ModuloInizio.GUID_SISTEMA,
                                                                  ModuloInizio.GUID_SISTEMA,
                                                                  ModuloInizio.GUID_SISTEMA,
                                                                  ModuloInizio.GUID_SISTEMA,
                                                                  ModuloInizio.GUID_POSTAZIONE_SCARICO_250,
                                                                  CausaleTrasferimento,
                                                                  Me.ProgressBarCaricamentoDati)
                    'Carica e visualizza i dati
                    Call Me.CaricaTabellaHardwareAsincrona()
                End If
            End If
        End If
        '
    End Sub
    'Icona Log trasferimeni
    '
    Private Sub MenuStripHardwareListaTrasferimenti_Click(ByVal sender As System.Object,
                                                          ByVal e As System.EventArgs) Handles MenuStripHardwareListaTrasferimenti.Click
        '
        Dim StringaSQL As String
        Dim StringaSQLBaseVuota As String
        Dim StringaSQLWhere As String
        Dim StringaSQLOrder As String
        Dim TitoloFinestra As String
        Dim FinestraListaTrasferimenti As FormElencoTrasferimentiHardwareEreditato

        '
        'In questa sezione avviene il refresh
        'di tutto
        '
        'Query flessibile
        'Where
        'Scrive prima la parte
        'vuota che viene sovrascritta
        'nelle funzioni della insert
        StringaSQL = "Select SIDOrganizzazione, SIDHardware, DataModifica,"
        StringaSQL = StringaSQL & " SIDPostazioneDa, SIDPostazioneA, CausaleTrasferimento,"
        ' suser_sname turns the security identifier stored in SIDOperatoreModifica into a SQL
        ' Server login name, returned as LoginOperatoreModifica.
        StringaSQL = StringaSQL & " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        StringaSQL = StringaSQL & " from StoricoTrasferimenti"
        'Righe aggiunte per il calcolo
        'del numero di record nella pagina scorrevole
        'Espressione SQL
        'Minimale
        StringaSQLBaseVuota = "Select count(*) as NumeroRecord"
        StringaSQLBaseVuota = StringaSQLBaseVuota & " from StoricoTrasferimenti"
        'Svolge la query normale
        'e quella di conteggio numero di record
        'con le informazioni a video
        'aggiorna
        '
        'Forza alcune condizioni
        'Primo criterio
        'Struttura
        'Carica il nodo di partenza
        'Ricerca le informazioni estese
        'applicabili al tipo di oggetto hardware
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        '
        PuntatoreOggettoHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        ' Only the first selected row is used. With several rows selected, the history shown is
        ' that of the first one.
        Me.SIDHardware = PuntatoreOggettoHardware.SIDHardware
        Me.SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione
        'Serve per avere le informazioni estese
        Me.Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(Me.NomeServer_internal,
                                                                              Me.NomeDataBase_internal,
                                                                              Me.SIDOrganizzazione,
                                                                              Me.SIDHardware)
        '
        'Inizializzazioni
        '
        StringaSQLWhere = " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'" 'TipoAttributoSIDOrganizzazione
        StringaSQLWhere = StringaSQLWhere & "  and SIDHardware = '" & Me.SIDHardware.ToString & "'" 'TipoAttributoSIDHardware
        Me.StringaCountSQL_internal = StringaSQLBaseVuota & StringaSQLWhere
        ' Ascending order lists the oldest transfer first.
        StringaSQLOrder = " order by DataModifica"
        StringaSQL = StringaSQL & StringaSQLWhere & StringaSQLOrder
        ' StringaHardwareCorrente is read after GeneraStringaEstesaDescrizioneOggettoHardware has
        ' run for the same SIDs; keep that call before this line.
        TitoloFinestra = My.Resources.Resources.Elenco_trasferimenti_per_oggetto & " " & Me.Icone_internal.StringaHardwareCorrente
        '
        FinestraListaTrasferimenti = New FormElencoTrasferimentiHardwareEreditato

        'Utilizza come parent la parent della finestra
        'corrente (ListaHardware300 ereditata)
        FinestraListaTrasferimenti.MdiParent = Me.Parent.Parent
        'Lancia finestra
        If FinestraListaTrasferimenti.ShowNoDialogConDati(Me.NomeServer_internal,
                                                          Me.NomeDataBase_internal,
                                                          ConnectionTimeOut_internal,
                                                          Me.StringaCountSQL_internal,
                                                          StringaSQL,
                                                          Me.ProgressBarCaricamentoDati,
                                                          Me.PuntatoreAsset,
                                                          TitoloFinestra) = True Then
            'Carica e visualizza i dati
            Call FinestraListaTrasferimenti.CaricaTabellaTrasferimentiHardwareAsincrona()
            ' Loading starts before focus moves to the new window. Both happen only when
            ' ShowNoDialogConDati returns True.
            FinestraListaTrasferimenti.Focus()
        End If
        '
    End Sub
End Class

Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

#Region " Variabili locali "

#End Region


#Region " Menu Contestuali "

    ''' <summary>
    ''' Spedisce gli oggetti selezionati su cui è stato premuto il tasto sinistro del mouse in allegato
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripHardwareInviaOggettoA_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareEsportaOggettoInviaA.Click

        Dim ApplicazioneOutlook As Object
        Dim EmailOutlook As Object
        Dim VersioneOutlook As Short
        Dim StringaPercorsoXMLGeneratoDaInviare As String = ""
        Dim StringaDescrizioneOggettoXML As String = ""

        'Impedisce l'invio dell'elenco con posta elettronica se il software è in esecuzione con i privilegi 
        'di amministratore
        If ModuliComuni_internal.IsAdministrator Then
            ' The check runs before anything is written, so under administrator rights no
            ' attachment file is produced.
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        'Ottiene i dati dell'asset da spedire in allegato
        Dim PuntatoreHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ' Only the first selected row is sent. With no selection, SelectedRows(0) throws.
        PuntatoreHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.PuntatoreOggettoHardware)

        'SalvaXML
        StringaPercorsoXMLGeneratoDaInviare = ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, PuntatoreHardware.SIDOrganizzazione, PuntatoreHardware.SIDHardware, StringaDescrizioneOggettoXML)

        'Se il file è stato correttamente salvato veniva aperto client di posta elettronica in automatico
        Try
            ' The XML file has already been written, so it exists even when the mail cannot be
            ' created.
            ApplicazioneOutlook = CreateObject("Outlook.application")
            ' Val keeps only the leading number, so "16.0.0.1234" gives 16.
            VersioneOutlook = Val(ApplicazioneOutlook.GetNameSpace("MAPI").Application.Version)
            ' In the Outlook object model, item type 0 is a mail item. Attachment type 1 in the
            ' lines below attaches a copy of the file.
            EmailOutlook = ApplicazioneOutlook.createitem(0)
            EmailOutlook.Subject = My.Resources.Invio_oggetto_hardware & ": " & StringaDescrizioneOggettoXML
            EmailOutlook.Attachments.Add(StringaPercorsoXMLGeneratoDaInviare, 1)
            ' Display opens the message for the user to edit and send; nothing is sent from here.
            ' Any COM failure, including Outlook not being installed, lands in the Catch and shows
            ' the system message.
            EmailOutlook.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub


    ''' <summary>
    ''' Salva la Query SQL corrente.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareSalvaQuery_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareEsportaQuerySalva.Click

        'Salva la Query e il parametro cioè il filtro sql effettuato dall'utente sulla finestra
        ModuliComuni_internal.SalvaQueryXMLConDialog300(NomeServer_internal,
                                                        NomeDataBase_internal,
                                                        VersioneDataBase_internal,
                                                        ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE,
                                                        StringaQuerySQL_internal,
                                                        StringaCountSQL_internal,
                                                        StringaQuerySQLFallBackPrimoLivello_internal,
                                                        StringaCountSQLFallBackPrimoLivello_internal,
                                                        StringaQuerySQLFallBackSecondoLivello_internal,
                                                        StringaCountSQLFallBackSecondoLivello_internal,
                                                        "", False, False,
                                                        ModuloInizio.GUID_NULLO,
                                                        ModuloInizio.GUID_NULLO,
                                                        Me.TitoloFinestra_internal, TitoloFinestra_internal)

    End Sub

    ''' <summary>
    ''' Spedisce la Query SQL corrente in allegato
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStripHardwareInviaQueryA_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareEsportaQueryInviaA.Click

        Dim ApplicazioneOutlook As Object
        Dim EmailOutlook As Object
        Dim VersioneOutlook As Short
        Dim StringaPercorsoXMLGeneratoDaInviare As String = ""

        'Impedisce l'invio dell'elenco con posta elettronica se il software è in esecuzione con i privilegi 
        'di amministratore
        If ModuliComuni_internal.IsAdministrator Then
            ' The check runs before the query is saved, so under administrator rights no
            ' attachment file is produced.
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        'Salva la Query e il parametro cioè il filtro sql effettuato dall'utente sulla finestra
        StringaPercorsoXMLGeneratoDaInviare = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal,
                                                                                                    NomeDataBase_internal,
                                                                                                    VersioneDataBase_internal,
                                                                                                    ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE,
                                                                                                    StringaQuerySQL_internal,
                                                                                                    StringaCountSQL_internal,
                                                                                                    "", False, False,
                                                                                                    ModuloInizio.GUID_NULLO,
                                                                                                    ModuloInizio.GUID_NULLO,
                                                                                                    Me.TitoloFinestra_internal, TitoloFinestra_internal)
        'se il file è stato correttamente salvato veniva aperto client di posta elettronica in automatico
        Try
            ApplicazioneOutlook = CreateObject("Outlook.application")
            VersioneOutlook = Val(ApplicazioneOutlook.GetNameSpace("MAPI").Application.Version)
            EmailOutlook = ApplicazioneOutlook.createitem(0)
            ' The subject carries the window title, the same text passed as the query title when
            ' the attachment is saved.
            EmailOutlook.Subject = My.Resources.Invio_query & ": " & Me.TitoloFinestra_internal
            EmailOutlook.Attachments.Add(StringaPercorsoXMLGeneratoDaInviare, 1)
            EmailOutlook.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub


    ''' <summary>
    ''' Ricarica l'elenco degli Hardware
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareAggiorna.Click

        ' Reloads the whole list asynchronously with the current query.
        CaricaTabellaHardwareAsincrona()

    End Sub

    ''' <summary>
    ''' Permette di trasferire (da inventariato ad inventariato e da in uso in uso) uno o più oggetti Hardware da un asset ad un altro della struttura.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareTrasferisci_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareTrasferisci.Click

        Dim i As Integer
        Dim NumeroRigheSelezionatoInt As Integer
        Dim OID_OrganizzazioneGuid As Guid
        Dim SlotHardware As PuntatoreOggettoHardware
        Dim OrganizzazioneDiversa As Boolean = False
        Dim FormSfogliaStruttura As New FormTrasferimentiHardwareMultipliSfogliaStruttura
        Dim FormTrasferimento As New FormTrasferimentiHardwareMultipliLog250

        Dim SIDAsset1, SIDFloor1, SIDRoom1, SIDCluster1, SIDRack1 As Guid
        Dim UNRackInizio As String = ""
        Dim SIDAsset2, SIDFloor2, SIDRoom2, SIDCluster2, SIDRack2, SIDPostazioneApertura As Guid
        Dim FormCausale As New FormTrasferimentiHardwareCausale
        Dim StringaCausale As String = ""
        Dim GestoreListaTrasferimenti As SortedList = New SortedList()

        NumeroRigheSelezionatoInt = Me.GrigliaDatiVB.SelectedRows.Count

        'Carica i dati da passare come parametro
        GestoreListaTrasferimenti.Clear()
        ' Keys are the row positions as strings, and SortedList orders string keys as text. With
        ' twelve rows the order is "0", "1", "10", "11", "2" … "9". Lookups by i.ToString still
        ' find every row, but anything that enumerates the list sees that order.
        For i = 0 To NumeroRigheSelezionatoInt - 1
            GestoreListaTrasferimenti.Add(i.ToString, Me.GrigliaDatiVB.SelectedRows(i).Tag)
        Next i

        'Se l'utente ha selezionato una sola riga
        If NumeroRigheSelezionatoInt = 1 Then

            'Carica i Data della riga selezionata
            SlotHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)
            ' Lets queued window messages run before the structure window is checked and shown.
            Application.DoEvents()

            'Se la finestra della struttura è visualizzata non la visualizza
            If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
                ' The structure window is opened before the position is read and the transfer is
                ' launched on PuntatoreAsset_internal.
                FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'Ottiene la posizione dell'oggetto Hardware nella struttura
            If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware, SIDAsset1, SIDFloor1, SIDRoom1, SIDCluster1, SIDRack1, SIDPostazioneApertura, UNRackInizio) Then

                ' A single item is handed to the asset window, and afterwards only its grid row is
                ' refreshed. Batches reload the whole list instead.
                PuntatoreAsset_internal.LanciaTrasferimentoHardware(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione, SIDAsset1, SIDFloor1, SIDRoom1, SIDCluster1, SIDRack1, SIDPostazioneApertura, SlotHardware.SIDHardware)
                PuntatoreAsset_internal.Focus()

                'Aggiorna la riga attualmente selezionata
                AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
            Else
                ' UNRackInizio is shown as the error text when the position cannot be read.
                MsgBox(UNRackInizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default
        Else

            'Carica i Data della riga selezionata
            SlotHardware = CType(GestoreListaTrasferimenti(("0")), PuntatoreOggettoHardware)
            ' With no row selected this branch still runs. Key "0" is then absent, and the
            ' SortedList lookup above returns Nothing.
            OID_OrganizzazioneGuid = SlotHardware.SIDOrganizzazione

            'Controlla che l'utente abbia effettuato la ricerca in una singola organizzazione
            For i = 0 To GestoreListaTrasferimenti.Count - 1

                SlotHardware = CType(GestoreListaTrasferimenti(i.ToString), PuntatoreOggettoHardware)
                ' One mismatch is enough to refuse the batch. The loop still runs to the end but
                ' only sets the flag.
                If OID_OrganizzazioneGuid <> SlotHardware.SIDOrganizzazione Then
                    OrganizzazioneDiversa = True
                End If

            Next i

            If OrganizzazioneDiversa Then
                MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_contemporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If

            ' The dialog's return value is not read. The destination workstation written into
            ' SIDPostazioneApertura decides, and a value equal to GUID_NULLO stops the transfer at
            ' the next test.
            FormSfogliaStruttura.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OID_OrganizzazioneGuid, SIDAsset2, SIDFloor2, SIDRoom2, SIDCluster2, SIDRack2, SIDPostazioneApertura)

            If SIDPostazioneApertura <> ModuloInizio.GUID_NULLO Then

                If FormCausale.ShowDialogConDati(StringaCausale) = Windows.Forms.DialogResult.OK Then
                    ' SlotHardware is the last row read by the check loop. Its organization equals
                    ' every other row's, because a mixed batch has already left at the check
                    ' above.
                    FormTrasferimento.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GestoreListaTrasferimenti, SlotHardware.SIDOrganizzazione, SIDAsset2, SIDFloor2, SIDRoom2, SIDCluster2, SIDRack2, SIDPostazioneApertura, StringaCausale, ProgressBarCaricamentoDati)

                    'Ricarica l'elenco per aggiornarlo
                    CaricaTabellaHardwareAsincrona()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Permette di scaricare uno o più oggetti Hardware da uno o più asset
    ''' andando nelle aree immaginarie dell'organizzazione (clienti non coperti da servizio)
    ''' o nelle aree immaginarie del rivenditore (clienti da rivenditore).
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareScarica_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareScarica.Click

        Dim i As Integer
        Dim NumeroRigheSelezionatoInt As Integer
        Dim OID_OrganizzazioneGuid As Guid
        Dim HardwareDaTrasferire As PuntatoreOggettoHardware
        Dim OrganizzazioneDiversa As Boolean = False

        Dim SIDAsset1, SIDFloor1, SIDRoom1, SIDCluster1, SIDRack1, SIDPostazioneChiusura As Guid
        Dim UNRackInizio As String = ""
        Dim StringaCausale As String = ""
        Dim FormCausale As New FormTrasferimentiHardwareCausale
        Dim FormTrasferimento As New FormTrasferimentiHardwareMultipliLog250
        Dim GestoreListaTrasferimenti As SortedList = New SortedList()

        NumeroRigheSelezionatoInt = Me.GrigliaDatiVB.SelectedRows.Count

        'Carica i dati da passare come parametro
        GestoreListaTrasferimenti.Clear()
        ' Same string keys as in the transfer handler: from ten rows on, enumeration runs "0",
        ' "1", "10", … rather than in numeric order.
        For i = 0 To NumeroRigheSelezionatoInt - 1
            GestoreListaTrasferimenti.Add(i.ToString, Me.GrigliaDatiVB.SelectedRows(i).Tag)
        Next i

        'Se l'utente ha selezionato una sola riga
        If NumeroRigheSelezionatoInt = 1 Then

            'Carica i Data della riga selezionata
            HardwareDaTrasferire = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

            'Se la finestra della struttura è visualizzata non la visualizza
            If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
                FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'Ottiene la posizione dell'oggetto Hardware nella struttura
            If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, HardwareDaTrasferire.SIDOrganizzazione, HardwareDaTrasferire.SIDHardware, SIDAsset1, SIDFloor1, SIDRoom1, SIDCluster1, SIDRack1, SIDPostazioneChiusura, UNRackInizio) Then

                ' A single item is unloaded through the asset window, and afterwards only its grid
                ' row is refreshed.
                PuntatoreAsset_internal.LanciaScaricoHardware(NomeServer_internal, NomeDataBase_internal, HardwareDaTrasferire.SIDOrganizzazione, SIDAsset1, SIDFloor1, SIDRoom1, SIDCluster1, SIDRack1, SIDPostazioneChiusura, HardwareDaTrasferire.SIDHardware)
                PuntatoreAsset_internal.Focus()

                'Aggiorna la riga attualmente selezionata
                AggiornaRigaTabellaHardware(Me.GrigliaDatiVB.SelectedRows(0).Index)
            Else
                ' UNRackInizio is shown as the error text when the position cannot be read.
                MsgBox(UNRackInizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        Else
            'carica i Data della riga selezionata
            HardwareDaTrasferire = CType(GestoreListaTrasferimenti("0"), PuntatoreOggettoHardware)
            ' With no row selected this branch still runs, and the lookup of key "0" above returns
            ' Nothing.
            OID_OrganizzazioneGuid = HardwareDaTrasferire.SIDOrganizzazione

            'Controlla che l'utente abbia effettuato la ricerca in una singola organizzazione
            For i = 0 To GestoreListaTrasferimenti.Count - 1
                HardwareDaTrasferire = CType(GestoreListaTrasferimenti(i.ToString), PuntatoreOggettoHardware)
                ' Any row from another organization refuses the whole unload.
                If OID_OrganizzazioneGuid <> HardwareDaTrasferire.SIDOrganizzazione Then
                    OrganizzazioneDiversa = True
                End If
            Next i

            If OrganizzazioneDiversa Then
                MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_oggetti_di_più_organizzazioni_contemporaneamente_Selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If

            ' No destination dialog is shown for unloading; only the reason dialog has to end with
            ' OK.
            If FormCausale.ShowDialogConDati(StringaCausale) = Windows.Forms.DialogResult.OK Then
                ' Unloading sets every structure level to GUID_SISTEMA and the workstation to
                ' GUID_POSTAZIONE_SCARICO_250. The organization comes from the last row checked,
                ' which equals all the others.
                FormTrasferimento.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GestoreListaTrasferimenti, HardwareDaTrasferire.SIDOrganizzazione, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_POSTAZIONE_SCARICO_250, StringaCausale, ProgressBarCaricamentoDati)

                'Ricarica l'elenco per aggiornarlo
                CaricaTabellaHardwareAsincrona()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Permette di visualizzare tutti i trasferimenti effettuati e registrati su di un oggetto selezionato
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareListaTrasferimenti_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareListaTrasferimenti.Click

        Dim StringaQuerySQL As String
        Dim StringaCountSQL As String
        Dim StringaFiltroSQL As String
        Dim StringaOrdinamentoSQL As String
        Dim TitoloFinestra As String
        Dim SlotHardware As PuntatoreOggettoHardware

        StringaQuerySQL = "Select SIDOrganizzazione, SIDHardware, DataModifica,"
        StringaQuerySQL = StringaQuerySQL & " SIDPostazioneDa, SIDPostazioneA, CausaleTrasferimento,"
        ' suser_sname turns the stored security identifier into a login name, so the list shows
        ' who made each transfer.
        StringaQuerySQL = StringaQuerySQL & " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        StringaQuerySQL = StringaQuerySQL & " from StoricoTrasferimenti"

        StringaCountSQL = "Select count(*) as NumeroRecord"
        StringaCountSQL = StringaCountSQL & " from StoricoTrasferimenti"

        'Carica i Data della riga selezionata
        SlotHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

        'Ottiene la descrizione dell'Hardware
        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware)

        ' The title below reads Icone_internal.StringaHardwareCorrente after
        ' GeneraStringaEstesaDescrizioneOggettoHardware has run for this same item.
        StringaFiltroSQL = " where SIDOrganizzazione = '" & SlotHardware.SIDOrganizzazione.ToString & "'"
        StringaFiltroSQL = StringaFiltroSQL & "  and SIDHardware = '" & SlotHardware.SIDHardware.ToString & "'"

        ' The count and the data query share the same filter, so the count matches the rows
        ' loaded.
        StringaCountSQL = StringaCountSQL & StringaFiltroSQL

        ' Ascending by date, so the oldest transfer comes first. The count query gets no ordering.
        StringaOrdinamentoSQL = " order by DataModifica"

        StringaQuerySQL = StringaQuerySQL & StringaFiltroSQL & StringaOrdinamentoSQL

        'Imposta il titolo della finestra
        TitoloFinestra = My.Resources.Elenco_trasferimenti_per_oggetto & " " & Icone_internal.StringaHardwareCorrente

        'Costruisce la finestra dei trasferimenti e la visualizza
        Dim FormElencoTrasferimentiHardware As New FormElencoTrasferimentiHardwareEreditato
        ' As an MDI child, this form's Parent is the MdiClient control, and that control's Parent
        ' is the container form. MdiParent throws unless it gets a form whose IsMdiContainer is
        ' True.
        FormElencoTrasferimentiHardware.MdiParent = Me.Parent.Parent

        ' The list is loaded only when the non-modal window has been set up; otherwise nothing
        ' more happens.
        If FormElencoTrasferimentiHardware.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, PuntatoreAsset_internal, TitoloFinestra) Then
            FormElencoTrasferimentiHardware.CaricaTabellaTrasferimentiHardwareAsincrona()
            FormElencoTrasferimentiHardware.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Permette di aprire un ticket in riferimento a uno o più oggetti Hardware in uso o già scaricati
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareApriChiamata_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareApriChiamata.Click

        Dim FormNuovaChiamata As New FormNuovaChiamata302
        Dim FormModificaChiamata As New FormModificaChiamata302
        Dim NumeroChiamateGiàAperte As Integer
        Dim FormNuovaChiamataMultipla As New FormNuovaChiamataMultipla302
        ' Starts as Yes, so each path goes ahead unless a check below sets it otherwise.
        Dim Risposta As DialogResult = DialogResult.Yes


        Dim SIDAsset, SIDFloor, SIDRoom, SIDCluster, SIDRack, SIDPostazioneInstallazione As Guid
        Dim UNRackInizio As String = ""
        Dim SelectedKeyIntero As Integer = 0
        Dim AutoIncrementKeyLong As Long

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim i As Integer
        Dim NumeroRigheSelezionatoInt As Integer
        Dim SlotHardware As PuntatoreOggettoHardware
        Dim OrganizzazioneDiversa As Boolean = False
        Dim OID_OrganizzazioneGuid As Guid
        Dim GestoreListaHardware As SortedList = New SortedList()

        NumeroRigheSelezionatoInt = Me.GrigliaDatiVB.SelectedRows.Count

        'Carica il SortedList con le linee selezionate
        GestoreListaHardware.Clear()
        ' Same string keys as in the transfer handler, so from ten rows on the list enumerates as
        ' "0", "1", "10", … rather than in numeric order.
        For i = 0 To NumeroRigheSelezionatoInt - 1
            GestoreListaHardware.Add(i.ToString, Me.GrigliaDatiVB.SelectedRows(i).Tag)
        Next i

        'Se l'utente ha selezionato una sola riga
        If NumeroRigheSelezionatoInt = 1 Then
            'Carica i Data della riga selezionata
            SlotHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

            'Ottiene la posizione dell'oggetto Hardware nella struttura
            If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware, SIDAsset, SIDFloor, SIDRoom, SIDCluster, SIDRack, SIDPostazioneInstallazione, UNRackInizio) Then

                'Se l'organizzazione è bloccata la nuova chiamata non è permessa...
                If Not SP.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione) Then

                    'Prima di incominciare la procedura verifica se la stessa chiamata è già aperta
                    'se la chiamata è già aperta visualizza un messaggio

                    'Verifica se l'Organizzazione è sospesa
                    SP.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione)

                    NumeroChiamateGiàAperte = SP.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware)

                    ' -1 is taken as No and ends the process without a message. 0 goes ahead
                    ' without asking. Higher counts ask the user, with a singular text for exactly
                    ' one ticket. Other negative values match no case and leave Risposta as it
                    ' was.
                    Select Case NumeroChiamateGiàAperte

                        Case -1
                            Risposta = vbNo

                        Case 0
                            'la chiamata non è aperta quindi va avanti con il processo di inserimento
                            Risposta = vbYes

                        Case Is > 0
                            If NumeroChiamateGiàAperte = 1 Then
                                ' MsgBox returns a MsgBoxResult whose Yes (6) and No (7) have the
                                ' same numeric values as DialogResult.Yes and DialogResult.No, so
                                ' the cast keeps the answer. The vbNo assignment above relies on
                                ' the same match.
                                Risposta = CType(MsgBox(My.Resources.L_oggetto_selezionato_ha_già_un_ticket_aperto & "! " & My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione), DialogResult)
                            Else
                                Risposta = CType(MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & CStr(NumeroChiamateGiàAperte) & " " & My.Resources.Ticket_aperti.ToLower & "! " & My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione), DialogResult)
                            End If

                    End Select
                Else
                    Risposta = Windows.Forms.DialogResult.No
                End If

                If Risposta = Windows.Forms.DialogResult.Yes Then

                    'Seleziona la posizione
                    FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

                    ' Shows the item at its located position in the asset window before the new
                    ' ticket dialog opens.
                    PuntatoreAsset_internal.MostraHardware(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione, SIDAsset, SIDFloor, SIDRoom, SIDCluster, SIDRack, SIDPostazioneInstallazione, SlotHardware.SIDHardware)

                    FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

                    'Il focus torna sull'asset
                    PuntatoreAsset_internal.Focus()

                    'Prepara i dati per aprire la finestra di modifica chiamata
                    SelectedKeyIntero = 0
                    ' Both keys are reset to 0 so that only a ticket key written back by the
                    ' dialog can pass the greater-than-zero test below.
                    AutoIncrementKeyLong = 0
                    FormNuovaChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware, SelectedKeyIntero, AutoIncrementKeyLong)

                    '***Parte per la modifica diretta della chiamata dopo averla creata attraverso la finestra di inserimento
                    If AutoIncrementKeyLong > 0 Then
                        ' Risposta is reused for this second question; its earlier value no longer
                        ' matters at this point.
                        Risposta = CType(MsgBox(My.Resources.Vuoi_completare_la_chiamata, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Apertura_ticket), DialogResult)

                        If Risposta = Windows.Forms.DialogResult.Yes Then
                            FormModificaChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SlotHardware.SIDOrganizzazione, SelectedKeyIntero, AutoIncrementKeyLong, Nothing, Nothing, ProgressBarCaricamentoDati)
                        End If
                    End If

                End If
            Else
                MsgBox(UNRackInizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        Else
            'carica i Data della riga selezionata
            SlotHardware = CType(GestoreListaHardware(("0")), PuntatoreOggettoHardware)
            ' With no row selected this branch still runs, and the lookup of key "0" above returns
            ' Nothing.
            OID_OrganizzazioneGuid = SlotHardware.SIDOrganizzazione

            'Controlla che l'utente abbia effettuato la ricerca in una singola organizzazione
            For i = 0 To GestoreListaHardware.Count - 1
                SlotHardware = CType(GestoreListaHardware(i.ToString), PuntatoreOggettoHardware)
                If OID_OrganizzazioneGuid <> SlotHardware.SIDOrganizzazione Then
                    ' Any row from another organization refuses the whole batch of tickets.
                    OrganizzazioneDiversa = True
                End If
            Next i

            If OrganizzazioneDiversa Then
                MsgBox(My.Resources.Non_è_possibile_aprire_ticket_multipli_per_oggetti_di_più_Organizzazioni & ". " & My.Resources.Si_prega_di_selezionare_oggetti_di_un_unica_organizzazione_e_ripetere_l_operazione & ".", vbCritical Or vbOKOnly, My.Resources.Apertura_ticket)
                Exit Sub
            End If

            'Se l'organizzazione è bloccata la nuova chiamata non è permessa...
            If Not SP.InfoOrganizzazioneBloccata(NomeServer_internal, NomeDataBase_internal, OID_OrganizzazioneGuid) Then

                'Verifica se l'Organizzazione è sospesa
                SP.InfoOrganizzazioneSospesa(NomeServer_internal, NomeDataBase_internal, OID_OrganizzazioneGuid)


                'Prima di incominciare la procedura verifica se la stessa chiamata è già aperta
                'se la chiamata è già aperta visualizza un messaggio
                For i = 0 To GestoreListaHardware.Count - 1
                    SlotHardware = CType(GestoreListaHardware(i.ToString), PuntatoreOggettoHardware)

                    ' Stops at the first item with open tickets and asks once for the whole batch.
                    ' A count of -1 is not greater than 0, so here it neither stops the loop nor
                    ' turns Risposta to No.
                    NumeroChiamateGiàAperte = SP.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware)

                    If NumeroChiamateGiàAperte > 0 Then
                        Risposta = CType(MsgBox(My.Resources.Almeno_un_oggetto_selezionato_ha_già_uno_o_più_ticket_aperti & "! " & My.Resources.Vuoi_procedere_ugualmente, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Apertura_ticket), DialogResult)
                        Exit For
                    End If

                Next i

                ' Reached with Yes when no item has open tickets, or when the user confirmed
                ' despite them.
                If Risposta = Windows.Forms.DialogResult.Yes Then
                    'esegue lo script alla fine solo se ha passato tutti i controlli e l'utente ha ancora confermato
                    'l'inserimento di più chiamate...
                    FormNuovaChiamataMultipla.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GestoreListaHardware, ProgressBarCaricamentoDati)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Permette di eliminare, previa conferma, un Hardware dell'elenco
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareElimina_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareElimina.Click

        Dim SlotHardware As PuntatoreOggettoHardware

        Dim SIDAsset, SIDFloor, SIDRoom, SIDCluster, SIDRack, SIDPostazioneChiusura As Guid
        Dim UNRackInizio As String = ""

        'Carica i Data della riga selezionata
        SlotHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

        FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'Ottiene la posizione dell'oggetto Hardware nella struttura
        If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware, SIDAsset, SIDFloor, SIDRoom, SIDCluster, SIDRack, SIDPostazioneChiusura, UNRackInizio) Then
            'Rivista questa parte per togliere il MsgBox e agire direttamente con FinestraMDIMain_global.ToolStripButtonStruttura.Checked qualora fosse True
            'Rev.2931
            If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
                ' Unlike transfer and unload, the structure window is opened only after the
                ' position has been read successfully.
                FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If
            'End Rev.2931

            Dim Eliminato As Boolean = PuntatoreAsset_internal.LanciaEliminaHardware(NomeServer_internal, NomeDataBase_internal, SlotHardware.SIDOrganizzazione, SIDAsset, SIDFloor, SIDRoom, SIDCluster, SIDRack, SIDPostazioneChiusura, SlotHardware.SIDHardware)
            PuntatoreAsset_internal.Focus()
            ' On success the row is removed from the grid without a reload. On failure the grid
            ' stays as it was.
            If Eliminato Then
                'Elimina la riga attualmente selezionata dalla DataGridView
                Me.GrigliaDatiVB.Rows.Remove(Me.GrigliaDatiVB.SelectedRows(0))
            End If
        Else
            ' UNRackInizio is shown as the error text when the position cannot be read.
            MsgBox(UNRackInizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Permette di ridefinire o ripristinare le colonne standard visibili dell'elenco degli Hardware
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub MenuStripHardwareColonneGestisci_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareColonneGestisci.Click

        Dim Modifica As Boolean
        Dim IndiceColonnaInt As Integer
        Dim ColonnaErogatoreXML As ColonnaTabellaHardware
        Dim FormEditor As New FormElencoGestioneColonne

        ' The loop below reads column visibility back from the grid after the editor closes, so
        ' the editor's choices are expected to be on the grid itself. True means there is
        ' something to store.
        Modifica = FormEditor.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB)
        If Modifica Then
            For IndiceColonnaInt = 0 To Me.GrigliaDatiVB.Columns.Count - 1
                ColonnaErogatoreXML = TabellaHardwareInterno.ColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonnaInt).Name)
                ' Copies each grid column's visibility into the column definition with the same
                ' name. This happens before the write and the reload, so both see the editor's
                ' choices.
                ColonnaErogatoreXML.SwMostraColonna = GrigliaDatiVB.Columns(IndiceColonnaInt).Visible
            Next IndiceColonnaInt
            TabellaHardwareInterno.ScriviChiaveMostraColonne("")
            ' Reloads the list only after the visibility has been written.
            CaricaTabellaHardwareAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' MenuStripHardwareControlloRemotoTelnet_Click elabora il controllo remoto dell'oggetto selezionato con Telnet.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub MenuStripHardwareControlloRemotoTelnet_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoTelnet.Click

        Dim OC As New ModuliComuni.OggettoControlloRemoto
        Dim SlotHardware As PuntatoreOggettoHardware

        ' Only the first selected row is connected; the rest of the selection is ignored.
        SlotHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

        OC.ConnettiHostTelnet(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware)

    End Sub

    ''' <summary>
    ''' MenuStripHardwareControlloRemotoHTTP_Click elabora il controllo remoto dell'oggetto selezionato con HTTP.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub MenuStripHardwareControlloRemotoHTTP_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareControlloRemotoHTTP.Click

        Dim OC As New ModuliComuni.OggettoControlloRemoto
        Dim SlotHardware As PuntatoreOggettoHardware

        ' Only the first selected row is connected; the rest of the selection is ignored.
        SlotHardware = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoHardware)

        OC.ConnettiHostHTTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SlotHardware.SIDOrganizzazione, SlotHardware.SIDHardware)

    End Sub

#End Region

End Class

' Handles the context-menu commands of a hardware list grid: finding the selected object in the
' asset tree, exporting the object or the current query to XML files or mail attachments, opening
' filtered or merged lists, refreshing, running transfer and unload batches, and showing a
' transfer history. Every handler starts from the selected rows of GrigliaDatiVB, whose Tag holds
' a PuntatoreOggettoHardware with the organization and hardware identifiers. It combines those
' identifiers with the form's shared connection state: server, database, timeout, SQL fragments
' and window title. Derived lists are built as a new WHERE clause of (SIDOrganizzazione,
' SIDHardware) pairs, passed with the inherited FROM and JOIN fragments to a new instance of this
' form. That form is shown with ShowNoDialogConDati before its asynchronous load starts. Batch
' commands collect the selected pointers, ask for confirmation, run a log form with them, and then
' reread the affected grid rows.
Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

#Region "Proprietà pubbliche"

#End Region

#Region "Dichiarazione handler eventi pubblici"

#End Region

#Region "Dichiarazione eventi privati"

#End Region

#Region "Implementazione handler eventi pubblici"

#End Region

#Region "Implementazione handler eventi privati"

#End Region

#Region "Metodi pubblici"

#End Region

#Region "Metodi privati"

#End Region

    ''' <summary>
    ''' Finds the first selected row's object in the asset tree in two stages. First it checks that
    ''' some root node of the tree refers to the same server and database as this list. Then it asks
    ''' LeggiPosizioneOggettoHardware for the parent, group and hardware node identifiers and types,
    ''' and hands them to MostraHardware so the node is opened and shown. When the lookup fails, the
    ''' text left in Messaggio is shown instead.
    ''' </summary>
    Private Sub MenuStripHardwareTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrova.Click
        Dim NodoAsset As TreeNode
        Dim TrovatoDataBase As Boolean = False
        Dim PadreID As Guid = GUID_NULLO
        Dim PadreTipoNodo As Guid = GUID_NULLO
        Dim GruppoID As Guid = GUID_NULLO
        Dim GruppoTipoNodo As Guid = GUID_NULLO
        Dim HardwareID As Guid = GUID_NULLO
        Dim HardwareTipoNodo As Guid = GUID_NULLO
        Dim Messaggio As String

        Messaggio = ""
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        ' Only the first selected row is used, even when several rows are selected.
        PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag

        ' Inizio ciclo ricerca eventuale connessione al database alla quale è riferito l'oggetto.
        Try
            ' Reading root node 0 raises when the tree has no roots; the catch turns that into
            ' Nothing, which later selects the no-connection message.
            NodoAsset = PuntatoreAsset_internal.Albero.Nodes.Item(0)
        Catch ex As Exception
            NodoAsset = Nothing
        End Try
        ' Makes the structure pane visible if its toolbar button is not checked, then focuses the
        ' asset tree so the located node is seen there.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset_internal.Focus()

        If NodoAsset Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' NodoAsset is reused as the loop variable, and the loop does not stop at the first
            ' match. TrovatoDataBase therefore only records whether any root matched. Example:
            ' roots SRV1/DB1 and SRV2/DB2 with this list on srv2/db2 give a match, because both
            ' sides are compared upper-cased.
            For Each NodoAsset In PuntatoreAsset_internal.Albero.Nodes
                If UCase(NodoAsset.Tag.NomeServer) = UCase(NomeServer_internal) And _
                        UCase(NodoAsset.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    TrovatoDataBase = True
                End If
            Next
            If TrovatoDataBase Then
                ' The wait cursor is set on the MDI parent for the duration of the database lookup
                ' and reset after either outcome.
                MdiParent.Cursor = Cursors.WaitCursor
                ' The identifier variables start as GUID_NULLO and Messaggio as an empty string;
                ' they are passed in together with the row's organization and hardware
                ' identifiers, and MostraHardware then receives the values they hold after this
                ' call.
                If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                         PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware, PadreID, PadreTipoNodo, _
                         GruppoID, GruppoTipoNodo, HardwareID, HardwareTipoNodo, Messaggio) Then
                    'Trovato. Apre il nodo selezionato nell'albero e lo visualizza nel browser.
                    PuntatoreAsset_internal.MostraHardware(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware.SIDOrganizzazione, _
                         PadreID, PadreTipoNodo, GruppoID, GruppoTipoNodo, _
                         HardwareID, HardwareTipoNodo, PuntatoreOggettoHardware.SIDHardware)
                Else
                    'Oggetto non trovato oppure errore nella procedura di ricerca.
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                MdiParent.Cursor = Cursors.Default
            Else
                'Il database selezionato non è in lista
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & _
                           My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the first selected object as XML, identified by the organization and hardware
    ''' identifiers from the row Tag on the form's current server and database.
    ''' </summary>
    Private Sub MenuStripHardwareSalvaOggetto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoSalva.Click
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
        ModuliComuni_internal.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)
    End Sub

    ''' <summary>
    ''' Writes an XML attachment for the first selected object and opens a new mail item carrying it
    ''' through late-bound COM automation, leaving the sending to the user.
    ''' </summary>
    Private Sub MenuStripHardwareInviaOggettoA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaOggettoInviaA.Click
        Dim ApplicazioneOutlook
        Dim oggettoOutlook
        Dim Filename As String = ""
        Dim NomeFile As String = ""
        Dim I As Short
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ' Checked before any file is written, so an elevated session gets only the warning and no
        ' attachment is produced.
        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
        ' Filename receives the path returned by the call and is attached below; NomeFile is
        ' passed to the same call and later forms the subject after the object label.
        Filename = ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware, NomeFile)
        Try
            ' ApplicazioneOutlook and oggettoOutlook are untyped, so each member call is resolved
            ' at run time and any failure, including an unavailable mail client, reaches the catch
            ' below and is shown with its message.
            ApplicazioneOutlook = CreateObject("Outlook.application")
            I = Val(ApplicazioneOutlook.GetNameSpace("MAPI").Application.Version)

            oggettoOutlook = ApplicazioneOutlook.createitem(0)
            oggettoOutlook.Subject = My.Resources.Oggetto_hardware & ": " & NomeFile
            oggettoOutlook.Attachments.Add(Filename, 1)
            ' Display opens the item on screen for editing instead of sending it.
            oggettoOutlook.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Rereads the first selected row and then saves the form's current FROM, JOIN and WHERE
    ''' fragments, the distinct flag and the window title as an ELENCO_HARDWARE query through a save
    ''' dialog; the remaining text arguments, flags and identifiers are passed as empty strings,
    ''' False and GUID_NULLO.
    ''' </summary>
    Private Sub MenuStripHardwareSalvaQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQuerySalva.Click
        LeggiRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(0).Index)
        ModuliComuni_internal.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)
    End Sub

    ''' <summary>
    ''' Same flow as the object mail handler, but the attachment is the saved query file and the
    ''' subject is the window title; here True is passed for the distinct argument rather than
    ''' SwSelectWithDistinct_internal.
    ''' </summary>
    Private Sub MenuStripHardwareInviaQueryA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEsportaQueryInviaA.Click
        Dim ApplicazioneOutlook
        Dim oggettoOutlook
        Dim Filename As String = ""
        Dim I As Short

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        LeggiRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(0).Index)

        Filename = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE, True, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

        Try
            ApplicazioneOutlook = CreateObject("Outlook.application")
            I = Val(ApplicazioneOutlook.GetNameSpace("MAPI").Application.Version)

            oggettoOutlook = ApplicazioneOutlook.createitem(0)
            oggettoOutlook.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal
            oggettoOutlook.Attachments.Add(Filename, 1)
            oggettoOutlook.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new list window restricted to the selected rows. Each row adds one parenthesised
    ''' pair, and the pairs are joined with or. Example with rows (org A, hw 1) and (org A, hw 2):
    ''' where (Hardware.SIDOrganizzazione = 'A' and Hardware.SIDHardware = '1') or
    ''' (Hardware.SIDOrganizzazione = 'A' and Hardware.SIDHardware = '2').
    ''' </summary>
    Private Sub MenuStripHardwareEstrai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareEstrai.Click
        Dim NewForm As FormElencoHardwareEreditato350
        Dim NuovaStringaWhere As String
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim Indice, NumeroRighe As Integer

        NuovaStringaWhere = ""

        ' The new form is created and parented before the selection check, so with no selection it
        ' is left unshown when the method exits.
        NewForm = New FormElencoHardwareEreditato350
        NewForm.MdiParent = FinestraMDIMain_global

        NumeroRighe = GrigliaDatiVB.SelectedRows.Count
        If NumeroRighe = 0 Then
            'Non è stata selezionata nessuna riga oggetto
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroRighe = 1 Then
            ' Una sola riga selezionata. Copia solo la prima riga
            PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
            ' With one row the clause is the same as the first iteration of the loop below, with
            ' no or terms.
            NuovaStringaWhere = " where (Hardware.SIDOrganizzazione = '" & PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
            NuovaStringaWhere = NuovaStringaWhere & "         and Hardware.SIDHardware = '" & PuntatoreOggettoHardware.SIDHardware.ToString & "')"
        Else
            ' Almeno 2 righe selezionate. Copia tutte le righe selezionate.
            PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
            ' Index 0 opens the clause with where; every later index appends an or term, so the
            ' order of the pairs follows SelectedRows.
            For Indice = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(Indice).Tag
                If Indice = 0 Then
                    NuovaStringaWhere = " where (Hardware.SIDOrganizzazione = '" & PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
                    NuovaStringaWhere = NuovaStringaWhere & "         and Hardware.SIDHardware = '" & PuntatoreOggettoHardware.SIDHardware.ToString & "')"
                Else
                    NuovaStringaWhere = NuovaStringaWhere & " or (Hardware.SIDOrganizzazione = '" & PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
                    NuovaStringaWhere = NuovaStringaWhere & "         and Hardware.SIDHardware = '" & PuntatoreOggettoHardware.SIDHardware.ToString & "')"
                End If
            Next
        End If

        ' The new form gets the inherited FROM and JOIN fragments with the new WHERE clause. Its
        ' asynchronous load starts only when ShowNoDialogConDati returns True. DoEvents processes
        ' pending window messages first.
        If NewForm.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, VersioneDataBase_internal, _
                           False, StringaFromSQL_internal, StringaJoinSQL_internal, NuovaStringaWhere, ProgressBarCaricamentoDati_internal, _
                             My.Resources.Elenco_oggetti_hardware & " (" & My.Resources.Selezione.ToLower & ")", PuntatoreAsset_internal, False) Then
            Application.DoEvents()

            NewForm.CaricaTabellaHardwareAsincrona()

            NewForm.Focus()
        End If

        ' Clearing the local reference does not close the window, which remains an MDI child of
        ' the main form.
        NewForm = Nothing
    End Sub

    ''' <summary>
    ''' Merges this list with another open list into a new window. It has no Handles clause.
    ''' sender's Tag is compared with each MDI child's Handle to pick the list to merge. The clause
    ''' starts from every row of this grid, not only the selected ones, and then appends every row
    ''' of the matching child as or terms.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NewForm As FormElencoHardwareEreditato350
        Dim NuovaStringaWhere As String
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim Indice As Integer

        NuovaStringaWhere = ""

        NewForm = New FormElencoHardwareEreditato350
        NewForm.MdiParent = FinestraMDIMain_global

        For Indice = 0 To GrigliaDatiVB.Rows.Count - 1
            PuntatoreOggettoHardware = GrigliaDatiVB.Rows(Indice).Tag
            If Indice = 0 Then
                NuovaStringaWhere = " where (Hardware.SIDOrganizzazione = '" & PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
                NuovaStringaWhere = NuovaStringaWhere & "         and Hardware.SIDHardware = '" & PuntatoreOggettoHardware.SIDHardware.ToString & "')"
            Else
                NuovaStringaWhere = NuovaStringaWhere & " or (Hardware.SIDOrganizzazione = '" & PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
                NuovaStringaWhere = NuovaStringaWhere & "       and Hardware.SIDHardware = '" & PuntatoreOggettoHardware.SIDHardware.ToString & "')"
            End If
        Next

        ' For Each casts every MDI child to FormMDIChildGenerico; only the child whose Handle
        ' equals the IntPtr in sender's Tag contributes rows.
        For Each FormFiglio As FormMDIChildGenerico In FinestraMDIMain_global.MdiChildren
            If FormFiglio.Handle = CType(sender.tag, IntPtr) Then
                For Indice = 0 To FormFiglio.GrigliaDatiVB.Rows.Count - 1
                    PuntatoreOggettoHardware = FormFiglio.GrigliaDatiVB.Rows(Indice).Tag
                    NuovaStringaWhere = NuovaStringaWhere & " or (Hardware.SIDOrganizzazione = '" & PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
                    NuovaStringaWhere = NuovaStringaWhere & "       and Hardware.SIDHardware = '" & PuntatoreOggettoHardware.SIDHardware.ToString & "')"
                Next
            End If
        Next

        ' As in the extract handler, the load starts only after ShowNoDialogConDati returns True,
        ' and the title carries the merge label.
        If NewForm.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, VersioneDataBase_internal, _
                           False, StringaFromSQL_internal, StringaJoinSQL_internal, NuovaStringaWhere, ProgressBarCaricamentoDati_internal, _
                             My.Resources.Elenco_oggetti_hardware & " (" & My.Resources.Unione.ToLower & ")", PuntatoreAsset_internal, False) Then
            Application.DoEvents()

            NewForm.CaricaTabellaHardwareAsincrona()

            NewForm.Focus()
        End If

        NewForm = Nothing
    End Sub

    ''' <summary>
    ''' Reloads this grid with the form's current query by starting the asynchronous load again.
    ''' </summary>
    Private Sub MenuStripHardwareAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareAggiorna.Click
        CaricaTabellaHardwareAsincrona()
    End Sub

    ''' <summary>
    ''' Collects the selected pointers into a SortedList keyed by the hardware identifier string, so
    ''' keys must be unique. It then asks for confirmation with a message worded for one or several
    ''' rows. On Yes it runs the log form in LOG_TRASFERIMENTO mode and rereads each selected row so
    ''' the grid shows the new values.
    ''' </summary>
    Private Sub MenuStripHardwareTrasferisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrasferisci.Click
        Dim NewForm As New FormOggettiHardwareElaborazioneMultiplaLog350
        Dim Scelta As MsgBoxResult
        Dim PuntatoriOggettiHardware As SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim NumeroRighe As Integer
        Dim Indice As Integer

        PuntatoriOggettiHardware = New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        NumeroRighe = GrigliaDatiVB.SelectedRows.Count
        PuntatoriOggettiHardware.Clear()
        ' The list is filled before the count check; with zero rows the loop does nothing and the
        ' method returns after the message.
        For Indice = 0 To NumeroRighe - 1
            PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(Indice).Tag
            PuntatoriOggettiHardware.Add(PuntatoreOggettoHardware.SIDHardware.ToString, PuntatoreOggettoHardware)
        Next

        If NumeroRighe = 0 Then
            'Non è stata selezionata nessuna riga oggetto
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroRighe = 1 Then
            'Una sola riga selezionata
            Scelta = MsgBox(My.Resources.L_oggetto_selezionato_sarà_trasferito & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            'Piu righe selezionate
            Scelta = MsgBox(My.Resources.Tutti_gli_oggetti_selezionati_saranno_trasferiti & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' Any answer other than Yes leaves the grid and database untouched; the rows are reread
        ' after ShowDialogConDati returns.
        If Scelta = MsgBoxResult.Yes Then
            'Richiama il form di esecuzione
            NewForm.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaOggettiHardware.LOG_TRASFERIMENTO, PuntatoriOggettiHardware)
            'Ricarica la riga aggiornata
            For Indice = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                LeggiRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(Indice).Index)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the transfer handler, with the unload wording and LOG_SCARICO mode passed to
    ''' the log form.
    ''' </summary>
    Private Sub MenuStripHardwareScarica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareScarica.Click
        Dim NewForm As New FormOggettiHardwareElaborazioneMultiplaLog350
        Dim Scelta As MsgBoxResult
        Dim PuntatoriOggettiHardware As SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim NumeroRighe As Integer
        Dim Indice As Integer

        PuntatoriOggettiHardware = New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        NumeroRighe = GrigliaDatiVB.SelectedRows.Count
        PuntatoriOggettiHardware.Clear()
        For Indice = 0 To NumeroRighe - 1
            PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(Indice).Tag
            PuntatoriOggettiHardware.Add(PuntatoreOggettoHardware.SIDHardware.ToString, PuntatoreOggettoHardware)
        Next

        If NumeroRighe = 0 Then
            'Non è stata selezionata nessuna riga oggetto
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroRighe = 1 Then
            'Una sola riga selezionata
            Scelta = MsgBox(My.Resources.L_oggetto_selezionato_sarà_scaricato & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            'Piu righe selezionate
            Scelta = MsgBox(My.Resources.Tutti_gli_oggetti_selezionati_saranno_scaricati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        If Scelta = MsgBoxResult.Yes Then
            'Richiama il form di esecuzione
            NewForm.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaOggettiHardware.LOG_SCARICO, PuntatoriOggettiHardware)
            'Ricarica la riga aggiornata
            For Indice = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                LeggiRigaTabellaHardware(GrigliaDatiVB.SelectedRows.Item(Indice).Index)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens a transfer history window for the first selected object. It builds a data query over
    ''' StoricoTrasferimenti and a count query with the same filter, and the data query is ordered
    ''' by DataModifica. suser_sname turns the stored operator SID into a login name.
    ''' </summary>
    Private Sub MenuStripHardwareListaTrasferimenti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareListaTrasferimenti.Click
        Dim StringaTrasferimenti As String
        Dim StringaNumeroRecord As String
        Dim StringaWhere As String
        Dim StringaOrderBy As String
        Dim StringaTitolo As String
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        StringaTrasferimenti = "Select SIDOrganizzazione, SIDHardware, DataModifica,"
        StringaTrasferimenti = StringaTrasferimenti & " SIDPostazioneDa, SIDPostazioneA, CausaleTrasferimento,"
        StringaTrasferimenti = StringaTrasferimenti & " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        StringaTrasferimenti = StringaTrasferimenti & " from StoricoTrasferimenti"

        StringaNumeroRecord = "Select count(*) as NumeroRecord"
        StringaNumeroRecord = StringaNumeroRecord & " from StoricoTrasferimenti"

        PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows.Item(0).Tag
        ' Called before Icone_internal.StringaHardwareCorrente is read for the title; its return
        ' value is not used.
        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)

        StringaWhere = " where SIDOrganizzazione = '" & PuntatoreOggettoHardware.SIDOrganizzazione.ToString & "'"
        StringaWhere = StringaWhere & "  and SIDHardware = '" & PuntatoreOggettoHardware.SIDHardware.ToString & "'"
        ' The count query gets the WHERE clause without ORDER BY; the data query below gets both.
        StringaNumeroRecord = StringaNumeroRecord & StringaWhere

        StringaOrderBy = " order by DataModifica"

        StringaTrasferimenti = StringaTrasferimenti & StringaWhere & StringaOrderBy

        StringaTitolo = My.Resources.Elenco_trasferimenti_per_oggetto & " " & Icone_internal.StringaHardwareCorrente

        Dim NuovoForm As New FormElencoTrasferimentiHardwareEreditato

        ' Parent.Parent is used as MDI parent here, whereas the other handlers use
        ' FinestraMDIMain_global.
        NuovoForm.MdiParent = Parent.Parent
        ' The history loads asynchronously only when ShowNoDialogConDati returns True; otherwise
        ' the new form is not loaded or focused.
        If NuovoForm.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaNumeroRecord, StringaTrasferimenti, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal, StringaTitolo) Then
            NuovoForm.CaricaTabellaTrasferimentiHardwareAsincrona()
            NuovoForm.Focus()
        End If
    End Sub


End Class

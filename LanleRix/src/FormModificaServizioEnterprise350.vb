' A modal dialog for viewing and editing one enterprise service record, with the editing done by
' the embedded control OggettoProprietàServizioEnterprise350. Callers open it through
' ShowDialogConDati, which sets up connection helpers once, resolves the service's group through
' LeggiPosizioneServizioEnterprise, loads the control and blocks in ShowDialog, then returns
' whether any save succeeded. The previous and next buttons move the selection in the caller's
' DataGridView and reload the control for the row reached. A dirty flag, set and cleared by the
' control's events, triggers a discard prompt before closing or navigating and drives the Apply
' button. Other buttons export the record as XML, attach it to an Outlook message, print it, or
' locate it in the structure tree.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuloInizio

Public Class FormModificaServizioEnterprise350

    ''' <summary>
    ''' Returned by ShowDialogConDati and set to True by OK or Apply once the control's
    ''' create-or-modify call succeeds. Nothing resets it, so it stays True even if later edits are
    ''' discarded.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    ''' <summary>
    ''' Guards InizializzaControllo so server, database, timeout and helper objects are set on the
    ''' first call only; later calls with other values are ignored.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 0
    Private LogiXSP_internal As StoredProcedures.SP
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' Not supplied by the caller: it is passed to LeggiPosizioneServizioEnterprise before
    ''' CaricaDati uses it, and restored from the control when navigation fails.
    ''' </summary>
    Private SIDGruppoDiServizi_internal As Guid
    Private SIDServizioEnterprise_internal As Guid
    ''' <summary>
    ''' The caller's grid, whose selected row serves as the navigation cursor. Every read of
    ''' SelectedRows(0) here assumes at least one row is selected.
    ''' </summary>
    Private GrigliaServiziEnterprise_internal As DataGridView
    ''' <summary>
    ''' Nothing when no list window was given; then the navigation buttons are hidden and OK and
    ''' Apply skip refreshing the list row.
    ''' </summary>
    Private FinestraElencoServiziEnterprise350_internal As FormElencoServiziEnterpriseEreditato350

    ''' <summary>
    ''' Set by the control's ValoriModificati event. Cleared by ValoriSalvati, after each initial
    ''' load, and when the user agrees to discard changes while navigating.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False

    ''' <summary>
    ''' Structure panel searched and focused by ButtonTrova.
    ''' </summary>
    Private PuntatoreStruttura_internal As LanleRix.Struttura.Asset

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' Both helpers get the same timeout that is stored for the later stored-procedure
            ' calls.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    Friend Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, _
                                      ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid, _
                                      ByRef Griglia As DataGridView, ByRef PuntatoreStruttura As Struttura.Asset, ByRef FinestraChiamante As FormElencoServiziEnterpriseEreditato350) As Boolean

        Dim MessaggioErroreSp As String = ""

        ' Must come first, because ModuliComuni_internal, used by the lookup below, is created
        ' there.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione

        SIDServizioEnterprise_internal = SIDServizioEnterprise
        GrigliaServiziEnterprise_internal = Griglia

        PuntatoreStruttura_internal = PuntatoreStruttura

        ' Only the list window can refresh grid rows after a save, so without it the dialog is
        ' limited to the single record it was opened for.
        If FinestraChiamante Is Nothing = False Then
            FinestraElencoServiziEnterprise350_internal = FinestraChiamante
        Else

            ButtonIndietro.Visible = False
            ButtonAvanti.Visible = False

        End If
        ' The lookup fills in the group id, which CaricaDati needs together with the organization
        ' and service ids. On failure the dialog is never shown and its error text is displayed
        ' instead.
        If ModuliComuni_internal.LeggiPosizioneServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                  SIDOrganizzazione_internal, SIDServizioEnterprise_internal, SIDGruppoDiServizi_internal, MessaggioErroreSp) = True Then

            OggettoProprietàServizioEnterprise350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                             SIDOrganizzazione_internal, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal)

            ' Sets the initial enablement from the caller's grid selection, which is assumed to be
            ' the row being edited.
            AbilitaDisabilitaBottoniSpostamento()

            ' Reset after loading, so a ValoriModificati raised while the control fills itself
            ' does not leave the form dirty.
            SwValoriModificati_internal = False

            Me.ShowDialog()

        Else
            MsgBox(MessaggioErroreSp, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' On a fresh instance this is False unless OK or Apply succeeded while the dialog was
        ' open.
        Return ValoreRitorno_internal

    End Function

    ''' <summary>
    ''' Fires for Annulla, for the window's close box and for OK after a save. Answering No to the
    ''' discard prompt cancels the close and keeps the edits on screen.
    ''' </summary>
    Private Sub FormModificaServizioEnterprise350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Assigns tab stops in sequence 0 to 9: the control first, then the toolbar buttons,
    ''' navigation, OK and Annulla. ButtonApplica is left out and keeps its designer index.
    ''' </summary>
    Private Sub FormProprietàServizioEnterprise350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ApplyTabIndex As Integer = 0

        ' Sets the base title; Shown appends the service description once the data is visible.
        GlobalizzaControlli()

        OggettoProprietàServizioEnterprise350.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonHelp.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonSalva.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonInviaA.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonStampa.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonTrova.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonIndietro.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonAvanti.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonOK.TabIndex = ApplyTabIndex
        ApplyTabIndex += 1

        ButtonAnnulla.TabIndex = ApplyTabIndex

        OggettoProprietàServizioEnterprise350.Focus()
    End Sub

    Private Sub FormProprietàServizioEnterprise350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' For example, the title becomes the localized base text, a space, then the control's
        ' description of the loaded service.
        Me.Text = My.Resources.Proprietà_del_servizio_enterprise & " " & OggettoProprietàServizioEnterprise350.DescrizioneServizioEnterprise
        OggettoProprietàServizioEnterprise350.SetFocusIniziale()
    End Sub


    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_del_servizio_enterprise
        ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
        Me.ButtonApplica.Text = My.Resources.Applica

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help35 As New LanleRix.StoredProcedures.Help35

    End Sub

    ''' <summary>
    ''' Uses the ids the control currently holds, so after navigation it saves the service on screen
    ''' rather than the one the dialog was opened with.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        ModuliComuni_internal.SalvaOggettoServizioEnterpriseXML(NomeServer_internal, NomeDataBase_internal, OggettoProprietàServizioEnterprise350.SIDOrganizzazione, OggettoProprietàServizioEnterprise350.SIDServizioEnterprise)
    End Sub

    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click

        Dim objApp As Object
        Dim objItem As Object
        Dim Ver As Short

        ' Outlook automation is refused under elevated privileges, and this check runs before any
        ' attachment file is written.
        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        Dim NomeFileAllegato As String = ""

        ' The XML is written to a file first; the returned path is what gets attached below.
        NomeFileAllegato = ModuliComuni_internal.SalvaOggettoServizioEnterpriseXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise_internal, OggettoProprietàServizioEnterprise350.DescrizioneServizioEnterprise)

        Try

            ' Late-bound Outlook automation: any failure from here on, whether starting Outlook,
            ' creating the item or adding the attachment, goes to the Catch and is shown with the
            ' exception message.
            objApp = CreateObject("Outlook.application", "")

            Ver = Val(objApp.GetNameSpace("MAPI").Application.Version)
            ' In the Outlook object model, item type 0 is a mail item; the 1 in Attachments.Add
            ' attaches the file by value.
            objItem = objApp.createitem(0)

            objItem.Subject = My.Resources.Invio_del_servizio_enterprise & ": " & OggettoProprietàServizioEnterprise350.DescrizioneServizioEnterprise
            objItem.Attachments.Add(NomeFileAllegato, 1)

            ' Only opens the draft for the user; nothing is sent automatically.
            objItem.Display()

        Catch ex As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try


        Return

    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click

        OggettoProprietàServizioEnterprise350.StampaSchedaServizioEnterprise()

    End Sub

    Private Sub ButtonTrova_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTrova.Click

        Dim SwServerTrovato As Boolean = False

        Dim NodoCorrente As TreeNode
        ' Reading the first root node only tests whether the tree holds any connection; an
        ' exception, such as one raised for an empty node list, is treated as no connection.
        Try
            NodoCorrente = PuntatoreStruttura_internal.Albero.Nodes(0)
        Catch ex As Exception
            NodoCorrente = Nothing
        End Try

        ' Shows the structure pane if it is hidden, so the focus call and the later selection
        ' happen in a visible panel.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreStruttura_internal.Focus()

        If NodoCorrente Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return
        End If

        ' Every root node's Tag is read late-bound and must expose NomeServer and NomeDataBase.
        ' The comparison ignores case, so "SRV01"/"db" matches "srv01"/"DB". The loop does not
        ' stop at the first match.
        For Each NodoCorrente In PuntatoreStruttura_internal.Albero.Nodes

            If NodoCorrente.Tag.NomeServer.toupper = NomeServer_internal.ToUpper And _
                NodoCorrente.Tag.NomeDataBase.toupper = NomeDataBase_internal.ToUpper Then
                SwServerTrovato = True
            End If
        Next

        If SwServerTrovato = True Then
            With OggettoProprietàServizioEnterprise350
                ' Passes the ids held by the control, group included, so the tree shows the
                ' service currently displayed.
                PuntatoreStruttura_internal.MostraServizioEnterprise(NomeServer_internal, NomeDataBase_internal, .SIDOrganizzazione, .SIDGruppoDiServizi, .SIDServizioEnterprise)
            End With
        Else
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves only when the selected row is not the last. With 5 rows and index 3, 3 &lt; 4, so row
    ''' 4 is loaded; at index 4 nothing moves and only the button states are refreshed.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click

        Dim NumeroRigaCorrente As Int32
        Dim MessaggioErroreSp As String = ""
        Dim SwGoNext As Boolean
        Dim PuntatoreOggettoServizioEnterprise As PuntatoreOggettoServizioEnterprise

        NumeroRigaCorrente = GrigliaServiziEnterprise_internal.SelectedRows(0).Index

        If NumeroRigaCorrente < GrigliaServiziEnterprise_internal.Rows.Count - 1 Then

            ' Accepting the discard clears the dirty flag and disables Apply before the next
            ' record replaces the edited one.
            If SwValoriModificati_internal = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwGoNext = True
                    SwValoriModificati_internal = False

                    ButtonApplica.Enabled = False
                Else
                    SwGoNext = False
                End If
            Else
                SwGoNext = True
            End If

            If SwGoNext = True Then
                GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente + 1).Selected = True
                GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente).Selected = False

                ' Each grid row's Tag must hold a PuntatoreOggettoServizioEnterprise carrying the
                ' ids to load.
                PuntatoreOggettoServizioEnterprise = GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente + 1).Tag

                SIDOrganizzazione_internal = PuntatoreOggettoServizioEnterprise.SIDOrganizzazione
                SIDServizioEnterprise_internal = PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise

                If ModuliComuni_internal.LeggiPosizioneServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDServizioEnterprise_internal, SIDGruppoDiServizi_internal, MessaggioErroreSp) = True Then

                    OggettoProprietàServizioEnterprise350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                    SIDOrganizzazione_internal, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal)

                    Me.Text = My.Resources.Proprietà_del_servizio_enterprise & " " & OggettoProprietàServizioEnterprise350.DescrizioneServizioEnterprise

                Else
                    ' Rolls the selection back and restores all three ids from the control, which
                    ' still holds the previously shown service, so the grid, the fields and the
                    ' display agree again.
                    MsgBox(MessaggioErroreSp, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente).Selected = True
                    GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente + 1).Selected = False
                    SIDOrganizzazione_internal = OggettoProprietàServizioEnterprise350.SIDOrganizzazione
                    SIDGruppoDiServizi_internal = OggettoProprietàServizioEnterprise350.SIDGruppoDiServizi
                    SIDServizioEnterprise_internal = OggettoProprietàServizioEnterprise350.SIDServizioEnterprise

                End If
            End If

        End If


        ' Runs whether or not a move happened, keeping both buttons consistent with the final
        ' selection.
        AbilitaDisabilitaBottoniSpostamento()

    End Sub

    ''' <summary>
    ''' Mirrors ButtonAvanti_Click in the other direction: it moves only while the index is above 0
    ''' and rolls back the same way on a failed lookup.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click

        Dim NumeroRigaCorrente As Int32
        Dim MessaggioErroreSp As String = ""
        Dim SwGoNext As Boolean
        Dim PuntatoreOggettoServizioEnterprise As PuntatoreOggettoServizioEnterprise

        NumeroRigaCorrente = GrigliaServiziEnterprise_internal.SelectedRows(0).Index

        If NumeroRigaCorrente > 0 Then

            If SwValoriModificati_internal = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwGoNext = True
                    SwValoriModificati_internal = False

                    ButtonApplica.Enabled = False
                Else
                    SwGoNext = False

                End If
            Else
                SwGoNext = True
            End If

            If SwGoNext = True Then
                GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente - 1).Selected = True
                GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente).Selected = False


                PuntatoreOggettoServizioEnterprise = GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente - 1).Tag

                SIDOrganizzazione_internal = PuntatoreOggettoServizioEnterprise.SIDOrganizzazione
                SIDServizioEnterprise_internal = PuntatoreOggettoServizioEnterprise.SIDServizioEnterprise


                If ModuliComuni_internal.LeggiPosizioneServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDServizioEnterprise_internal, SIDGruppoDiServizi_internal, MessaggioErroreSp) = True Then
                    OggettoProprietàServizioEnterprise350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                    SIDOrganizzazione_internal, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal)

                    Me.Text = My.Resources.Proprietà_del_servizio_enterprise & " " & OggettoProprietàServizioEnterprise350.DescrizioneServizioEnterprise

                Else
                    MsgBox(MessaggioErroreSp, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente).Selected = True
                    GrigliaServiziEnterprise_internal.Rows(NumeroRigaCorrente - 1).Selected = False
                    SIDOrganizzazione_internal = OggettoProprietàServizioEnterprise350.SIDOrganizzazione
                    SIDGruppoDiServizi_internal = OggettoProprietàServizioEnterprise350.SIDGruppoDiServizi
                    SIDServizioEnterprise_internal = OggettoProprietàServizioEnterprise350.SIDServizioEnterprise

                End If

            End If

        End If


        AbilitaDisabilitaBottoniSpostamento()

    End Sub


    Private Sub DisabilitaBottoniSpostamento()

        ButtonAvanti.Enabled = False
        ButtonIndietro.Enabled = False

    End Sub

    ''' <summary>
    ''' Index 0 disables Indietro and the last index disables Avanti. With a single row, index 0
    ''' disables both.
    ''' </summary>
    Private Sub AbilitaDisabilitaBottoniSpostamento()

        Dim NumeroRigaCorrente As Int32

        NumeroRigaCorrente = GrigliaServiziEnterprise_internal.SelectedRows(0).Index

        If NumeroRigaCorrente <= 0 Then
            ButtonIndietro.Enabled = False
        Else
            ButtonIndietro.Enabled = True
        End If

        If NumeroRigaCorrente >= GrigliaServiziEnterprise_internal.Rows.Count - 1 Then
            ButtonAvanti.Enabled = False
        Else
            ButtonAvanti.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The dialog closes only if the control's create-or-modify call returns True; otherwise it
    ''' stays open with the edits intact. The caller's row at the current selection is re-read
    ''' before closing.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        If OggettoProprietàServizioEnterprise350.SPServiziEnterpriseServizioEnterpriseCreaOModifica = True Then
            ValoreRitorno_internal = True
            If FinestraElencoServiziEnterprise350_internal Is Nothing = False Then
                FinestraElencoServiziEnterprise350_internal.LeggiRigaTabellaServiziEnterprise(GrigliaServiziEnterprise_internal.SelectedRows(0).Index)
            End If
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' Same save as OK but the dialog stays open; Apply is disabled until the control reports a new
    ''' modification.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click

        If OggettoProprietàServizioEnterprise350.SPServiziEnterpriseServizioEnterpriseCreaOModifica = True Then
            ValoreRitorno_internal = True
            ButtonApplica.Enabled = False

            If FinestraElencoServiziEnterprise350_internal Is Nothing = False Then
                FinestraElencoServiziEnterprise350_internal.LeggiRigaTabellaServiziEnterprise(GrigliaServiziEnterprise_internal.SelectedRows(0).Index)
            End If

        End If

    End Sub

    Private Sub OggettoProprietàServizioEnterprise350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoProprietàServizioEnterprise350.Load
    End Sub

    ''' <summary>
    ''' Refreshes the title as well, since the saved description may have changed.
    ''' </summary>
    Private Sub OggettoProprietàServizioEnterprise350_ValoriSalvati() Handles OggettoProprietàServizioEnterprise350.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
        Me.Text = My.Resources.Proprietà_del_servizio_enterprise & " " & OggettoProprietàServizioEnterprise350.DescrizioneServizioEnterprise
    End Sub

    ''' <summary>
    ''' Any edit in the control marks the form dirty, which arms the discard prompts in FormClosing
    ''' and in both navigation handlers.
    ''' </summary>
    Private Sub OggettoProprietàServizioEnterprise350_ValoriModificati() Handles OggettoProprietàServizioEnterprise350.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
End Class

' Hosts a hardware-object editor control in a modal dialog and lets the user step through the rows
' of a hardware grid that belongs to a list window. ShowDialogConDati sets up the stored-procedure
' and common-module helpers on first use, resolves the object's position chain with
' LeggiPosizioneOggettoHardware, then loads the editor with CaricaDati before showing the dialog.
' The editor's ValoriModificati and ValoriSalvati events keep SwValoriModificati_internal and the
' Apply button in step. That flag decides whether closing or moving to another row asks before
' discarding edits. OK and Apply save through the editor, refresh the list row when a list window
' was given, and the dialog returns whether any save succeeded.
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Public Class FormModificaHardware350

    ''' <summary>
    ''' Set by the first InizializzaControllo call, so later calls keep the first server, database,
    ''' timeout and helper instances.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Both helpers are created in InizializzaControllo, so the handlers that use them need
    ''' ShowDialogConDati to have run first.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    ' Parametri di ingresso del singolo oggetto IN/OUT
    Private SwValoriModificati_internal As Boolean
    ''' <summary>
    ''' Records that at least one save through OK or Apply succeeded during this dialog;
    ''' ShowDialogConDati returns it once ShowDialog ends.
    ''' </summary>
    Private SwOggettoModificato_internal As Boolean = False

    ''' <summary>
    ''' The area through workstation ids are passed to LeggiPosizioneOggettoHardware along with the
    ''' organization and hardware ids, then forwarded to CaricaDati, so together they describe the
    ''' position of the object currently shown.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = ModuloInizio.GUID_NULLO
    Private SIDArea_internal As Guid = ModuloInizio.GUID_NULLO
    Private SIDSito_internal As Guid = ModuloInizio.GUID_NULLO
    Private SIDBuilding_internal As Guid = ModuloInizio.GUID_NULLO
    Private SIDPiano_internal As Guid = ModuloInizio.GUID_NULLO
    Private SIDRoom_internal As Guid = ModuloInizio.GUID_NULLO
    Private SIDPostazione_internal As Guid = ModuloInizio.GUID_NULLO
    Private SIDHardware_internal As Guid = ModuloInizio.GUID_NULLO

    ''' <summary>
    ''' Only the first ShowDialogConDati overload supplies these; the grid's selected row is the
    ''' current object for Back/Next and for refreshing the list after a save.
    ''' </summary>
    Private GrigliaHardware_internal As DataGridView
    Private FinestraElencoHardware_internal As FormElencoHardwareEreditato350

    ''' <summary>
    ''' Runs once per form instance because of the guard below, so a second call with different
    ''' connection arguments is ignored.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        If SwControlloInizializzato_internal Then Exit Sub

        SwControlloInizializzato_internal = True

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' The helpers get the timeout when they are built; server and database are passed on each
        ' call instead.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

    End Sub

    ''' <summary>
    ''' Overload used from the list window, which also stores the grid and the window so Back/Next
    ''' and the list refresh work. Returns True if any OK or Apply save succeeded before the dialog
    ''' closed. When the position lookup fails, the dialog is never shown.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDHardware As Guid, _
                                      ByRef Griglia As DataGridView, _
                                      ByRef FinestraElenco As FormElencoHardwareEreditato350) As Boolean

        Dim MessaggioErrore As String = ""

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Stored before the lookup so that the navigation and save handlers work on the same ids.
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware
        GrigliaHardware_internal = Griglia
        FinestraElencoHardware_internal = FinestraElenco

        If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, MessaggioErrore) Then

            ' The position has to be resolved first because CaricaDati needs the full chain of
            ' ids.
            ControlloOggettoHardware350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
            Me.Text = ControlloOggettoHardware350.DescrizioneOggettoHardwareEstesa

            ' Apply starts disabled and is enabled only by the editor's ValoriModificati event.
            ButtonApplica.Enabled = False
            ' Reads SelectedRows.Item(0), so the grid must already have a selected row when this
            ' overload is used.
            AbilitaDisabilitaBottoniSpostamento()
            ' Cleared after CaricaDati so that, if loading raised ValoriModificati, it is not
            ' taken as a user edit.
            SwValoriModificati_internal = False

            ' Blocks until the form closes; the returned flag is read only after that.
            ShowDialog()

        Else

            ' The dialog is not shown, so the returned flag keeps its current value, which is
            ' False on a new form.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End If

        Return SwOggettoModificato_internal

    End Function


    ''' <summary>
    ''' Overload for a single object with no grid or list window. Back and Next are disabled up
    ''' front, and on a new form OK/Apply skip the list refresh because
    ''' FinestraElencoHardware_internal stays Nothing.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal ConnectionTimeOut As Short, _
                                         ByVal SIDOrganizzazione As Guid, _
                                         ByVal SIDHardware As Guid) As Boolean

        Dim MessaggioErrore As String = ""

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware

        ' Disabled directly rather than through AbilitaDisabilitaBottoniSpostamento, which reads
        ' the grid.
        ButtonAvanti.Enabled = False
        ButtonIndietro.Enabled = False

        If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, MessaggioErrore) Then

            ControlloOggettoHardware350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
            Me.Text = ControlloOggettoHardware350.DescrizioneOggettoHardwareEstesa
            ButtonApplica.Enabled = False

            ShowDialog()

        Else

            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End If

        Return SwOggettoModificato_internal

    End Function


    ''' <summary>
    ''' Asks only while unsaved edits exist; answering No sets Cancel and keeps the dialog open with
    ''' its edits.
    ''' </summary>
    Private Sub FormModificaHardware350_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        If SwValoriModificati_internal = True Then

            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If

        Else

            e.Cancel = False

        End If


    End Sub

    ''' <summary>
    ''' Runs when ShowDialog first shows the form, after ShowDialogConDati has loaded the data, so
    ''' both flags are reset again here. The tab order is set in code with an incrementing counter:
    ''' editor 0, then Help, Save, Attach-and-send, Print, Change log, Back, Next, OK and Cancel,
    ''' with Apply at 10.
    ''' </summary>
    Private Sub FormSchedaHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        SwValoriModificati_internal = False
        SwOggettoModificato_internal = False

        Dim TabIndex As Integer = 0

        ControlloOggettoHardware350.TabIndex = TabIndex
        TabIndex += 1

        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1

        ButtonSalva.TabIndex = TabIndex
        TabIndex += 1

        ButtonAllegaEInvia.TabIndex = TabIndex
        TabIndex += 1

        ButtonStampa.TabIndex = TabIndex
        TabIndex += 1

        ButtonLogModifiche.TabIndex = TabIndex
        TabIndex += 1

        ButtonIndietro.TabIndex = TabIndex
        TabIndex += 1

        ButtonAvanti.TabIndex = TabIndex
        TabIndex += 1

        ButtonOK.TabIndex = TabIndex
        TabIndex += 1

        ButtonAnnulla.TabIndex = TabIndex
        TabIndex += 1

        ButtonApplica.TabIndex = TabIndex


    End Sub

    ''' <summary>
    ''' Only the OK, Cancel and Apply captions are set here from resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
        ButtonApplica.Text = My.Resources.Resources.Applica

    End Sub

    ''' <summary>
    ''' Works from the first selected row's index: an index of 0 or less disables Back, and the last
    ''' index (Rows.Count - 1) disables Next. Example: with 5 rows and row 4 selected, Back is on
    ''' and Next is off; with a single row both are off.
    ''' </summary>
    Private Sub AbilitaDisabilitaBottoniSpostamento()

        Dim IndiceRiga As Integer = GrigliaHardware_internal.SelectedRows.Item(0).Index

        If IndiceRiga <= 0 Then

            ButtonIndietro.Enabled = False

        Else

            ButtonIndietro.Enabled = True

        End If

        If IndiceRiga >= GrigliaHardware_internal.Rows.Count - 1 Then

            ButtonAvanti.Enabled = False

        Else

            ButtonAvanti.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Closes only when the editor's save returns True; otherwise the dialog stays open with its
    ''' edits. The list window then re-reads the row at the grid's current selection, which is the
    ''' edited object because navigation moves the selection along with it.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        If ControlloOggettoHardware350.SPHardwareCreaOModifica = True Then

            SwOggettoModificato_internal = True

            If FinestraElencoHardware_internal IsNot Nothing Then

                FinestraElencoHardware_internal.LeggiRigaTabellaHardware(GrigliaHardware_internal.SelectedRows.Item(0).Index)

            End If

            Close()

        End If


    End Sub

    ''' <summary>
    ''' Same save and list refresh as OK, but the dialog stays open; Apply is switched off by the
    ''' ValoriSalvati handler, not here.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonApplica.Click

        If ControlloOggettoHardware350.SPHardwareCreaOModifica = True Then

            SwOggettoModificato_internal = True

            If FinestraElencoHardware_internal IsNot Nothing Then

                FinestraElencoHardware_internal.LeggiRigaTabellaHardware(GrigliaHardware_internal.SelectedRows.Item(0).Index)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves to the previous grid row and first asks whether unsaved edits may be lost. The
    ''' selection is moved before the lookup, and if the lookup fails it is restored together with
    ''' the previous ids, so the grid and the ids stay in step.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonIndietro.Click

        Dim MessaggioErrore As String = ""
        Dim Prosegui As Boolean
        Dim IndiceRiga As Integer = GrigliaHardware_internal.SelectedRows.Item(0).Index

        If IndiceRiga > 0 Then

            Cursor = Cursors.WaitCursor

            ' SwValoriModificati_internal=true   l'oggetto è stato modificato, ma non sono ancora stati salvati
            If SwValoriModificati_internal = True Then

                If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Prosegui = True
                    ' On discard, the flag and Apply are cleared now because the editor is about
                    ' to be reloaded with another object.
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False

                Else

                    Prosegui = False

                End If

            Else

                Prosegui = True

            End If

            If Prosegui Then

                ' The new row is selected before the old one is deselected, so a row stays
                ' selected for later SelectedRows.Item(0) reads.
                GrigliaHardware_internal.Rows(IndiceRiga - 1).Selected = True
                GrigliaHardware_internal.Rows(IndiceRiga).Selected = False

                Dim SIDHardwarePrecedente As Guid = SIDHardware_internal
                Dim SIDOrganizzazionePrecedente As Guid = SIDOrganizzazione_internal
                ' Each grid row's Tag holds a PuntatoreOggettoHardware carrying that row's
                ' organization and hardware ids.
                Dim oggetto As PuntatoreOggettoHardware = CType(GrigliaHardware_internal.Rows(IndiceRiga - 1).Tag, PuntatoreOggettoHardware)

                SIDHardware_internal = oggetto.SIDHardware
                SIDOrganizzazione_internal = oggetto.SIDOrganizzazione

                If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, MessaggioErrore) Then

                    ControlloOggettoHardware350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
                    Me.Text = ControlloOggettoHardware350.DescrizioneOggettoHardwareEstesa

                Else

                    ' The editor still shows the old object, so the selection and the two ids are
                    ' rolled back to match it.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    GrigliaHardware_internal.Rows(IndiceRiga).Selected = True
                    GrigliaHardware_internal.Rows(IndiceRiga - 1).Selected = False
                    SIDHardware_internal = SIDHardwarePrecedente
                    SIDOrganizzazione_internal = SIDOrganizzazionePrecedente

                End If

            End If

            Cursor = Cursors.Default

        End If

        ' Called even when no move happened, so the buttons match the current selection.
        AbilitaDisabilitaBottoniSpostamento()

    End Sub

    ''' <summary>
    ''' Mirror of ButtonIndietro_Click moving to IndiceRiga + 1. The guard stops at Rows.Count - 1;
    ''' for example, with 3 rows and row 2 selected, Next does nothing.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAvanti.Click

        Dim MessaggioErrore As String = ""
        Dim Prosegui As Boolean
        Dim IndiceRiga As Integer = GrigliaHardware_internal.SelectedRows.Item(0).Index

        If IndiceRiga < GrigliaHardware_internal.Rows.Count - 1 Then

            Cursor = Cursors.WaitCursor

            ' SwValoriModificati_internal=true   l'oggetto è stato modificato, ma non sono ancora stati salvati
            If SwValoriModificati_internal = True Then

                If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Prosegui = True
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False

                Else

                    Prosegui = False

                End If

            Else

                Prosegui = True

            End If

            If Prosegui Then

                GrigliaHardware_internal.Rows(IndiceRiga + 1).Selected = True
                GrigliaHardware_internal.Rows(IndiceRiga).Selected = False

                Dim SIDHardwarePrecedente As Guid = SIDHardware_internal
                Dim SIDOrganizzazionePrecedente As Guid = SIDOrganizzazione_internal
                ' The Tag of the next row supplies the ids of the object to load.
                Dim oggetto As PuntatoreOggettoHardware = CType(GrigliaHardware_internal.Rows(IndiceRiga + 1).Tag, PuntatoreOggettoHardware)

                SIDHardware_internal = oggetto.SIDHardware

                SIDOrganizzazione_internal = oggetto.SIDOrganizzazione

                If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, MessaggioErrore) Then

                    ControlloOggettoHardware350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
                    Me.Text = ControlloOggettoHardware350.DescrizioneOggettoHardwareEstesa

                Else

                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    GrigliaHardware_internal.Rows(IndiceRiga).Selected = True
                    GrigliaHardware_internal.Rows(IndiceRiga + 1).Selected = False
                    SIDHardware_internal = SIDHardwarePrecedente
                    SIDOrganizzazione_internal = SIDOrganizzazionePrecedente

                End If

            End If

            Cursor = Cursors.Default

        End If

        AbilitaDisabilitaBottoniSpostamento()

    End Sub

    ''' <summary>
    ''' Opens the help file at the topic given by Help35.TPAssetSchedeHardwareProprietà.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

        Dim Help35 As New Help35
        ModuliComuni_internal.ShowHelp(Me, Help35.HelpFile, HelpNavigator.TopicId, Help35.TPAssetSchedeHardwareProprietà)

    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonStampa.Click

        ControlloOggettoHardware350.StampaSchedaOggettoHardware()

    End Sub

    ''' <summary>
    ''' Exports the current object, identified by its organization and hardware ids, through
    ''' SalvaOggettoHardwareXML.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSalva.Click

        Dim Percorso As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        ModuliComuni_internal.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal)


    End Sub

    ''' <summary>
    ''' Builds an XML attachment and opens a prefilled mail in Outlook through late-bound COM,
    ''' leaving the user to send it. When the process runs with administrative rights, it stops with
    ''' a message before any attachment is produced.
    ''' </summary>
    Private Sub ButtonAllegaEInvia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAllegaEInvia.Click

        Dim NomeOggetto As String = ""
        Dim StampaXML As String = ""

        If ModuliComuni_internal.IsAdministrator Then

            Dim Motivo As String = My.Resources.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi
            MsgBox(Motivo, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
            Exit Sub

        End If

        ' The returned string is used below as the attachment source, and NomeOggetto goes into
        ' the subject.
        StampaXML = ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal, NomeOggetto)

        Dim outlookApp As Object
        Dim outlookMsg As Object
        Dim OutlookVersion As Short

        ' Any COM failure, such as Outlook being unavailable, ends up in the Catch and is reported
        ' with the exception message.
        Try

            ' Instanzio OutLook
            outlookApp = CreateObject("Outlook.application", "")
            OutlookVersion = CShort(Val(outlookApp.GetNameSpace("MAPI").Application.Version))
            outlookMsg = outlookApp.createitem(0)

            outlookMsg.Subject = My.Resources.Resources.Invio_oggetto_hardware + ": " + NomeOggetto

            ' Aggiungo l'allegato
            outlookMsg.Attachments.Add(StampaXML, 1)

            ' Visualizzo l'email in Outlook e lo mostro all'utente
            outlookMsg.Display()

        Catch ex As Exception

            MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End Try


    End Sub

    ''' <summary>
    ''' Shows the change list for the current object, with a wait cursor around the call.
    ''' </summary>
    Private Sub ButtonLogModifiche_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLogModifiche.Click

        Cursor = Cursors.WaitCursor
        ControlloOggettoHardware350.MostraElencoModifiche()
        Cursor = Cursors.Default

    End Sub


    Private Sub ControlloModificaHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ControlloOggettoHardware350_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ControlloOggettoHardware350.Load

    End Sub

    ''' <summary>
    ''' Raised by the editor when values change: marks unsaved edits, enables Apply and refreshes
    ''' the title, since the extended description is read again after each change.
    ''' </summary>
    Private Sub ControlloOggettoHardware350_ValoriModificati() Handles ControlloOggettoHardware350.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
        Me.Text = ControlloOggettoHardware350.DescrizioneOggettoHardwareEstesa
    End Sub

    ''' <summary>
    ''' Raised when the editor reports a save; clears the unsaved flag so that closing and
    ''' navigation no longer ask before discarding.
    ''' </summary>
    Private Sub ControlloOggettoHardware350_ValoriSalvati() Handles ControlloOggettoHardware350.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
    End Sub
End Class

' Shows one hardware object in a modal dialog and lets the user edit it through the embedded
' ControlloOggettoHardware351 control. Callers open it with one of the two ShowDialogConDati
' overloads. Each overload stores the connection settings once and hands the organization and
' hardware SIDs, with the position fields, to LeggiPosizioneOggettoHardware. It then loads the
' control with that full chain of GUIDs and shows the dialog; if the position read fails, it shows
' the message instead and the dialog never opens. The overload that receives a grid and a list
' form also enables Previous/Next navigation through the grid rows, whose Tag holds a
' PuntatoreOggettoHardware. The control's ValoriModificati and ValoriSalvati events keep an
' unsaved-changes flag that guards closing and navigation, and the Boolean returned reports
' whether any save succeeded.
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures.SPINFO
Imports LanleRix.ModuliComuni.ModuloInizio
Imports LanleRix.Forms

Public Class FormModificaHardware351

#Region "Proprietà"
    ''' <summary>
    ''' Guards InizializzaControllo so the connection settings and helper objects are set only on
    ''' the first call.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' True while the control holds edits that have not been saved. ValoriModificati sets it;
    ''' ValoriSalvati, a confirmed navigation and Load clear it. FormClosing and the navigation
    ''' buttons check it before discarding anything.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean
    ''' <summary>
    ''' Value returned by both ShowDialogConDati overloads. Load clears it, and it becomes True
    ''' after any successful SPHardwareCreaOModifica from OK or Apply, including on records reached
    ''' by navigation.
    ''' </summary>
    Private SwOggettoModificato_internal As Boolean = False
    ''' <summary>
    ''' The SID fields start at GUID_NULLO. The position ones (area down to workstation) are passed
    ''' to LeggiPosizioneOggettoHardware together with the organization and hardware SIDs, and then
    ''' on to CaricaDati.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDArea_internal As Guid = GUID_NULLO
    Private SIDSito_internal As Guid = GUID_NULLO
    Private SIDBuilding_internal As Guid = GUID_NULLO
    Private SIDPiano_internal As Guid = GUID_NULLO
    Private SIDRoom_internal As Guid = GUID_NULLO
    Private SIDPostazione_internal As Guid = GUID_NULLO
    Private SIDHardware_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Set only by the overload that takes a grid; it stays Nothing with the other overload, which
    ''' is why that overload disables navigation.
    ''' </summary>
    Private GrigliaHardware_internal As DataGridView
    ''' <summary>
    ''' Checked for Nothing before use, so saving works whether or not a list window was supplied.
    ''' </summary>
    Private FinestraElencoHardware_internal As FormElencoHardwareEreditato351
#End Region

#Region "Metodi Privati"
    ''' <summary>
    ''' Runs its body once per instance. A later call with another server, database or timeout is
    ''' ignored, and the values from the first call stay in use.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            'Abilita le StoredProcedure
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub
#End Region

#Region "Metodi Pubblici"
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDHardware As Guid, _
                                    ByRef Griglia As DataGridView, _
                                    ByRef FinestraElenco As FormElencoHardwareEreditato351) As Boolean

        Dim Messaggio As String = ""

        ' Must run before ModuliComuni_internal is used on the next lines, because that object is
        ' created here.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware

        'Acquisisce il riferimento alla GrigliaHardware e al Form su cui è visualizzata
        GrigliaHardware_internal = Griglia
        FinestraElencoHardware_internal = FinestraElenco

        'Legge la posizione dell'Oggetto Hardware 
        If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, Messaggio) Then
            ' The control receives the stored connection values plus every SID, from organization
            ' down to the hardware itself.
            ControlloOggettoHardware351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
            Me.Text = ControlloOggettoHardware351.DescrizioneOggettoHardwareEstesa
            ' Apply stays disabled until the control raises ValoriModificati.
            ButtonApplica.Enabled = False
            'Abilita/Disabilita i bottoni di spostamento
            AbilitaDisabilitaBottoniSpostamento()
            ' Starts the session with no pending edits after the data has been loaded.
            SwValoriModificati_internal = False
            ' Blocks until the dialog closes, so the return below reflects every OK/Apply done
            ' during the session.
            ShowDialog()
        Else
            ' On failure the dialog is not shown, and the return gives the flag's current value,
            ' which is False on a new instance.
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return SwOggettoModificato_internal
    End Function

    ''' <summary>
    ''' Opens the dialog for a single object, with no grid and no list window to refresh.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDHardware As Guid) As Boolean

        Dim Messaggio As String = ""

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware

        'Imposta il funzionamento di base senza spostamenti
        ButtonAvanti.Enabled = False
        ButtonIndietro.Enabled = False

        'Legge la posizione dell'Oggetto Hardware 
        If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, Messaggio) Then
            ControlloOggettoHardware351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
            Me.Text = ControlloOggettoHardware351.DescrizioneOggettoHardwareEstesa
            ' Unlike the other overload, AbilitaDisabilitaBottoniSpostamento is never called here,
            ' so the buttons stay disabled.
            ButtonApplica.Enabled = False
            ShowDialog()
        Else
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return SwOggettoModificato_internal
    End Function
#End Region

#Region "Metodi Form"
    'RIF.MODHARDWARE
    Private Sub FormModificaHardware351_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The user is asked only when unsaved edits exist; answering No sets Cancel and keeps the
        ' dialog open.
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Runs when the form loads, before the user can act, and resets both flags so every session
    ''' starts clean.
    ''' </summary>
    Private Sub FormSchedaHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        SwValoriModificati_internal = False
        SwOggettoModificato_internal = False

        'Imposta il Tab Index
        Dim Opzione As Integer = 0

        ControlloOggettoHardware351.TabIndex = Opzione
        Opzione += 1
        ButtonHelp.TabIndex = Opzione
        Opzione += 1
        ButtonSalva.TabIndex = Opzione
        Opzione += 1
        ButtonAllegaEInvia.TabIndex = Opzione
        Opzione += 1
        ButtonStampa.TabIndex = Opzione
        Opzione += 1
        ButtonLogModifiche.TabIndex = Opzione
        Opzione += 1
        ButtonIndietro.TabIndex = Opzione
        Opzione += 1
        ButtonAvanti.TabIndex = Opzione
        Opzione += 1
        ButtonOK.TabIndex = Opzione
        Opzione += 1
        ButtonAnnulla.TabIndex = Opzione
        Opzione += 1
        ButtonApplica.TabIndex = Opzione
    End Sub

    ''' <summary>
    ''' Only the OK, Cancel and Apply captions come from resources here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Imposta tutti i valori delle etichette
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica
    End Sub
#End Region

#Region "Metodi controlli"
    Private Sub AbilitaDisabilitaBottoniSpostamento()
        'Abilita/Disabilita i bottoni di spostamento
        'Disabilita il bottone indietro al primo record
        Dim NumeroRiga As Integer = GrigliaHardware_internal.SelectedRows(0).Index
        If NumeroRiga <= 0 Then
            ButtonIndietro.Enabled = False
        Else
            ButtonIndietro.Enabled = True
        End If

        'Disabilita il bottone avanti all'ultimo record
        If NumeroRiga >= (GrigliaHardware_internal.Rows.Count - 1) Then
            ButtonAvanti.Enabled = False
        Else
            ButtonAvanti.Enabled = True
        End If
    End Sub

    'Modifica Hardware
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The dialog closes only when the control's save reports success; on failure it stays open
        ' with the edits intact.
        If ControlloOggettoHardware351.SPHardwareCreaOModifica Then
            SwOggettoModificato_internal = True
            ' Refreshes the row in the list window at the grid's selected index, which navigation
            ' keeps pointing at the displayed record.
            If FinestraElencoHardware_internal IsNot Nothing Then FinestraElencoHardware_internal.LeggiRigaTabellaHardware(GrigliaHardware_internal.SelectedRows(0).Index)
            Close()
        End If
    End Sub

    'Modifica Hardware
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        ' Same save and list refresh as OK, but the dialog stays open.
        If ControlloOggettoHardware351.SPHardwareCreaOModifica Then
            SwOggettoModificato_internal = True
            If FinestraElencoHardware_internal IsNot Nothing Then FinestraElencoHardware_internal.LeggiRigaTabellaHardware(GrigliaHardware_internal.SelectedRows(0).Index)
        End If
    End Sub

    'RIF.MODHARDWARE
    Private Sub ButtonIndietro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim Messaggio As String = ""
        Dim SwApplicaValori As Boolean
        ' The grid's current selection is the position that navigation moves from.
        Dim NumeroRiga As Integer = GrigliaHardware_internal.SelectedRows(0).Index

        ' At the first row nothing happens apart from the button refresh at the end.
        If NumeroRiga > 0 Then
            Cursor = Cursors.WaitCursor
            ' Pending edits are discarded only after the user confirms. Confirming clears the flag
            ' and disables Apply, while answering No leaves both the selection and the loaded
            ' record unchanged.
            If SwValoriModificati_internal = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes Then
                    SwApplicaValori = True
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                Else
                    SwApplicaValori = False
                End If
            Else
                SwApplicaValori = True
            End If

            If SwApplicaValori Then
                ' The new row is selected before the old one is deselected, so a row stays
                ' selected throughout.
                GrigliaHardware_internal.Rows(NumeroRiga - 1).Selected = True
                GrigliaHardware_internal.Rows(NumeroRiga).Selected = False
                'Identifica il Puntatore 
                Dim SIDHardwarePrecedente As Guid = SIDHardware_internal
                Dim SIDOrganizzazionePrecedente As Guid = SIDOrganizzazione_internal
                ' Each grid row's Tag must hold a PuntatoreOggettoHardware, or this cast throws.
                Dim PuntatoreHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware = CType(GrigliaHardware_internal.Rows(NumeroRiga - 1).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
                SIDHardware_internal = PuntatoreHardware.SIDHardware
                SIDOrganizzazione_internal = PuntatoreHardware.SIDOrganizzazione

                'Legge la posizione dell'Oggetto Hardware 
                If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, Messaggio) Then
                    ControlloOggettoHardware351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
                    Me.Text = ControlloOggettoHardware351.DescrizioneOggettoHardwareEstesa
                Else
                    ' On failure the previous selection and SIDs are restored, and the control is
                    ' not reloaded, so it keeps showing the earlier record.
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    GrigliaHardware_internal.Rows(NumeroRiga).Selected = True
                    GrigliaHardware_internal.Rows(NumeroRiga - 1).Selected = False
                    SIDHardware_internal = SIDHardwarePrecedente
                    SIDOrganizzazione_internal = SIDOrganizzazionePrecedente
                End If
            End If
            ' Restores the cursor on every path that set the wait cursor.
            Cursor = Cursors.Default
        End If

        'Abilita/Disabilita i bottoni di spostamento
        AbilitaDisabilitaBottoniSpostamento()

    End Sub

    'RIF.MODHARDWARE
    Private Sub ButtonAvanti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim Messaggio As String = ""
        Dim SwApplicaValori As Boolean
        ' Mirrors Previous toward the end of the grid.
        Dim NumeroRiga As Integer = GrigliaHardware_internal.SelectedRows(0).Index

        ' Example: with 5 rows, index 3 moves to row 4, while index 4 does nothing apart from the
        ' button refresh.
        If NumeroRiga < (GrigliaHardware_internal.Rows.Count - 1) Then
            Cursor = Cursors.WaitCursor
            If SwValoriModificati_internal Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes Then
                    SwApplicaValori = True
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                Else
                    SwApplicaValori = False
                End If
            Else
                SwApplicaValori = True
            End If

            If SwApplicaValori Then
                ' Same select-then-deselect order as Previous, applied to the following row.
                GrigliaHardware_internal.Rows(NumeroRiga + 1).Selected = True
                GrigliaHardware_internal.Rows(NumeroRiga).Selected = False
                'Identifica il Puntatore 
                Dim SIDHardwarePrecedente As Guid = SIDHardware_internal
                Dim SIDOrganizzazionePrecedente As Guid = SIDOrganizzazione_internal
                ' The next row's Tag supplies the organization and hardware SIDs to load.
                Dim PuntatoreHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware = CType(GrigliaHardware_internal.Rows(NumeroRiga + 1).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
                SIDHardware_internal = PuntatoreHardware.SIDHardware
                SIDOrganizzazione_internal = PuntatoreHardware.SIDOrganizzazione

                'Legge la posizione dell'Oggetto Hardware 
                If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDHardware_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, Messaggio) Then
                    ControlloOggettoHardware351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal)
                    Me.Text = ControlloOggettoHardware351.DescrizioneOggettoHardwareEstesa
                Else
                    ' Rolls back selection and SIDs as Previous does, and the control keeps
                    ' showing the record from before the attempt.
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    GrigliaHardware_internal.Rows(NumeroRiga).Selected = True
                    GrigliaHardware_internal.Rows(NumeroRiga + 1).Selected = False
                    SIDHardware_internal = SIDHardwarePrecedente
                    SIDOrganizzazione_internal = SIDOrganizzazionePrecedente
                End If
            End If
            Cursor = Cursors.Default
        End If

        'Abilita/Disabilita i bottoni di spostamento
        AbilitaDisabilitaBottoniSpostamento()

    End Sub

    'Help della Scheda Hardware
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' Provides the help file and the topic name for this dialog, passed to ShowHelp as a topic
        ' lookup.
        Dim NomeHelp As New LanleRix.StoredProcedures.Help35

        'Help
        ModuliComuni_internal.ShowHelp(Me, NomeHelp.HelpFile, CStr(HelpNavigator.Topic), NomeHelp.TPAssetSchedeHardwareProprietà)
    End Sub

    'RIF.STAMPA
    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click
        ControlloOggettoHardware351.StampaSchedaOggettoHardware()
    End Sub

    'RIF.SALVA
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim PercorsoFileXML As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' Exports the record identified by the current SIDs, so after navigation it saves the
        ' record being displayed.
        ModuliComuni_internal.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal)
    End Sub

    'RIF.INVIO
    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click
        ' Outlook automation is refused when the process runs elevated, and the user only gets a
        ' warning.
        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            Dim PercorsoFileXML As String = ""
            Dim NomeSoftware As String = ""
            ' The returned path becomes the mail attachment; NomeSoftware is passed in and then
            ' used in the subject.
            PercorsoFileXML = ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal, NomeSoftware)
            ' Any failure in the late-bound Outlook calls, such as Outlook not being installed,
            ' ends in the error message below instead of an unhandled exception.
            Try
                Dim OutLookApplication
                Dim OutLookEMailMessage
                Dim versione As Short

                ' Creates Outlook through late-bound COM, so the members below are resolved at run
                ' time.
                OutLookApplication = CreateObject("Outlook.application")
                versione = Val(OutLookApplication.GetNameSpace("MAPI").Application.Version)

                ' In the Outlook object model, item type 0 is a mail item and attachment type 1
                ' attaches a copy of the file by value.
                OutLookEMailMessage = OutLookApplication.createitem(0)
                OutLookEMailMessage.Subject = My.Resources.Invio_oggetto_hardware & ": " & NomeSoftware
                OutLookEMailMessage.Attachments.Add(PercorsoFileXML, 1)
                ' Opens the message for the user to review and send; the code does not send it.
                OutLookEMailMessage.Display()
            Catch Ex As Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    'RIF.ELENCO
    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        ' Shows the wait cursor while the control loads and displays its change list.
        Cursor = Cursors.WaitCursor
        ControlloOggettoHardware351.MostraElencoModifiche()
        Cursor = Cursors.Default
    End Sub

    Private Sub ControlloModificaHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ControlloOggettoHardware351_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardware351.Load

    End Sub

    ''' <summary>
    ''' Every edit in the control marks the dialog dirty, enables Apply and refreshes the title from
    ''' the control's extended description.
    ''' </summary>
    Private Sub ControlloOggettoHardware351_ValoriModificati() Handles ControlloOggettoHardware351.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
        Me.Text = ControlloOggettoHardware351.DescrizioneOggettoHardwareEstesa
    End Sub

    ''' <summary>
    ''' A save reported by the control clears the dirty state, so closing or navigating afterward no
    ''' longer asks for confirmation.
    ''' </summary>
    Private Sub ControlloOggettoHardware351_ValoriSalvati() Handles ControlloOggettoHardware351.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
    End Sub
#End Region
End Class

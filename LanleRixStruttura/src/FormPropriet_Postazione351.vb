' Modal dialog that shows and edits the properties of one workstation picked in an asset tree.
' ShowDialogConDati reads the hierarchy of identifiers from the selected node's Tag, passes them
' to the embedded properties control, and shows the form modally. It returns True only when OK
' saves successfully. SwValoriModificati_internal tracks unsaved edits and is checked on closing.
' The other buttons hand off to the embedded control or to ModuliComuni to save the record as XML,
' attach it to a new mail item, print it, list its change log, or locate it in the tree.
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.Struttura.Asset

Imports LanleRix.StoredProcedures

Public Class FormProprietàPostazione351
    ''' <summary>
    ''' Value returned by ShowDialogConDati; only ButtonOK_Click sets it True, after a successful
    ''' save, so cancelling or closing leaves it False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Unsaved-edits flag read by FormClosing; set by the ValoriModificati handler and cleared by
    ''' the ValoriSalvati handler, by a successful OK and just before the dialog is shown.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    Private ControlloAlbero_internal As Asset
    Private NodoSelezionato_internal As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Makes InizializzaControllo act only once: later calls with different server, database or
    ''' timeout are ignored, and the first values stay in use.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As System.Int16
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private LogiXSP_internal As SP
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Filled in ShowDialogConDati only when an existing workstation is opened; for a new one these
    ''' keep their defaults.
    ''' </summary>
    Private SIDPostazioneIniziale_internal As System.Guid
    Private DescrizionePostazioneIniziale_internal As String = ""
    Private TitoloFinestra_internal As String = ""
    Private SIDTipoPostazioneIniziale_internal As System.Guid
    Private SIDOrganizzazione_internal As System.Guid
    Private SIDArea_internal As System.Guid
    Private SIDSito_internal As System.Guid
    Private SIDBuilding_internal As System.Guid
    Private SIDPiano_internal As System.Guid
    Private SIDRoom_internal As System.Guid
    Private SIDPostazione_internal As System.Guid

    ''' <summary>
    ''' Stores the connection parameters and builds the SP and ModuliComuni helpers with the given
    ''' timeout, only on the first call.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As System.Int16)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub
    ''' <summary>
    ''' Tag is read late-bound, so the selected node must be non-null and its Tag must expose every
    ''' SID property below as a value convertible to Guid, or a runtime error is raised before the
    ''' dialog appears. The ByRef arguments are only read.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As System.Int16, ByRef ControlloAlbero As Asset, ByRef NodoSelezionato As System.Windows.Forms.TreeNode) As Boolean
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        ControlloAlbero_internal = ControlloAlbero
        NodoSelezionato_internal = NodoSelezionato

        SIDOrganizzazione_internal = CType(NodoSelezionato_internal.Tag.SIDOrganizzazione, System.Guid)
        SIDArea_internal = CType(NodoSelezionato_internal.Tag.SIDArea, System.Guid)

        SIDSito_internal = CType(NodoSelezionato_internal.Tag.SIDSito, System.Guid)
        SIDBuilding_internal = CType(NodoSelezionato_internal.Tag.SIDBuilding, System.Guid)
        SIDPiano_internal = CType(NodoSelezionato_internal.Tag.SIDPiano, System.Guid)
        SIDRoom_internal = CType(NodoSelezionato_internal.Tag.SIDRoom, System.Guid)

        SIDPostazione_internal = CType(NodoSelezionato_internal.Tag.SIDPostazione, System.Guid)

        ' Must run before the control's DescrizionePostazione and SIDTipoPostazione are read in
        ' the Else branch below.
        ControlloProprietàPostazione351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)

        ' A workstation SID equal to GUID_NULLO means a new record, so every action that needs a
        ' saved workstation is disabled and the title announces creation.
        If SIDPostazione_internal = CType(FunzioniRentador.GUID_NULLO, System.Guid) Then
            Me.Text = My.Resources.Creazione_nuova_postazione
            ButtonSalva.Enabled = False
            ButtonInviaA.Enabled = False
            ButtonStampa.Enabled = False
            ButtonLogModifiche.Enabled = False
            ButtonTrova.Enabled = False
        Else
            SIDPostazioneIniziale_internal = SIDPostazione_internal
            DescrizionePostazioneIniziale_internal = ControlloProprietàPostazione351.DescrizionePostazione
            SIDTipoPostazioneIniziale_internal = ControlloProprietàPostazione351.SIDTipoPostazione
            Me.Text = My.Resources.Proprietà_postazione & " " & ControlloProprietàPostazione351.DescrizionePostazione

        End If
        ' Cleared after loading so the dialog opens with no pending edits, whatever was flagged
        ' while CaricaDati ran.
        SwValoriModificati_internal = False
        ' Saved because Load calls GlobalizzaControlli, which overwrites Me.Text with the generic
        ' title; Load then restores this text.
        TitoloFinestra_internal = Me.Text
        ' Blocks until the form closes, so the return value reflects what OK did.
        Me.ShowDialog()
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' With unsaved edits the user must confirm; answering No sets Cancel and keeps the dialog
    ''' open. This covers Annulla, the window's close box and any other close path.
    ''' </summary>
    Private Sub FormProprietàPostazione350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub FormProprietàPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        If TitoloFinestra_internal <> "" Then Me.Text = TitoloFinestra_internal
        ' Tab order runs from the properties control through the buttons, ending with OK at 7 and
        ' Annulla at 8.
        Dim TabIndex As Integer = 0
        ControlloProprietàPostazione351.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonHelp.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonSalva.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonInviaA.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonStampa.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonLogModifiche.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonTrova.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonOK.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub


    Private Sub FormSchedaPostazione350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Initial focus is set on Shown rather than Load, once the control is visible and can take
        ' focus.
        ControlloProprietàPostazione351.SetFocusIniziale()

    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_postazione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help35 As New LanleRix.StoredProcedures.Help35
        ' Opens the help file at the topic for workstation properties.
        ModuliComuni_internal.ShowHelp(Me, Help35.HelpFile, HelpNavigator.Topic, Help35.TPAssetSchedePostazioneProprietà)
    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click


        ' Exports the saved workstation as XML; disabled for new records, which have no SID yet.
        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDPostazione_internal)

    End Sub

    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim Ole As Object
        Dim OutLookVersion As Short
        Dim Message As Object
        Dim FiledaAllegare As String = ""

        ' When the console runs elevated, no mail is attempted and no attachment file is produced.
        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' The XML file is written before any mail object is created; its returned path becomes the
        ' attachment.
        FiledaAllegare = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDPostazione_internal, ControlloProprietàPostazione351.DescrizionePostazione)

        Try
            Ole = CreateObject("Outlook.application")

            OutLookVersion = Val(Ole.GetNameSpace("MAPI").Application.Version())

            Message = Ole.createitem(0) ' 0 = olMailItem

            Message.Subject = My.Resources.Invio_postazione & ": " & ControlloProprietàPostazione351.DescrizionePostazione

            Message.Attachments.Add(FiledaAllegare, 1)
            ' Display opens the message for the user to finish and send; nothing is sent here.
            Message.Display()
        Catch ex As Exception
            ' Any failure while creating the mail application or the message is shown with the
            ' exception text, and the handler ends.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End Try


    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click

        ControlloProprietàPostazione351.StampaSchedaPostazione()

    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ControlloProprietàPostazione351.MostraElencoModifiche()
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub ButtonTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTrova.Click
        Dim ConnessioneTrovata As Boolean = False
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim Ex As Exception
        Try
            ' Nodes(0) throws on an empty tree; the catch turns that into Nothing, reported below
            ' as no connection found.
            NodoCorrente = ControlloAlbero_internal.Albero.Nodes(0)
        Catch Ex
            NodoCorrente = Nothing
        End Try

        ControlloAlbero_internal.Focus()

        If NodoCorrente Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_è_stata_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Root nodes are connections, and their Tag must expose NomeServer and NomeDataBase. The
        ' comparison ignores case, so a root for server "srv01" matches "SRV01". The loop scans
        ' every root even after a match.
        For Each NodoCorrente In ControlloAlbero_internal.Albero.Nodes
            If UCase(NodoCorrente.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoCorrente.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                ConnessioneTrovata = True
            End If
        Next

        If ConnessioneTrovata = True Then
            ' Passes the full path from organization down to workstation so the tree can expand to
            ' and show this node.
            ControlloAlbero_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)
        Else
            MsgBox(My.Resources.Non_è_stata_trovata_nessuna_connessione_a & " [" & NomeServer_internal & "]\[" & NomeDataBase_internal & "] " & My.Resources.Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The embedded control creates or updates the record and reports success; on False the
        ' dialog stays open with its edit flag unchanged.
        Dim AggiviAl_post As Boolean = ControlloProprietàPostazione351.SPPostazioneCreaOModifica

        If AggiviAl_post = True Then
            SwValoriModificati_internal = False
            ' The flag is cleared before Close so FormClosing does not ask about losing changes;
            ' the tree node is refreshed to show the saved values.
            ControlloAlbero_internal.AggiornaNodo(NodoSelezionato_internal)
            ValoreRitorno_internal = True
            Me.Close()
        End If
    End Sub

    Private Sub OggettoProprietàPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ControlloProprietàPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Marks pending edits so closing will ask for confirmation.
    ''' </summary>
    Private Sub ControlloProprietàPostazione350_ValoriModificati()
        SwValoriModificati_internal = True
    End Sub

    ''' <summary>
    ''' Clears pending edits after the control reports its values were saved.
    ''' </summary>
    Private Sub ControlloProprietàPostazione350_ValoriSalvati()
        SwValoriModificati_internal = False
    End Sub
End Class

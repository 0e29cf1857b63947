''' <summary>
''' A modal dialog that shows one postazione taken from a tree node, for editing it or, when the
''' node carries no postazione SID, for creating one. ShowDialogConDati copies the node's SID path
''' into fields, has the embedded ControlloProprietàPostazione350 load the record, sets the title
''' and buttons, then blocks in ShowDialog. The command buttons hand that shared server, database
''' and SID state to the embedded control, to ModuliComuni or to the tree control. The control's
''' ValoriModificati and ValoriSalvati events keep a dirty flag that FormClosing checks, and OK
''' returns True only after the control saves successfully.
''' </summary>
Public Class FormProprietàPostazione350
    ''' <summary>
    ''' Becomes True only in ButtonOK_Click after a successful save, so closing the dialog any other
    ''' way makes ShowDialogConDati return False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    ''' <summary>
    ''' Set when the embedded control raises ValoriModificati and cleared on ValoriSalvati, on OK
    ''' and just before the dialog opens; while True, FormClosing asks before discarding changes.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    Private ControlloAlbero_internal As Asset
    Private NodoSelezionato_internal As TreeNode
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private ConfigurazioneLanleRix_internal As New StoredProcedures.ConfigurazioneLanleRix
    Private LogiXSP_internal As StoredProcedures.SP
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' These three initial values are captured only when an existing postazione is opened; on
    ''' creation they keep their defaults.
    ''' </summary>
    Private SIDPostazioneIniziale_internal As Guid
    Private DescrizionePostazioneIniziale_internal As String = ""
    Private SIDTipoPostazioneIniziale_internal As Guid
    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    Private SIDPostazione_internal As Guid
    ''' <summary>
    ''' Set by ShowDialogConDati after it writes the title, because ShowDialog raises Load, whose
    ''' GlobalizzaControlli call would otherwise overwrite that title with the generic one.
    ''' </summary>
    Private SwTitoloImpostato_internal As Boolean = False

    ''' <summary>
    ''' Only the first call stores the connection settings and builds the helper objects; later
    ''' calls with other values are ignored because of the flag.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Requires a non-null node whose Tag exposes the SID properties through late binding. The
    ''' node's Tag must also exist, or the reads below fail at run time. The ByRef arguments are
    ''' only stored, never reassigned.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String,
                            ByVal NomeDataBase As String,
                            ByVal ConnectionTimeOut As Short,
                            ByRef ControlloAlbero As Asset,
                            ByRef NodoSelezionato As TreeNode) As Boolean
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ControlloAlbero_internal = ControlloAlbero
        NodoSelezionato_internal = NodoSelezionato

        SIDOrganizzazione_internal = NodoSelezionato_internal.Tag.SIDOrganizzazione
        SIDArea_internal = NodoSelezionato_internal.Tag.SIDArea
        SIDSito_internal = NodoSelezionato_internal.Tag.SIDSito
        SIDBuilding_internal = NodoSelezionato_internal.Tag.SIDBuilding
        SIDPiano_internal = NodoSelezionato_internal.Tag.SIDPiano
        SIDRoom_internal = NodoSelezionato_internal.Tag.SIDRoom
        SIDPostazione_internal = NodoSelezionato_internal.Tag.SIDPostazione

        ' The record must be loaded before DescrizionePostazione and SIDTipoPostazione are read
        ' below.
        ControlloProprietàPostazione350.CaricaDati(NomeServer_internal,
                            NomeDataBase_internal,
                            ConnectionTimeOut_internal,
                            SIDOrganizzazione_internal,
                            SIDArea_internal,
                            SIDSito_internal,
                            SIDBuilding_internal,
                            SIDPiano_internal,
                            SIDRoom_internal,
                            SIDPostazione_internal)

        ' A null postazione SID means a new record. Saving to XML, sending, printing, the change
        ' log and locating in the tree all work on an existing SID, so those buttons are disabled.
        If SIDPostazione_internal = FunzioniRentador.GUID_NULLO Then
            Me.Text = My.Resources.Creazione_nuova_postazione
            ButtonSalva.Enabled = False
            ButtonInviaA.Enabled = False
            ButtonStampa.Enabled = False
            ButtonLogModifiche.Enabled = False
            ButtonTrova.Enabled = False
        Else
            SIDPostazioneIniziale_internal = SIDPostazione_internal
            DescrizionePostazioneIniziale_internal = ControlloProprietàPostazione350.DescrizionePostazione
            SIDTipoPostazioneIniziale_internal = ControlloProprietàPostazione350.SIDTipoPostazione
            Me.Text = My.Resources.Proprietà_postazione & " " & ControlloProprietàPostazione350.DescrizionePostazione
        End If

        ' Reset right before showing so the dialog always opens with no pending changes.
        SwValoriModificati_internal = False
        SwTitoloImpostato_internal = True
        ' Blocks until the form closes, so the return value reflects what happened in the dialog.
        ShowDialog()
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Also runs when Annulla or OK call Close; OK clears the dirty flag first, so a successful
    ''' save closes without a prompt.
    ''' </summary>
    Private Sub FormProprietàPostazione350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire _
                , MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub FormProprietàPostazione350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        ' Tab order runs in sequence: the embedded control 0, Help 1, Salva 2, InviaA 3, Stampa 4,
        ' LogModifiche 5, Trova 6, OK 7, Annulla 8.
        Dim IndiceLayOut As Integer = 0
        ControlloProprietàPostazione350.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1
        ButtonHelp.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1

        ButtonSalva.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1
        ButtonInviaA.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1
        ButtonStampa.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1
        ButtonLogModifiche.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1
        ButtonTrova.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1

        ButtonOK.TabIndex = IndiceLayOut
        IndiceLayOut = IndiceLayOut + 1
        ButtonAnnulla.TabIndex = IndiceLayOut
    End Sub

    ''' <summary>
    ''' Shown fires once the form is visible, so the control can take focus at that point.
    ''' </summary>
    Private Sub FormSchedaPostazione350_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ControlloProprietàPostazione350.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Fills in the localized texts; the title is left alone when ShowDialogConDati has already set
    ''' it.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        If Not SwTitoloImpostato_internal Then
            Me.Text = My.Resources.Proprietà_postazione
        End If
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim frmHelp35 As New StoredProcedures.Help35
        ModuliComuni_internal.ShowHelp(Me, frmHelp35.HelpFile, HelpNavigator.Topic, frmHelp35.TPAssetSchedePostazioneProprietà)
    End Sub

    Private Sub ButtonSalva_Click(sender As Object, e As EventArgs) Handles ButtonSalva.Click
        ' Uses the connection and organization and postazione SIDs captured when the dialog
        ' opened.
        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal,
                                         NomeDataBase_internal,
                                         SIDOrganizzazione_internal,
                                         SIDPostazione_internal)
    End Sub

    Private Sub ButtonInviaA_Click(sender As Object, e As EventArgs) Handles ButtonInviaA.Click
        Dim oOL As Object
        Dim oMSG As Object
        Dim cFileAll As String = ""

        ' When the process runs with administrative rights, Outlook is not started and the handler
        ' stops after a warning.
        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        Else

            ' The XML file is written first so its path can be attached to the message.
            cFileAll = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(
                                  NomeServer_internal,
                                  NomeDataBase_internal,
                                  SIDOrganizzazione_internal,
                                  SIDPostazione_internal,
                                  ControlloProprietàPostazione350.DescrizionePostazione)

            Try
                ' Outlook is driven through late-bound COM, so member names are resolved only at
                ' run time and any failure ends in the Catch below.
                oOL = CreateObject("Outlook.application")
                Dim iVersione As Short = Val(oOL.GetNameSpace("MAPI").Application.Version)
                oMSG = oOL.createitem(0)

                oMSG.Subject = My.Resources.Invio_postazione & ": " & ControlloProprietàPostazione350.DescrizionePostazione

                oMSG.Attachments.Add(cFileAll, 1)
                ' Display opens the message for the user to finish and send; nothing is sent
                ' automatically.
                oMSG.Display

            Catch ex As Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    Private Sub ButtonStampa_Click(sender As Object, e As EventArgs) Handles ButtonStampa.Click
        ControlloProprietàPostazione350.StampaSchedaPostazione()
    End Sub

    Private Sub ButtonLogModifiche_Click(sender As Object, e As EventArgs) Handles ButtonLogModifiche.Click
        Cursor = Cursors.WaitCursor
        ControlloProprietàPostazione350.MostraElencoModifiche()
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonTrova_Click(sender As Object, e As EventArgs) Handles ButtonTrova.Click
        Dim NodoTreeView As TreeNode
        Dim SwTrovato As Boolean = False

        ' Reading the first root node throws when the tree is empty, which is turned into Nothing
        ' to signal that there is no connection.
        Try
            NodoTreeView = ControlloAlbero_internal.Albero.Nodes(0)
        Catch ex As Exception
            NodoTreeView = Nothing
        End Try

        ControlloAlbero_internal.Focus()
        If NodoTreeView Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_è_stata_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Each root node stands for a connection; server and database names are compared
        ' case-insensitively, so "SRV1" and "srv1" match. The loop does not stop early, and one
        ' match is enough to set the flag.
        For Each NodoTreeView In ControlloAlbero_internal.Albero.Nodes
            If UCase(NodoTreeView.Tag.NomeServer) = UCase(NomeServer_internal) And
              UCase(NodoTreeView.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                SwTrovato = True
            End If
        Next

        If SwTrovato Then
            ' Passes the full SID path from organization down to postazione so the tree control
            ' can locate the record.
            ControlloAlbero_internal.MostraPostazione(NomeServer_internal,
                                       NomeDataBase_internal,
                                       SIDOrganizzazione_internal,
                                       SIDArea_internal,
                                       SIDSito_internal,
                                       SIDBuilding_internal,
                                       SIDPiano_internal,
                                       SIDRoom_internal,
                                       SIDPostazione_internal)
        Else
            MsgBox(My.Resources.Non_è_stata_trovata_nessuna_connessione_a & " [" & NomeServer_internal & "]\[" & NomeDataBase_internal & "] " & My.Resources.Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ' Goes through FormClosing, which prompts when there are unsaved changes.
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' When the create-or-modify call fails, the dialog stays open. On success the dirty flag
        ' is cleared before Close so no prompt appears, and the original tree node is refreshed.
        If ControlloProprietàPostazione350.SPPostazioneCreaOModifica Then
            SwValoriModificati_internal = False
            ControlloAlbero_internal.AggiornaNodo(NodoSelezionato_internal)
            ValoreRitorno_internal = True
            Me.Close()
        End If
    End Sub

    Private Sub OggettoProprietàPostazione350_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub ControlloProprietàPostazione350_Load(sender As Object, e As EventArgs) Handles ControlloProprietàPostazione350.Load
    End Sub

    ''' <summary>
    ''' Raised by the embedded control on each edit and feeds the FormClosing check.
    ''' </summary>
    Private Sub ControlloProprietàPostazione350_ValoriModificati() Handles ControlloProprietàPostazione350.ValoriModificati
        SwValoriModificati_internal = True
    End Sub
    ''' <summary>
    ''' Raised by the embedded control after it saves, so the dialog can close without a prompt.
    ''' </summary>
    Private Sub ControlloProprietàPostazione350_ValoriSalvati() Handles ControlloProprietàPostazione350.ValoriSalvati
        SwValoriModificati_internal = False
    End Sub


End Class

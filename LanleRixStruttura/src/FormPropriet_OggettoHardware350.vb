' Shows the properties of one hardware object, picked in an asset tree, as a modal dialog that
' returns whether the user confirmed a save. ShowDialogConDati sets up the connection state once,
' copies the eight Guid identifiers from the selected node's Tag, loads them into the embedded
' property control and blocks until the form closes. The embedded control raises ValoriModificati
' and ValoriSalvati, which set and clear a dirty flag; FormClosing reads that flag to ask before
' discarding edits. The toolbar buttons export the object to XML, attach that export to a new mail
' item, print, or list changes; OK commits through the control and refreshes the tree node.
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Public Class FormProprietàOggettoHardware350

    ''' <summary>
    ''' Result of ShowDialogConDati; only ButtonOK sets it to True, after a successful save, so
    ''' closing by Annulla or the window's close box returns False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False                    '20150512
    ''' <summary>
    ''' Dirty flag: ValoriModificati sets it, ValoriSalvati clears it, and each ShowDialogConDati
    ''' call resets it after loading; FormClosing reads it.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False          '20100223
    Private ControlloAlbero_internal As Asset                           '20100223
    Private NodoSelezionato_internal As TreeNode                        '20100223
    ''' <summary>
    ''' Guard for InizializzaControllo, so the connection settings and helper objects are created
    ''' only once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False    '20100223
    Private NomeServer_internal As String                               '20100223
    Private NomeDataBase_internal As String                             '20100223
    Private ConnectionTimeOut_internal As Int16                         '20100223
    Private VersioneDataBase_internal As Version                        '20100307
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix 'SP Function in costruzione in ConfigurazioneLanleRix (comuni)
    Private LogiXSP_internal As SP                                      '20110525
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni    '20130625

    ''' <summary>
    ''' The eight Guid fields locate the hardware in its hierarchy, from organization down to
    ''' workstation and the hardware itself; ShowDialogConDati fills them from the node Tag and
    ''' every button handler reuses them.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid                          '20100820
    Private SIDArea_internal As Guid                                    '20100820
    Private SIDSito_internal As Guid                                    '20100820
    Private SIDBuilding_internal As Guid                                '20100820
    Private SIDPiano_internal As Guid                                   '20100820
    Private SIDRoom_internal As Guid                                    '20100820
    Private SIDPostazione_internal As Guid                              '20100820
    Private SIDHardware_internal As Guid

    '20140506
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                        ByVal ConnectionTimeOut As Int16)
        ' Only the first call stores anything; if the same instance is called again with another
        ' server, the first server, database and timeout stay in use.
        If SwControlloInizializzato_internal = False Then           '20140506
            SwControlloInizializzato_internal = True                '20140506
            NomeServer_internal = NomeServer                        '20140506
            NomeDataBase_internal = NomeDatabase                    '20140506
            ConnectionTimeOut_internal = ConnectionTimeOut          '20140506
            LogiXSP_internal = New SP(ConnectionTimeOut)            '20140506
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)     '20140506
            ' The database version is queried during initialization, before the dialog appears, so
            ' the caller waits for this round trip.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)       '20140506
        End If
    End Sub

    ''' <summary>
    ''' The ByRef tree and node are only read and stored, never reassigned, so the caller's
    ''' variables are unchanged on return.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Int16, _
                                    ByRef ControlloAlbero As Asset, _
                                    ByRef NodoSelezionato As TreeNode) As Boolean

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)   '20140506
        ControlloAlbero_internal = ControlloAlbero              '20140506
        NodoSelezionato_internal = NodoSelezionato              '20140506

        ' Tag is used late-bound: it must expose all eight SID members with values convertible to
        ' Guid, or a runtime exception is raised here before any data is loaded.
        SIDOrganizzazione_internal = CType(NodoSelezionato_internal.Tag.SIDOrganizzazione, Guid)
        SIDArea_internal = CType(NodoSelezionato_internal.Tag.SIDArea, Guid)
        SIDSito_internal = CType(NodoSelezionato_internal.Tag.SIDSito, Guid)
        SIDBuilding_internal = CType(NodoSelezionato_internal.Tag.SIDBuilding, Guid)
        SIDPiano_internal = CType(NodoSelezionato_internal.Tag.SIDPiano, Guid)
        SIDRoom_internal = CType(NodoSelezionato_internal.Tag.SIDRoom, Guid)
        SIDPostazione_internal = CType(NodoSelezionato_internal.Tag.SIDPostazione, Guid)
        SIDHardware_internal = CType(NodoSelezionato_internal.Tag.SIDHardware, Guid)

        ' The stored connection values are passed rather than the arguments, which matters only
        ' when initialization was already done by an earlier call.
        ControlloProprietàOggettoHardware350.CaricaDati(NomeServer_internal, _
                                                        NomeDataBase_internal, _
                                                        ConnectionTimeOut_internal, _
                                                        SIDOrganizzazione_internal, _
                                                        SIDArea_internal, _
                                                        SIDSito_internal, _
                                                        SIDBuilding_internal, _
                                                        SIDPiano_internal, _
                                                        SIDRoom_internal, _
                                                        SIDPostazione_internal, _
                                                        SIDHardware_internal)
        ' The title comes from the control's extended description and is refreshed again on each
        ' ValoriModificati.
        Me.Text = ControlloProprietàOggettoHardware350.DescrizioneOggettoHardwareEstesa
        ' Cleared after loading, so any ValoriModificati raised while the data is loaded does not
        ' count as a user edit.
        SwValoriModificati_internal = False
        ' ShowDialog blocks until the form closes, so the flag read next already holds what
        ' ButtonOK set, if anything.
        Me.ShowDialog()                                                 '20150512
        Return ValoreRitorno_internal                                   '20150512
    End Function

    ''' <summary>
    ''' Runs on every close path (Annulla, OK, close box); the Yes/No question appears only when the
    ''' dirty flag is set, and No cancels the close.
    ''' </summary>
    Private Sub FormProprietàOggettoHardware350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal = True Then  '20160316
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                    My.Resources.Attenzione) = MsgBoxResult.Yes Then            '20160316
                e.Cancel = False 'With MsgBoxResult
            Else    '20160324
                e.Cancel = True 'With MsgBoxResult
            End If  '20160324
        Else        '20160324
            e.Cancel = False 'Without MsgBoxResult '20160324
        End If      '20160324
    End Sub

    Private Sub FormProprietàOggettoHardware350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The embedded control gets tab index 0 and the buttons follow 1 to 7, from Help through
        ' Annulla.
        Dim TabIndex As Integer = 0
        ' Sets the OK and Annulla captions from resources before the tab order is arranged.
        Me.GlobalizzaControlli()

        '//////////////////////////////////////////////////
        'sistemo l'ordine di tabulazione dei controlli
        '//////////////////////////////////////////////////
        ControlloProprietàOggettoHardware350.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonHelp.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonSalva.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonAllegaEInvia.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonStampa.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonLogModifiche.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonOK.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonAnnulla.TabIndex = TabIndex
    End Sub

    Private Sub FormProprietàOggettoHardware350_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Focus is set in Shown rather than Load because the form is only visible once Shown
        ' fires.
        ControlloProprietàOggettoHardware350.SetFocusIniziale()
    End Sub

    Sub GlobalizzaControlli()
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim SPHelp35 As New LanleRix.StoredProcedures.Help35
        Dim SST As New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the topic given by the Help35 properties.
        SST.ShowHelp(Me, SPHelp35.HelpFile, HelpNavigator.Topic, SPHelp35.TPAssetSchedePostazioneProprietà)
    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim SST As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        ' Only the stored server, database, organization and hardware ids are passed, not the
        ' values being edited in the control, and the dirty flag is left untouched.
        SST.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal)

    End Sub

    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click
        Dim Outlook As Object                           '20130506
        Dim ApriPosta As Object                         '20130506
        Dim NomeFile As String = ""                     '20130506
        Dim NomeSchedaOggettoHardware As String = ""    '20130506

        '//////////////////////////////////////////////////////////////////////
        ' Devo inviare un file per posta elettronica quindi:
        ' Se l'utente e' amministratore e sta utilizzando le credenziali 
        ' impersonali allora l'apertura di Outlook potrebbe causare 
        ' problemi quindi non devo permetterla
        '//////////////////////////////////////////////////////////////////////
        If ModuliComuni_internal.IsAdministrator() = True Then  '20130625   '20120628
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)   '20130118
            Exit Sub                                                                                            '20120628
        End If                                                                  '20120628

        ' Returns the exported file's path, used as the attachment; NomeSchedaOggettoHardware
        ' starts empty and ends up in the subject, so the subject ends in just ": " unless this
        ' call fills it.
        NomeFile = ModuliComuni_internal.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware_internal, NomeSchedaOggettoHardware)  '20130625

        '********************************************
        ' Assegnazioni
        ' In Outlook e' possibile creare degli oggetti 
        ' in LanleRix valorizzeremo la variabile Outlook
        ' chiamando nella funzione CreateObject l'oggetto
        ' Outlook.application
        '********************************************
        Try                                                                         '20130319
            ' Late-bound COM creation; if the Outlook.application object cannot be created, the
            ' exception goes to the handler below and no item is opened.
            Outlook = CreateObject("Outlook.application", "")                       '20130319

            Dim OutlookVersion As Int16
            OutlookVersion = Val(Outlook.GetNameSpace("MAPI").Application.Version)  '20091201

            ApriPosta = Outlook.createitem(0)

            ApriPosta.Subject = My.Resources.Invio_oggetto_hardware & ": " & NomeSchedaOggettoHardware
            ApriPosta.Attachments.Add(NomeFile, 1)                                  '20120612
            ' Display only shows the new item; the user decides whether to send it.
            ApriPosta.Display()

        Catch ex As Exception                                                   '20130319
            ' Any failure in creating the COM object or building the item is reported with the
            ' exception's own message.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End Try                                                                 '20130319
    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click
        ' Printing is done entirely by the embedded control.
        ControlloProprietàOggettoHardware350.StampaSchedaOggettoHardware()

    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        ' The busy cursor covers the time the control takes to gather and show the change list.
        Me.Cursor = Cursors.WaitCursor
        ControlloProprietàOggettoHardware350.MostraElencoModifiche()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks that the tree has at least one root node, then looks for a root whose Tag matches the
    ''' stored server and database, and only then asks the tree to show the workstation.
    ''' </summary>
    Private Sub ButtonTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim SwTrovato As Boolean = False
        Dim Nodo As TreeNode                                        '20120710
        'Recupero il nodo dell'albero
        Try
            ' Nodes(0) throws when the tree is empty; the catch turns that into Nothing, which the
            ' check below reports.
            Nodo = ControlloAlbero_internal.Albero.Nodes(0)     '20120710
        Catch ex As Exception
            Nodo = Nothing                                      '20120710
        End Try
        'Se l'albero ha nodi al suo interno
        'posso passare il fuoco al controllo e utilizzare la funzione SelectedNode
        ControlloAlbero_internal.Focus()                                '20120710
        If Nodo Is Nothing Then                                       '20120730
            MsgBox(My.Resources.Nessuna_connessione_è_stata_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)     '20100422
            Exit Sub    '20120710
        End If
        'recupero tutti i nodi dell'albero degli oggetti
        'e controllo se corrispondono con quelli della connessione passata
        For Each Nodo In ControlloAlbero_internal.Albero.Nodes
            If UCase(Nodo.Tag.NomeServer) = UCase(NomeServer_internal) And _
               UCase(Nodo.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then                              '20120710
                SwTrovato = True
            End If
        Next
        If SwTrovato Then
            ' The ids passed stop at the workstation level; the hardware id is not passed.
            ControlloAlbero_internal.MostraPostazione(NomeServer_internal, _
                                                    NomeDataBase_internal, _
                                                    SIDOrganizzazione_internal, _
                                                    SIDArea_internal, _
                                                    SIDSito_internal, _
                                                    SIDBuilding_internal, _
                                                    SIDPiano_internal, _
                                                    SIDRoom_internal, _
                                                    SIDPostazione_internal)
        Else
            MsgBox(My.Resources.Non_è_stata_trovata_nessuna_connessione_a & " [" & NomeServer_internal & "]\[" & NomeDataBase_internal & "] " & My.Resources.Impossibile_completare_l_operazione, _
                   MsgBoxStyle.Critical, My.Resources.Attenzione)                                           '20100422
        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Close raises FormClosing, which may ask about unsaved edits; the return value stays
        ' False.
        Me.Close()

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Save and validation happen in the control; on failure the form stays open with edits
        ' intact.
        If ControlloProprietàOggettoHardware350.SPHardwareCreaOModifica Then '20100406
            ' Refreshes the tree node that was selected when the dialog was opened, so the tree
            ' reflects the saved values.
            ControlloAlbero_internal.AggiornaNodo(NodoSelezionato_internal)     '20150512
            ValoreRitorno_internal = True   '20150512
            Me.Close()                  '20150512
        End If
    End Sub

    Private Sub ControlloProprietàOggettoHardware350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloProprietàOggettoHardware350.Load

    End Sub

    ''' <summary>
    ''' Raised by the control on each edit; the title is refreshed because the description can
    ''' change with the edited values.
    ''' </summary>
    Private Sub ControlloProprietàOggettoHardware350_ValoriModificati() Handles ControlloProprietàOggettoHardware350.ValoriModificati
        SwValoriModificati_internal = True
        Me.Text = ControlloProprietàOggettoHardware350.DescrizioneOggettoHardwareEstesa
    End Sub

    ''' <summary>
    ''' A save done inside the control clears the flag, so closing afterwards does not prompt.
    ''' </summary>
    Private Sub OggettoProprietàOggettoHardware350_ValoriSalvati() Handles ControlloProprietàOggettoHardware350.ValoriSalvati
        SwValoriModificati_internal = False
    End Sub

End Class

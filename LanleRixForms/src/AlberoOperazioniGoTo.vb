' Maintains a two-level TreeView of an operation's exits. Each root node stands for a solution
' identified by three GUIDs, and its children are GoTo links to other operations identified by an
' integer code. CaricaDati must run first: it stores the parent control that later calls read, and
' it creates the root for exits run with no condition, whose three GUIDs are all GUID_NULLO.
' AggiungiOperazioneGoTo adds links after duplicate checks and creates solution roots when needed.
' The removal, renumbering and renaming methods walk the same two levels and keep each link's text
' in the form "code - description", while right-click deletion only raises an event carrying the
' link's data.
Imports LanleRix.StoredProcedures
''' <summary>
''' Controllo che gestisce l'albero delle uscite di un'operazione
''' </summary>
Public Class AlberoOperazioniGoTo

    ''' <summary>
    ''' Parent control set by CaricaDati; it supplies the connection timeout, server, database,
    ''' organisation and current operation code, so methods that use it fail with a null reference
    ''' if CaricaDati has not been called.
    ''' </summary>
    Private ControlloPadre_internal As ListaOperazioniControlloContenuto_virtual

    Private Icone_internal As New IconeHardware.Icone
    ''' <summary>
    ''' Root holding the unconditional exits; AggiungiOperazioneGoTo uses it directly whenever all
    ''' three GUIDs passed in are GUID_NULLO.
    ''' </summary>
    Private NodoEseguiSempre_internal As TreeNode

    Private Sub AlberoOperazioniUscite_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the context menu item's caption from the resources; it is called on Load.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        CTMenuStripOperazioniGoToElimina.Text = My.Resources.Rimuovi_operazione
    End Sub


    ''' <summary>
    ''' Repeated calls replace the parent control and image list, but the unconditional root is
    ''' created only while the tree is empty, so a later DescrizioneUscitaEseguiSempre is ignored
    ''' once nodes exist.
    ''' </summary>
    Public Sub CaricaDati(ByRef ControlloPadre As ListaOperazioniControlloContenuto_virtual, ByVal DescrizioneUscitaEseguiSempre As String)
        ControlloPadre_internal = ControlloPadre

        Albero.ImageList = Icone_internal.ImageListDinamica

        If Albero.Nodes.Count = 0 Then
            'Creo il nodo relativo all'uscita da eseguire sempre
            NodoEseguiSempre_internal = Albero.Nodes.Add(DescrizioneUscitaEseguiSempre)
            ' Every node carries a TipoNodo in Tag, and the other methods read
            ' Tag.SIDTipoSoluzione1-3, CodiceOperazioneGoTo and TipoNodo late-bound without
            ' checking, so any node added to this tree needs such a tag.
            NodoEseguiSempre_internal.Tag = New TipoNodo(TipoNodoAlberoStruttura.Soluzioni)
            NodoEseguiSempre_internal.Tag.SIDTipoSoluzione1 = GUID_NULLO
            NodoEseguiSempre_internal.Tag.SIDTipoSoluzione2 = GUID_NULLO
            NodoEseguiSempre_internal.Tag.SIDTipoSoluzione3 = GUID_NULLO
            NodoEseguiSempre_internal.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            NodoEseguiSempre_internal.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when a new link node was created; every rejection shows a message box
    ''' first and returns False.
    ''' </summary>
    Public Function AggiungiOperazioneGoTo(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer, ByVal DescrizioneOperazioneGoTo As String) As Boolean
        Dim AggiuntaEffettuata As Boolean = False
        Dim NodoToAdd As TreeNode
        Dim NodoTipoSoluzione3 As TreeNode
        Dim TrovatoTipoSoluzione3 As Boolean = False
        Dim CondizioneGiaPresente As Boolean = False
        ' Built before any check, so ControlloPadre_internal must already be set; it is used only
        ' when a missing solution root has to be described.
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ControlloPadre_internal.ConnectionTimeOut)

        'Se la soluzione è zero in tutti i suoi componenti, devo verificare se l'uscita
        'non sia già presente fra quelle da eseguire sempre
        If SIDTipoSoluzione1 = GUID_NULLO And SIDTipoSoluzione2 = GUID_NULLO And SIDTipoSoluzione3 = GUID_NULLO Then
            ' Unconditional case: an existing link with the same code anywhere in the tree rejects
            ' the insertion, and the message tells whether the clash is with another unconditional
            ' exit or a conditional one.
            For Each SelectedNode As TreeNode In Albero.Nodes
                For Each NodoOperazione As TreeNode In SelectedNode.Nodes
                    If NodoOperazione.Tag.CodiceOperazioneGoTo = CodiceOperazioneGoTo Then
                        CondizioneGiaPresente = True
                        If NodoOperazione.Tag.SIDTipoSoluzione1 = GUID_NULLO And NodoOperazione.Tag.SIDTipoSoluzione2 = GUID_NULLO And NodoOperazione.Tag.SIDTipoSoluzione3 = GUID_NULLO Then
                            MsgBox(My.Resources.L_operazione_selezionata_è_già_presente_nella_lista_delle_operazioni_da_eseguire_senza_condizioni_al_termine_dell_operazione_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Else
                            MsgBox(My.Resources.L_operazione_selezionata_è_già_presente_in_almeno_una_esecuzione_condizionale_dell_operazione_corrente_e_non_può_quindi_essere_inserita_anche_nella_lista_delle_operazioni_da_eseguire_senza_condizioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                        ' Leaves only the inner loop; the flag test below stops the outer one.
                        Exit For
                    End If
                Next

                If CondizioneGiaPresente Then
                    Exit For
                End If
            Next
        Else
            'Altrimenti controllo se il GoTo da inserire è già presente fra
            'quelli da eseguire anche a soluzione corrente non verificata
            For Each NodoOperazione As TreeNode In NodoEseguiSempre_internal.Nodes
                ' Conditional case: only the unconditional root is searched, so the same code may
                ' appear under several different solution roots.
                If NodoOperazione.Tag.CodiceOperazioneGoTo = CodiceOperazioneGoTo Then
                    MsgBox(My.Resources.L_operazione_selezionata_è_già_presente_nella_lista_delle_operazioni_da_eseguire_senza_condizioni_al_termine_dell_operazione_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    CondizioneGiaPresente = True
                    Exit For
                End If
            Next
        End If

        'Se non è già presente sia da eseguire a soluzione corrente non verificata
        If Not CondizioneGiaPresente Then

            ' Unconditional links always go under NodoEseguiSempre_internal, so no root is ever
            ' created for an all-null triple.
            If SIDTipoSoluzione1 = GUID_NULLO And SIDTipoSoluzione2 = GUID_NULLO And SIDTipoSoluzione3 = GUID_NULLO Then
                TrovatoTipoSoluzione3 = True
                NodoTipoSoluzione3 = NodoEseguiSempre_internal
            Else
                ' Roots are matched on all three GUIDs; for example, (A,B,C) does not match a root
                ' tagged (A,B,D).
                For Each NodoSoluzione3 As TreeNode In Albero.Nodes
                    If NodoSoluzione3.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1 And _
                        NodoSoluzione3.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2 And _
                        NodoSoluzione3.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3 Then

                        TrovatoTipoSoluzione3 = True

                        NodoTipoSoluzione3 = NodoSoluzione3

                        Exit For
                    End If
                Next
            End If

            ' A missing root is appended at the end of Albero.Nodes, and its text is the
            ' description read from the database for the triple.
            If Not TrovatoTipoSoluzione3 Then
                'Creo i nodi dei livelli di soluzione mancanti
                NodoTipoSoluzione3 = Albero.Nodes.Add(ModuliComuni.LeggiDescrizioneTipoSoluzione(ControlloPadre_internal.NomeServer, _
                                                                                                   ControlloPadre_internal.NomeDatabase, _
                                                                                                   ControlloPadre_internal.SIDOrganizzazione, _
                                                                                                   SIDTipoSoluzione1, _
                                                                                                   SIDTipoSoluzione2, _
                                                                                                   SIDTipoSoluzione3))
                NodoTipoSoluzione3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Soluzioni)
                NodoTipoSoluzione3.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                NodoTipoSoluzione3.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                NodoTipoSoluzione3.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3
                NodoTipoSoluzione3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                NodoTipoSoluzione3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            End If

            'Controllo se il GoTo sia già presente fra quelli della soluzione
            If Not NodoTipoSoluzione3.FirstNode Is Nothing Then
                ' A child is a duplicate if it has the same code and either the same triple as the
                ' request or an all-null triple.
                For Each NodoFiglioLivello3 As TreeNode In NodoTipoSoluzione3.Nodes

                    If NodoFiglioLivello3.Tag.TipoNodo = TipoNodoAlberoStruttura.GoTo Then
                        If (NodoFiglioLivello3.Tag.SIDTipoSoluzione1 = GUID_NULLO And NodoFiglioLivello3.Tag.SIDTipoSoluzione2 = GUID_NULLO And _
                            NodoFiglioLivello3.Tag.SIDTipoSoluzione3 = GUID_NULLO And (NodoFiglioLivello3.Tag.CodiceOperazioneGoTo = CodiceOperazioneGoTo)) Or _
                               (NodoFiglioLivello3.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1 And _
                                NodoFiglioLivello3.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2 And _
                                NodoFiglioLivello3.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3 And (NodoFiglioLivello3.Tag.CodiceOperazioneGoTo = CodiceOperazioneGoTo)) Then

                            MsgBox(My.Resources.L_operazione_è_già_presente_nell_elenco, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            CondizioneGiaPresente = True
                            Exit For
                        End If
                    End If
                Next
            End If

        End If

        'Se sono arrivato a questa condizione vuol dire che il GoTo non è ancora stato definito
        'e che per questo motivo e' necessario creare il nodo dedicato
        If CondizioneGiaPresente Then
            AggiuntaEffettuata = False
        Else
            AggiuntaEffettuata = True

            ' NodoTipoSoluzione3 is assigned on every path that reaches here without a duplicate.
            ' For code 12 and description "Taglio", the node text is "12 - Taglio", and the
            ' description is also kept in DescrizioneNodoBackup so later renumbering can rebuild
            ' the text.
            NodoToAdd = NodoTipoSoluzione3.Nodes.Add(CodiceOperazioneGoTo & " - " & DescrizioneOperazioneGoTo)
            NodoToAdd.Tag = New TipoNodo(TipoNodoAlberoStruttura.GoTo)
            NodoToAdd.Tag.DescrizioneNodoBackup = DescrizioneOperazioneGoTo
            NodoToAdd.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
            NodoToAdd.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
            NodoToAdd.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3
            NodoToAdd.Tag.CodiceOperazioneGoTo = CodiceOperazioneGoTo

            NodoToAdd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FRECCIA_DESTRA)
            NodoToAdd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FRECCIA_DESTRA)
        End If

        Return AggiuntaEffettuata
    End Function

    ''' <summary>
    ''' Metodo che gestisce la rimozione logica della soluzione che mi porta ad una determinata Operazione
    ''' </summary>
    Public Sub RimuoviCollegamentoOperazioneGoToSenzaRenumber(ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal CodiceOperazioneGoToDaRimuovere As Integer)
        ' Only one link is removed: the first child whose triple and code both match, searched
        ' root by root.
        Dim OperazioneDaEliminare As Boolean = False
        Dim NodoOperazioneDaRimuovere, NodoSolTipo3RestoVuoto As TreeNode
        Dim RimuoviRestoVuoto As Boolean = False

        'Controllo che non sia un'uscita da eseguire sempre
        For Each NodoSelezionato As TreeNode In Albero.Nodes
            'Cerco il TipoSoluzione3 che mi interessa
            For Each NodoTipoSoluzione3 As TreeNode In NodoSelezionato.Nodes
                'Quando lo trovo
                If NodoTipoSoluzione3.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1 And NodoTipoSoluzione3.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2 And NodoTipoSoluzione3.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3 And NodoTipoSoluzione3.Tag.CodiceOperazioneGoTo = CodiceOperazioneGoToDaRimuovere Then
                    NodoOperazioneDaRimuovere = NodoTipoSoluzione3
                    OperazioneDaEliminare = True
                    Exit For
                End If
            Next

            If OperazioneDaEliminare Then
                NodoOperazioneDaRimuovere.Remove()
                ' A root is dropped only when it is empty and each of its three GUIDs differs from
                ' GUID_NULLO, so the unconditional root stays even with no children.
                If NodoSelezionato.Nodes.Count = 0 And NodoSelezionato.Tag.SIDTipoSoluzione1 <> GUID_NULLO And NodoSelezionato.Tag.SIDTipoSoluzione2 <> GUID_NULLO And NodoSelezionato.Tag.SIDTipoSoluzione3 <> GUID_NULLO Then
                    NodoSolTipo3RestoVuoto = NodoSelezionato
                    RimuoviRestoVuoto = True
                End If
                ' Ends the scan after the first match; removing the emptied root is left until
                ' after the loop, so Albero.Nodes is not changed while it is being enumerated.
                Exit For
            End If
        Next

        If RimuoviRestoVuoto Then
            NodoSolTipo3RestoVuoto.Remove()
        End If
    End Sub

    ''' <summary>
    ''' Run when an operation is deleted: links to its code are removed, and links to higher codes
    ''' shift down by one to close the gap.
    ''' </summary>
    Public Sub RimuoviCollegamentiOperazioneEliminataConRenumber(ByVal CodiceOperazioneEliminata As Integer)
        Dim NodePadre As TreeNode
        Dim ElencoNodiDaEliminare As New List(Of TreeNode)

        'Controllo che non sia un'uscita da eseguire sempre
        For Each NodeT3 As TreeNode In Albero.Nodes
            'Cerco il TipoSoluzione3 che mi interessa
            For Each NodeGoTo As TreeNode In NodeT3.Nodes
                'Cerco l'uscita che mi interessa
                If NodeGoTo.Tag.CodiceOperazioneGoTo = CodiceOperazioneEliminata Then
                    ' Matches are only collected here, because removing nodes inside these For
                    ' Each loops would change the collections being enumerated.
                    ElencoNodiDaEliminare.Add(NodeGoTo)
                End If

                'Senza renumber, in questo caso non serve a niente ma lo 
                'tengo per completezza nel caso in cui la rimozione dei 
                'collegamenti senza renumber NON dovesse essere risolutiva
                If NodeGoTo.Tag.CodiceOperazioneGoTo > CodiceOperazioneEliminata Then
                    ' The equality test for a node runs before its decrement. When deleting 5, a
                    ' link to 6 becomes "5 - description" and is not collected, and a link to 7
                    ' becomes 6.
                    NodeGoTo.Tag.CodiceOperazioneGoTo = NodeGoTo.Tag.CodiceOperazioneGoTo - 1
                    NodeGoTo.Text = NodeGoTo.Tag.CodiceOperazioneGoTo & " - " & NodeGoTo.Tag.DescrizioneNodoBackup
                End If
            Next
        Next

        ' The parent is read before Remove, because a removed node no longer has a Parent.
        For Each NodoDaEliminare As TreeNode In ElencoNodiDaEliminare
            NodePadre = NodoDaEliminare.Parent

            NodoDaEliminare.Remove()

            ' Same emptiness rule as the single removal: the unconditional root is kept.
            If NodePadre.Nodes.Count = 0 AndAlso NodePadre.Tag.SIDTipoSoluzione1 <> GUID_NULLO And NodePadre.Tag.SIDTipoSoluzione2 <> GUID_NULLO And NodePadre.Tag.SIDTipoSoluzione3 <> GUID_NULLO Then
                NodePadre.Remove()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Modifica il codice operazione cui fa riferimento l'uscita
    ''' oggetto dalla modifica stesso
    ''' </summary>
    Public Sub ModificaCodiceOperazione(ByVal CodiceOperazione As Integer, ByVal NuovoCodiceOperazione As Integer)
        ' Every link with the old code, under any root, gets the new code, and its text is rebuilt
        ' from DescrizioneNodoBackup; root nodes themselves are never changed.
        Dim ElencoNodiFigliDaEliminare As New List(Of TreeNode)

        'Controllo che non sia un'uscita da eseguire sempre
        For Each NodeT3 As TreeNode In Albero.Nodes
            'Cerco il TipoSoluzione3 che mi interessa
            For Each NodeGoTo As TreeNode In NodeT3.Nodes
                'Cerco l'uscita che mi interessa
                If NodeGoTo.Tag.CodiceOperazioneGoTo = CodiceOperazione Then
                    NodeGoTo.Tag.CodiceOperazioneGoTo = NuovoCodiceOperazione
                    NodeGoTo.Text = NodeGoTo.Tag.CodiceOperazioneGoTo & " - " & NodeGoTo.Tag.DescrizioneNodoBackup
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The displayed text and the stored description change; the code in the node's Tag is not touched.
    ''' </summary>
    Public Sub EseguiRinominaOperazione(ByVal CodiceOperazione As Integer, ByVal NuovaDescrizioneOperazione As String)
        'Cerco il Node della'Operazione
        For Each NodeT3 As TreeNode In Albero.Nodes
            'Cerco il TipoSoluzione3 che mi interessa
            For Each NodeGoTo As TreeNode In NodeT3.Nodes
                'Cerco l'uscita che mi interessa
                If NodeGoTo.Tag.CodiceOperazioneGoTo = CodiceOperazione Then
                    ' Every link to CodiceOperazione under any root is renamed; the text uses the
                    ' code passed in, which equals the stored code because of the match.
                    NodeGoTo.Text = CodiceOperazione & " - " & NuovaDescrizioneOperazione
                    NodeGoTo.Tag.DescrizioneNodoBackup = NuovaDescrizioneOperazione
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Carries the current operation's code together with the selected link's triple and target
    ''' code, which are the same values RimuoviCollegamentoOperazioneGoToSenzaRenumber takes.
    ''' </summary>
    Public Event RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As Guid, ByVal SIDTipoSoluzione2OperazioneFrom As Guid, ByVal SIDTipoSoluzione3OperazioneFrom As Guid, ByVal CodiceOperazioneGoTo As Integer)
    ''' <summary>
    ''' A right-click first selects the node under the cursor, because the delete handler works on
    ''' Albero.SelectedNode rather than on the click position.
    ''' </summary>
    Private Sub Albero_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Albero.MouseDown
        Dim ClickedPosition As New Drawing.Point
        Dim NodoCliccato As New TreeNode
        Dim Tipo As TipoNodoAlberoStruttura

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ClickedPosition.X = e.X
            ClickedPosition.Y = e.Y

            'Seleziono l'oggetto cliccato se possibile
            NodoCliccato = Albero.GetNodeAt(ClickedPosition)
            If Not NodoCliccato Is Nothing Then
                Albero.Focus()
                Albero.SelectedNode = NodoCliccato
                ' Delete is enabled only on link nodes; solution roots can still show the menu,
                ' but with the item disabled.
                Tipo = NodoCliccato.Tag.TipoNodo

                'Setto lo stato dei suoi menu in base al tipo di elemento
                Select Case Tipo
                    Case TipoNodoAlberoStruttura.GoTo
                        CTMenuStripOperazioniGoToElimina.Enabled = True
                    Case Else
                        CTMenuStripOperazioniGoToElimina.Enabled = False
                End Select

                ' Shows the menu at the click coordinates, relative to the tree that raised
                ' MouseDown.
                ContextMenuStripOperazioniGoTo.Show(sender, ClickedPosition)
            End If
        End If
    End Sub

    Private Sub CTMenuStripOperazioniGoToElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMenuStripOperazioniGoToElimina.Click
        Dim NodoCliccato As New TreeNode
        Dim SoluzioneTipo1 As Guid = GUID_NULLO
        Dim SoluzioneTipo2 As Guid = GUID_NULLO
        Dim SoluzioneTipo3 As Guid = GUID_NULLO
        Dim TipoNodoCliccato As New TipoNodoAlberoStruttura
        Dim CodiceOperazioneGoTo As Integer = 0

        ' Relies on the selection made by the right-click in Albero_MouseDown.
        NodoCliccato = Albero.SelectedNode

        TipoNodoCliccato = NodoCliccato.Tag.TipoNodo

        ' Checked again even though the menu item is disabled for other node types; if the
        ' selected node is not a GoTo link, nothing happens.
        If TipoNodoCliccato = TipoNodoAlberoStruttura.GoTo Then
            CodiceOperazioneGoTo = NodoCliccato.Tag.CodiceOperazioneGoTo

            SoluzioneTipo1 = NodoCliccato.Tag.SIDTipoSoluzione1
            SoluzioneTipo2 = NodoCliccato.Tag.SIDTipoSoluzione2
            ' The tree is not changed here. Removal is left to whoever handles the event, and the
            ' event also passes the parent's CodiceOperazione as the operation the link starts
            ' from.
            SoluzioneTipo3 = NodoCliccato.Tag.SIDTipoSoluzione3

            'Se l'Operazione è di uscita a quella corrente non Verificata
            RaiseEvent RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ControlloPadre_internal.CodiceOperazione, SoluzioneTipo1, SoluzioneTipo2, SoluzioneTipo3, CodiceOperazioneGoTo)
        End If
    End Sub
End Class

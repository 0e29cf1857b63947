' Shows and edits the support groups authorized for a problem type in two tree views, and exposes
' the state of several option controls through read-only properties. Each tree node's Tag carries
' a node type and the SIDs of its level. The removal handler reads those SIDs and calls the
' stored-procedure wrapper for the current problem-type depth. On success it removes the node and
' any ancestors left empty. The assignment loader opens one SQL connection and runs three queries
' in turn: an all-groups marker row, the default type group, and then the other type groups. A
' single Errore flag stops the later steps once any step fails.
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoInterno350
Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' A node must be selected, because its Tag is read without a check; Tag members are reached by
    ''' late binding. The three Case groups map node types to three depths: type group 1, type group
    ''' 2 and support group. Each deeper level passes one more SID from the Tag and sends GUID_NULLO
    ''' for the rest. For example, a type-group-2 node sends SIDTipoGruppoSupporto1,
    ''' SIDTipoGruppoSupporto2 and GUID_NULLO. Node types not listed in any Case fall through
    ''' without any action.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Click
        Dim NodoCorrente As TreeNode = New TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        NodoCorrente = Me.TreeViewGruppiSupportoAutorizzatiApprovazione.SelectedNode
        TipoNodo = NodoCorrente.Tag.TipoNodo
        ' Each branch follows the same steps: read the SIDs, ask for confirmation, call the
        ' procedure, report the result, then prune the tree. Only the number of SIDs and the
        ' pruning depth differ.
        Select Case TipoNodo
            Case TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione, TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1, TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1, TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio
                ' At this level only the first type-group SID is sent; the type-group-2 and
                ' support-group arguments are passed as GUID_NULLO.
                SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' The procedure variant is chosen by how deep the problem type is set. An
                    ' empty SIDTipoProblema2 selects level 1. A set SIDTipoProblema2 with an empty
                    ' SIDTipoProblema3 selects level 2. Otherwise level 3 is used, and each deeper
                    ' variant takes one more problem SID.
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO)
                    Else
                        If SIDTipoProblema3_inherited = GUID_NULLO Then
                            LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO)
                        Else
                            LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO)
                        End If
                    End If
                    ' The wrapper reports failure through ErroreProcedura and DescrizioneErrore
                    ' after the call, not through an exception. On failure the tree is left
                    ' exactly as it was.
                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Exit Sub
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        ' At this level only the selected node goes away; its parent stays in the
                        ' tree even if it now has no children.
                        NodoCorrente.Remove()
                    End If
                End If
            Case TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTipoGruppoSupporto1_Autorizzato_Assegnazione, TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2, TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2, TipoNodoAlberoStruttura.TIPONODO_TIPOGRUPPOSUPPORTO2
                SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, GUID_NULLO)
                    Else
                        If SIDTipoProblema3_inherited = GUID_NULLO Then
                            LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, GUID_NULLO)
                        Else
                            LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, GUID_NULLO)
                        End If
                    End If
                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Exit Sub
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        ' A count of 1 means the selected node is its parent's only child.
                        ' Removing the parent also removes the node, so no empty branch is left.
                        ' With 3 children, only the node goes and 2 remain.
                        If NodoCorrente.Parent.Nodes.Count = 1 Then
                            'se ho rimosso l'ultimo elemento
                            NodoCorrente.Parent.Remove()
                        Else
                            NodoCorrente.Remove()
                        End If
                    End If
                End If
            ' At the support-group level all three SIDs from the Tag are sent.
            Case TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoGruppoSupporto_Autorizzato_Assegnazione, TipoNodoAlberoStruttura.GruppoSupportoTipoProblema, TipoNodoAlberoStruttura.GruppoSupporto, TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneTipoProblema 'gruppo supporto
                SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2
                SIDGruppoSupporto = NodoCorrente.Tag.SIDGruppoSupporto
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                    Else
                        If SIDTipoProblema3_inherited = GUID_NULLO Then
                            LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                        Else
                            LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoApprovazione(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                        End If
                    End If
                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Exit Sub
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        ' Pruning can climb two levels. If the node is an only child and its
                        ' parent is also an only child, the grandparent is removed. If only the
                        ' node is an only child, the parent is removed. Otherwise just the node is
                        ' removed.
                        If NodoCorrente.Parent.Nodes.Count = 1 Then
                            'se ho rimosso l'ultimo elemento
                            If NodoCorrente.Parent.Parent.Nodes.Count = 1 Then
                                NodoCorrente.Parent.Parent.Remove()
                            Else
                                NodoCorrente.Parent.Remove()
                            End If
                        Else
                            NodoCorrente.Remove()
                        End If
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Refreshes the approval tree. The selected node is removed and rebuilt by the _NodoRadice
    ''' loader that matches its level: root or level-1 nodes use the TipiProblema1 loader, the next
    ''' pair uses TipiProblema2, and the last pair uses TipiProblema3. Other node types do nothing.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Click
        Dim NodoCorrente As TreeNode = New TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        NodoCorrente = Me.TreeViewGruppiSupportoAutorizzatiApprovazione.SelectedNode
        TipoNodo = NodoCorrente.Tag.TipoNodo
        Select Case TipoNodo
            'Nodi di tipo problema
            Case TipoNodoAlberoStruttura.NodoRadice_NodoForm_GruppiSupportoAutorizzatiAssegnazione, TipoNodoAlberoStruttura.TipoProblema1
                NodoCorrente.Remove()
                CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazione_NodoRadice()
            Case TipoNodoAlberoStruttura.TipoProblema1_NodoForm_GruppiSupportoAutorizzatiAssegnazione, TipoNodoAlberoStruttura.ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio
                NodoCorrente.Remove()
                CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazione_NodoRadice()
            Case TipoNodoAlberoStruttura.TipoProblema2_NodoForm_GruppiSupportoAutorizzatiAssegnazione, TipoNodoAlberoStruttura.TipoProblema3
                NodoCorrente.Remove()
                CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazione_NodoRadice()
        End Select
    End Sub

#Region "Property"

    ''' <summary>
    ''' Each Sw property returns the control's Checked value only while the control is enabled. A
    ''' disabled checkbox reads False even when it is ticked, so a hidden option can't switch
    ''' anything on.
    ''' </summary>
    Public ReadOnly Property SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione() As Boolean
        Get
            Dim Ritorno As Boolean = False
            If Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Enabled = True Then
                Ritorno = Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Checked
            Else
                Ritorno = False
            End If
            Return Ritorno
        End Get
    End Property
    Public ReadOnly Property SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura() As Boolean
        Get
            Dim Ritorno As Boolean = False
            If Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Enabled = True Then
                Ritorno = Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Checked
            Else
                Ritorno = False
            End If
            Return Ritorno
        End Get
    End Property
    ''' <summary>
    ''' Same rule as the property above: a disabled checkbox yields False, an enabled one yields its
    ''' Checked state.
    ''' </summary>
    Public ReadOnly Property SwIlTicketRichiedeApprovazioneEsplicita() As Boolean
        Get
            Dim Ritorno As Boolean = False
            If Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Enabled = True Then
                Ritorno = Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Checked
            Else
                Ritorno = False
            End If
            Return Ritorno
        End Get
    End Property
    Public ReadOnly Property SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione() As Boolean
        Get
            Dim Ritorno As Boolean = False
            If Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Enabled = True Then
                Ritorno = Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Checked
            Else
                Ritorno = False
            End If
            Return Ritorno
        End Get
    End Property
    ''' <summary>
    ''' The non-short-circuit And evaluates both conditions. The result is True only when the radio
    ''' button is both enabled and checked; otherwise the default False is kept.
    ''' </summary>
    Public ReadOnly Property SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata() As Boolean
        Get
            Dim Ritorno As Boolean = False
            If Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Enabled = True And Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = True Then
                Ritorno = True
            End If
            Return Ritorno
        End Get
    End Property
    ''' <summary>
    ''' These three SID properties pass the selector's current selection through unchanged, with no
    ''' enabled or checked test. Whether the default group is in use is exposed separately by
    ''' SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1PredefinitoAperturaChiamata() As Guid
        Get
            Return Me.ControlloSelezioneGruppoSupportoPredefinito.SIDTipoGruppoSupporto1Selezionato
        End Get
    End Property
    Public ReadOnly Property SIDTipoGruppoSupporto2PredefinitoAperturaChiamata() As Guid
        Get
            Return Me.ControlloSelezioneGruppoSupportoPredefinito.SIDTipoGruppoSupporto2Selezionato
        End Get
    End Property
    Public ReadOnly Property SIDGruppoSupportoPredefinitoAperturaChiamata() As Guid
        Get
            Return Me.ControlloSelezioneGruppoSupportoPredefinito.SIDGruppoSupportoSelezionato
        End Get
    End Property

#End Region

#Region "Gruppi Supporto Autorizzati Assegnazione"

    ''' <summary>
    ''' Each call adds a new top-level node to the assignment tree and fills it. Calling it while a
    ''' root already exists therefore produces a second root, so the old one has to be removed
    ''' first. The node is expanded after its children are loaded.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
        Dim NodoAppoggio As TreeNode = Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Nodes.Add(My.Resources.Radice)
        NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoRadice_NodoForm_GruppiSupportoAutorizzatiAssegnazione)
        ' ImageList IndexOfKey returns -1 when the key is not in the list, and the node then shows
        ' no matching icon.
        NodoAppoggio.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)
        NodoAppoggio.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)
        Me.CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(NodoAppoggio)
        NodoAppoggio.Expand()
    End Sub
    ''' <summary>
    ''' Fills NodoPadre with type-group-1 nodes. The order is: the all-groups marker, then the
    ''' default group, then the other groups by description. Every node except the marker gets its
    ''' level-2 subtree from
    ''' CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2. NodoPadre is
    ''' never reassigned, so ByRef behaves here like ByVal.
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)
        Dim NodoAppoggio As TreeNode
        Dim StringaAppoggio As String
        Dim TestoVisualizzato As String
        Dim i As Integer = 0
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim CommandSQL As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Query As String = ""
        Dim SIDTipoGruppoSupportoAppoggio1Pred As Guid = GUID_NULLO
        ' StringaConnessione builds the connection string from the inherited server and database
        ' names. The one connection is shared by all three queries.
        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ' If Open fails, Errore is set and the message is shown. The whole body is then
            ' skipped, including the Finally, because that block belongs to the inner Try.
            ConnessioneDB.Open()
        Catch e As Exception
            Errore = True
            MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore = False Then
            Try
            ' The existing children are cleared first, so reloading the same parent replaces its
            ' subtree instead of appending a second copy.
            NodoPadre.Nodes.Clear()
            '1) cerco se c'è un gruppo supporto autorizzato 1 predefinito
            Query = "select SIDTipoGruppoSupporto1"
            Query += " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
            ' Guid.ToString gives the hyphenated form, which is embedded in quotes in the SQL text
            ' for SQL Server to compare with the key columns.
            Query += " where SIDOrganizzazione = '" + SIDOrganizzazione_inherited.ToString + "'"
            Query += "   and SIDTipoProblema1 = '" + SIDTipoProblema1_inherited.ToString + "'"
            Query += "   and SIDTipoGruppoSupporto1 = '" + GUID_NULLO.ToString + "'"
            CommandSQL = New SqlClient.SqlCommand(Query, ConnessioneDB)
            Try
                ' The queries run one after another on the same connection, and each reader is
                ' closed before the next ExecuteReader. Without multiple active result sets,
                ' SqlClient allows only one open reader per connection.
                DataReader = CommandSQL.ExecuteReader
            Catch e As Exception
                Errore = True
                MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Errore = False Then
                With DataReader
                    If .HasRows = True Then
                        ' A matching row produces a node labelled with the
                        ' TUTTI_I_GRUPPI_DI_SUPPORTO resource. That node gets no level-2 children,
                        ' unlike the nodes added by the next two queries.
                        NodoAppoggio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_GRUPPI_DI_SUPPORTO)
                        NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione)
                        NodoAppoggio.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        NodoAppoggio.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        ' TipoNodo's constructor receives only the node type, so the SID is set
                        ' afterwards through the late-bound Tag.
                        NodoAppoggio.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO
                    End If
                    .Close()
                End With
                '1) cerco se ci sono gruppi supporto autorizzati 1 predefiniti
                Query = "select distinct TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"
                Query += " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                Query += " inner join TipiGruppoSupporto1"
                Query += "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Query += " where TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" + SIDOrganizzazione_inherited.ToString + "'"
                Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" + SIDTipoProblema1_inherited.ToString + "'"
                Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" + GUID_NULLO.ToString + "'"
                Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" + GUID_SISTEMA.ToString + "'"
                CommandSQL = New SqlClient.SqlCommand(Query, ConnessioneDB)
                Try
                    DataReader = CommandSQL.ExecuteReader
                Catch e As Exception
                    Errore = True
                    MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore = False Then
                    With DataReader
                        If .HasRows = True Then
                            ' Read is called only once here, so only the first row can become the
                            ' default node. Column 0 is the SID and column 1 the description,
                            ' matching the select order; i steps through the two columns.
                            .Read()
                            i = 0
                            'Recupero il SID del tipo gruppo supporto
                            SIDTipoGruppoSupportoAppoggio1Pred = .GetGuid(i)
                            i += 1
                            'Recupero la StringaAppoggio del tipo gruppo supporto
                            StringaAppoggio = Trim(.GetString(i)) + " (" + My.Resources.Predefinito + ")"
                            'Recupero il testo da visualizzare nel nodo
                            TestoVisualizzato = StringaAppoggio
                            NodoAppoggio = NodoPadre.Nodes.Add(TestoVisualizzato)
                            NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione)
                            NodoAppoggio.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            NodoAppoggio.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            NodoAppoggio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupportoAppoggio1Pred
                            'Richiamo la procedura per il caricamento del secondo tipo supporto
                            CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(NodoAppoggio)
                        End If
                        .Close()
                    End With
                    '1) cerco se ci sono gruppi supporto autorizzati 1
                    Query = "select distinct TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"
                    Query += " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                    Query += " inner join TipiGruppoSupporto1"
                    Query += "   on TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Query += " where TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" + SIDOrganizzazione_inherited.ToString + "'"
                    Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" + SIDTipoProblema1_inherited.ToString + "'"
                    Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" + GUID_NULLO.ToString + "'"
                    Query += "   and TipiProblema1GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 <> '" + GUID_SISTEMA.ToString + "'"
                    Query += " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"
                    CommandSQL = New SqlClient.SqlCommand(Query, ConnessioneDB)
                    Try
                        DataReader = CommandSQL.ExecuteReader
                    Catch e As Exception
                        Errore = True
                        MsgBox(e.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If Errore = False Then
                        With DataReader
                            If .HasRows = True Then
                                'finchè ci sono tipi supporto 1
                                While .Read
                                    'Valorizzo la variabile per l'indice dell'array
                                    i = 0
                                    'Recupero il SID del tipo gruppo supporto
                                    SIDTipoGruppoSupportoAppoggio1Pred = .GetGuid(i)
                                    i += 1
                                    'Recupero la StringaAppoggio del tipo gruppo supporto
                                    StringaAppoggio = Trim(.GetString(i))
                                    'Recupero il testo da visualizzare nel nodo
                                    TestoVisualizzato = StringaAppoggio
                                    NodoAppoggio = NodoPadre.Nodes.Add(TestoVisualizzato)
                                    NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione)
                                    NodoAppoggio.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    NodoAppoggio.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    NodoAppoggio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupportoAppoggio1Pred
                                    'Richiamo la procedura per il caricamento del secondo tipo supporto
                                    CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(NodoAppoggio)
                                End While
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            'Chiudo la connessione
            If DataReader IsNot Nothing Then DataReader.Close()
            ConnessioneDB.Close()
            End Try
        End If
    End Sub


#End Region

End Class

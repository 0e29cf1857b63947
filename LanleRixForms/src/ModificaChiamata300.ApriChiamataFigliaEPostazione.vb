' Reacts to user actions in a call-editing control. Double-clicking a node in the genealogy tree
' switches the control to that node's call, asking first whether to discard unsaved edits. The
' switch updates the shared AnnoRiferimento and NumeroChiamata, reloads the call, then raises an
' event. The buttons open modal dialogs and pass them the control's connection settings and the
' current call or workstation identifiers.
Partial Public Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Signature of the event raised once the control has moved to a call picked in the genealogy
    ''' tree.
    ''' </summary>
    Public Delegate Sub SpostamentoSuAltraChiamataDaGenealogiaChiamateEventHandler(ByVal SIDOrganizzazione As System.Guid, ByVal NuovoAnnoRiferimento As Short, ByVal NuovoNumeroChiamata As Integer)
    Public Delegate Sub ValoriDaModificareEventHandler()
    Public Delegate Sub ValoriGiàModificatiEventHandler()

    Private Sub AlberoGenealogico_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles AlberoGenealogico.NodeMouseDoubleClick
        Dim Nodo As TreeNode
        Dim DrResult As System.Windows.Forms.DialogResult
        ' The click must fall inside the node's bounds, edges included, so double-clicks elsewhere
        ' on the node's row are ignored.
        If e.Node.Bounds.X <= e.Location.X And e.Node.Bounds.X + e.Node.Bounds.Width >= e.Location.X And e.Node.Bounds.Y <= e.Location.Y And e.Node.Bounds.Y + e.Node.Bounds.Height >= e.Location.Y Then
            Nodo = e.Node
            AlberoGenealogico.SelectedNode = Nodo
            ' A year of 0 marks a node with no call, and double-clicking the call already shown
            ' does nothing.
            If Nodo.Tag.AnnoRiferimento <> 0 AndAlso (AnnoRiferimento <> Nodo.Tag.AnnoRiferimento Or NumeroChiamata <> Nodo.Tag.NumeroChiamata) Then
                ' Yes by default, so with no pending edits the switch happens without a prompt.
                DrResult = System.Windows.Forms.DialogResult.Yes
                If OggettoModificato Then
                    DrResult = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                End If
                If DrResult = System.Windows.Forms.DialogResult.Yes Then
                    OggettoModificato = False
                    AnnoRiferimento = Nodo.Tag.AnnoRiferimento
                    NumeroChiamata = Nodo.Tag.NumeroChiamata
                    ' The call is reloaded before the event is raised, so handlers run after the
                    ' new call has loaded.
                    RefreshChiamata()
                    RaiseEvent SpostamentoSuAltraChiamataDaGenealogiaChiamate(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
                End If
            End If
        End If
    End Sub

    Private Sub ButtonApriChiamataFiglia_Click(sender As Object, e As EventArgs) Handles ButtonApriChiamataFiglia.Click
        Dim FormApriChiamataFiglia As New FormApriChiamataFiglia
        FormApriChiamataFiglia.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraLunga_internal)
        ' Reloads whatever result the child-call dialog returns.
        RefreshChiamata()
    End Sub

    Private Sub ButtonProprietàPostazione_Click(sender As Object, e As EventArgs) Handles ButtonProprietàPostazione.Click
        Dim FormSchedaPostazione As New FormSchedaPostazione301
        FormSchedaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, NodoAlberoPostazione)
    End Sub

    Private Sub ImageComboTipiFlag1_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1.Load

    End Sub
End Class

Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' The suppliers and contracts tree of a problem type's Proprietà (007
''' ControlloTipoProblemaSupportoEsterno350). Its menu acts on the nodes as the loaders of each level
''' build them. With no SQL Server a removal, once confirmed, ends on the procedure's error; an add
''' ends on its dialog's error loading the suppliers (it shows only with them), then on the reload's
''' connection error; a reload shows the connection error.
''' </summary>
Public Class SupportoEsternoTest

    ' The kinds the loaders of levels 1-3 give the root, a supplier, a contract, the contract's
    ' priority folder and priority, its coverage folder and coverage (.4-.12.vb, ControlloTipoProblema.vo.vb).
    Private Shared ReadOnly Tipi As String()() = {
        New String() {"RadiceTipiProblema1Fornitori", "ElencoTipiProblema2Fornitori", "ElencoTipiProblema2FornitoriContratti", "ElencoTipiProblema2FornitoriContrattiTipiPriorità", "NodoContrattoTipoPrioritàAutorizzata", "ElencoTipiProblema2FornitoriContrattiTipiCopertura", "NodoContrattoTipoCopertura"},
        New String() {"RadiceFornitoriAutorizzatiTipiProblema2", "Struttura", "SupportoEsterno_Contratto350Predefinito", "SupportoEsterno_PrioritàTipiProblema350", "contrattoTipiprioritàAutorizzati", "SupportoEsterno_CoperturaTipiProblema350", "TipoNodo_TipiCopertura"},
        New String() {"TipoNodo_TipiProblema3", "TipoProblema3FornitoreContrattoAutorizzato", "FornitoreContrattiAutorizzatiTipoProblema", "FornitoreContrattiAutorizzatiTipoProblemaTipoPriorità", "ContrattoTipoPriorità", "FornitoreContrattiAutorizzatiTipoCopertura", "TipoProblema3FornitoreContrattoTipoCopertura"}}

    ' Right-click on the node at Posizione (0 root ... 6 coverage) of the level's tree, then the item.
    ' Tutti: the chain under "all suppliers", which the loaders build with supplier and contract GUID_NULLO.
    <Xunit.Theory>
    <Xunit.InlineData(1, 1, True, "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(2, 2, False, "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(2, 4, True, "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(3, 6, False, "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(3, 0, False, "Aggiungi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(2, 1, False, "Aggiungi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(1, 3, False, "Aggiungi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(3, 5, True, "Aggiungi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData(2, 0, False, "Aggiorna", "MessageBoxForm")>
    Public Sub VoceAgisceSulNodo(Livello As Integer, Posizione As Integer, Tutti As Boolean, Voce As String, Atteso As String)
        Dim Nullo = Guid.Empty
        Using Finestra As New Form With {.Size = New Drawing.Size(700, 500)}, Controllo As New ControlloTipoProblemaSupportoEsterno350
            Finestra.Controls.Add(Controllo)
            Modali(Sub() Controllo.CaricaDati({TipoAzioneControllo.MODIFICA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_3}(Livello - 1), "np:nessuno", "LanleRix", 1, Guid.NewGuid(), Guid.NewGuid(), If(Livello > 1, Guid.NewGuid(), Nullo), If(Livello > 2, Guid.NewGuid(), Nullo),
                                                True, True, True, True, True, True, False, Nullo, Nullo, Nullo, Nullo))
            Finestra.Show()
            Dim Albero = DirectCast(Controllo.Controls.Find("TreeViewFornitoriContrattiAutorizzati", True)(0), TreeView)
            Dim Fornitore = If(Tutti, Nullo, Guid.NewGuid()), Contratto = If(Tutti, Nullo, Guid.NewGuid())
            Dim Nodi As New List(Of TreeNode)
            For Each Padre In {-1, 0, 1, 2, 3, 2, 5}
                Dim N = If(Padre < 0, Albero.Nodes, Nodi(Padre).Nodes).Add(Tipi(Livello - 1)(Nodi.Count))
                N.Tag = New TipoNodo(CType([Enum].Parse(GetType(TipoNodoAlberoStruttura), N.Text), TipoNodoAlberoStruttura)) With {
                    .SIDFornitore = If(Padre < 0, Nullo, Fornitore), .SIDContratto = If(Padre < 1, Nullo, Contratto),
                    .SIDPriorità = If(Padre = 3, Guid.NewGuid(), Nullo), .SIDCopertura = If(Padre = 5, Guid.NewGuid(), Nullo)}
                Nodi.Add(N)
            Next
            Albero.ExpandAll()
            Dim Scelto = Nodi(Posizione)
            Scelto.EnsureVisible()
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Albero, {New MouseEventArgs(MouseButtons.Right, 1, Scelto.Bounds.X + 2, Scelto.Bounds.Y + 2, 0)})
            Xunit.Assert.Same(Scelto, Albero.SelectedNode)
            Dim Voci = Albero.ContextMenuStrip.Items
            Xunit.Assert.True(Voci("ContextMenuStripFornitoriContratti" & Voce).Enabled)
            Xunit.Assert.Equal(Atteso, String.Join(" ", Modali(Sub() Voci("ContextMenuStripFornitoriContratti" & Voce).PerformClick(), DialogResult.Yes)))
        End Using
    End Sub

End Class

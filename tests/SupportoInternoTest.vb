Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' The menus of the three trees of the problem type's internal-support page (007
''' ControlloTipoProblemaSupportoInterno350: assignment, closure, approval) act on the nodes its own
''' loaders build, at each problem-type level. With no SQL Server a removal asks, then shows the
''' procedure's error; a refresh shows the loader's connection error; an add shows its dialog's list
''' error, then the reloaded branch's.
''' </summary>
Public Class SupportoInternoTest

    ' Percorso: the kinds from the root to the node, as the loaders of that tree and level build them;
    ' the node's own SID is GUID_NULLO on the "all" nodes the loaders add (the ones Rimuovi is offered on).
    <Xunit.Theory>
    <Xunit.InlineData("Approvazione", 1, "TipoProblema1/TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1/TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2", "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Approvazione", 2, "ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio/DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1", "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Approvazione", 3, "TipoProblema3/GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio/TIPONODO_TIPOGRUPPOSUPPORTO2/GruppoSupportoAutorizzatoApprovazioneTipoProblema", "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Approvazione", 1, "TipoProblema1", "Aggiorna", "MessageBoxForm")>
    <Xunit.InlineData("Approvazione", 2, "ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio", "Aggiungi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Approvazione", 3, "TipoProblema3", "Aggiorna", "MessageBoxForm")>
    <Xunit.InlineData("Approvazione", 2, "ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio/DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1/DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2", "Aggiungi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Assegnazione", 1, "NodoRadice_NodoForm_GruppiSupportoAutorizzatiAssegnazione/TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione", "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Assegnazione", 2, "NodoRadice_TipoGruppoSupporto1Autorizzati/AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1", "Aggiungi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Assegnazione", 3, "NodoGruppiSupportoAutorizzatiAssegnazione", "Aggiorna", "MessageBoxForm")>
    <Xunit.InlineData("Chiusura", 1, "TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_2", "Aggiorna", "MessageBoxForm")>
    <Xunit.InlineData("Chiusura", 2, "TipoProblema2/TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1/TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2/ProblemaTipoGruppoSupportoAutorizzatoGruppoSupportoAutorizzato", "Rimuovi", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Chiusura", 3, "TreeViewRadiceTipiProblema3GruppiSupportoAutorizzatiChiusura/TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo", "Aggiungi", "MessageBoxForm MessageBoxForm")>
    Public Sub LaVoceAgisceSulNodoCheIlCaricatoreCostruisce(Albero As String, Livello As Integer, Percorso As String, Voce As String, Finestre As String)
        Dim Nullo As Guid = ModuloFunzioni.GUID_NULLO
        Using Finestra As New Form, Pagina As New ControlloTipoProblemaSupportoInterno350
            Finestra.Controls.Add(Pagina)
            Finestra.Show()
            ' As the problem type's properties window loads the page of a type of this level.
            Modali(Sub() Pagina.CaricaDati(CType([Enum].Parse(GetType(TipoAzioneControllo), "MODIFICA_LIVELLO_" & Livello), TipoAzioneControllo), "np:nessuno", "LanleRix", 5, Guid.NewGuid,
                                             Guid.NewGuid, If(Livello > 1, Guid.NewGuid, Nullo), If(Livello > 2, Guid.NewGuid, Nullo),
                                             True, True, True, True, True, True, True, True, True, Nullo, Nullo, Nullo))
            Dim Vista = DirectCast(Pagina.Controls.Find("TreeViewGruppiSupportoAutorizzati" & Albero, True)(0), TreeView)
            DirectCast(Pagina.Controls.Find("TabControlGruppiSupportoAutorizzati", True)(0), TabControl).SelectedTab = DirectCast(Vista.Parent, TabPage)
            Dim Nodi As TreeNodeCollection = Vista.Nodes, N As TreeNode = Nothing
            Dim Tipi = Percorso.Split("/"c)
            For P = 0 To Tipi.Length - 1
                N = Nodi.Add(Tipi(P))
                Dim Tag As New TipoNodo(CType([Enum].Parse(GetType(TipoNodoAlberoStruttura), Tipi(P)), TipoNodoAlberoStruttura))
                Dim Proprio As Guid = If(Voce = "Rimuovi" AndAlso P = Tipi.Length - 1, Nullo, Guid.NewGuid)
                Dim Padre = If(P > 0, DirectCast(N.Parent.Tag, TipoNodo), Nothing)
                If P >= 1 Then Tag.SIDTipoGruppoSupporto1 = If(P = 1, Proprio, Padre.SIDTipoGruppoSupporto1)
                If P >= 2 Then Tag.SIDTipoGruppoSupporto2 = If(P = 2, Proprio, Padre.SIDTipoGruppoSupporto2)
                If P = 3 Then Tag.SIDGruppoSupporto = Proprio
                N.Tag = Tag
                Nodi = N.Nodes
            Next
            N.EnsureVisible()
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Vista, {New MouseEventArgs(MouseButtons.Right, 1, N.Bounds.X + 2, N.Bounds.Y + 2, 0)})
            Xunit.Assert.Same(N, Vista.SelectedNode)
            Dim Viste = Modali(Sub() Vista.ContextMenuStrip.Items("ContextMenuStripGruppiSupportoAutorizzati" & Albero & Voce).PerformClick(), DialogResult.Yes)
            Xunit.Assert.Equal(Finestre, String.Join(" ", Viste))
            If Voce = "Aggiorna" Then Xunit.Assert.Equal(1, Vista.Nodes.Count)
        End Using
    End Sub

End Class

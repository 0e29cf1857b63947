Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Struttura

''' <summary>
''' The mends of 012 Asset's composition charts (Asset.MostraGraficoComposizioneNodi250, Asset.MostraGraficoComposizioneNodi302, Asset.MostraGraficoComposizioneNodi350) that a run
''' without SQL Server can show: the queries the control hands to its host.
''' </summary>
Public Class ComposizioneTest

    ' Right-clicks the node, clicks Composizione and answers each modal window: the four-way chooser
    ' with its third type (hardware at the support-list node), every other window (message boxes, the
    ' supplier-type chooser) with Yes, which the choosers take as no choice. Returns the raised queries.
    Private Shared Function Composizione(N As TreeNode) As List(Of String)
        Dim Albero As TreeView = N.TreeView, Query As New List(Of String), Gestite As New List(Of Form)
        Dim Struttura As Asset = DirectCast(Albero.Parent, Asset)
        AddHandler Struttura.RichiestaQueryComposizione, Sub(S, D, T, Conta, Elenco, Titolo, Sottotitolo) Query.AddRange({Conta, Elenco})
        N.EnsureVisible()
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Albero, {New MouseEventArgs(MouseButtons.Right, 1, N.Bounds.X + 2, N.Bounds.Y + 2, 0)})
        Using Orologio As New Timer With {.Interval = 100}
            AddHandler Orologio.Tick, Sub()
                                          For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Gestite.Contains(A)).ToList()
                                              Gestite.Add(F)
                                              If TypeOf F Is FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione Then F.BeginInvoke(New MethodInvoker(Sub() Premi(F, "ButtonSelezionaTipoOggetto3"))) Else F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = DialogResult.Yes))
                                          Next
                                      End Sub
            Orologio.Start()
            MenuAlberoStrutturaTest.Trova(Albero.ContextMenuStrip.Items, "CTMenuStripAssetComposizione").PerformClick()
        End Using
        Return Query
    End Function

    ' A supplier node charts the hardware of its own organisation only (Asset.MostraGraficoComposizioneNodi250, Asset.MostraGraficoComposizioneNodi302), not
    ' that of every organisation in the database under a title naming one.
    <Xunit.Theory>
    <Xunit.InlineData("FornitoreacquistoAccountinganagraphic", "2.5.0")>
    <Xunit.InlineData("Fornitori", "3.0.2")>
    Public Sub IlFornitoreContaSoloLaSuaOrganizzazione(Tipo As String, Versione As String)
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Tipo, Versione)
                                        Dim Organizzazione As Guid = Guid.NewGuid()
                                        N.Tag.SIDOrganizzazione = Organizzazione
                                        Dim Query = Composizione(N)
                                        Xunit.Assert.Equal(2, Query.Count)
                                        Xunit.Assert.All(Query, Sub(Q) Xunit.Assert.Contains("where Hardware.SIDOrganizzazione = '" & Organizzazione.ToString & "'", Q))
                                    End Sub)
    End Sub

    ' At the support-list node, cancelling the supplier-type choice for hardware goes back: no query
    ' without a from clause reaches the host (Asset.MostraGraficoComposizioneNodi350).
    <Xunit.Fact>
    Public Sub AnnullareIlTipoDiFornitoreNonMandaLaQuery()
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura) Xunit.Assert.Empty(Composizione(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "ListaDeiSupporti", "3.5.1"))))
    End Sub

End Class

Imports System.Windows.Forms

''' <summary>
''' The mends of 012 Asset's tree loaders that a run without SQL
''' Server can show.
''' </summary>
Public Class AssetTipoSoluzioneTest

    ' Refreshing a second-level solution type drops its third-level types before loading them again
    ' (Asset.MenuAggiorna), so one deleted meanwhile leaves the tree; here the load fails at the server.
    <Xunit.Fact>
    Public Sub AggiornaTipoSoluzione2TogliIFigliDiTerzoLivello()
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "TipoSoluzione2", "3.5.1")
                                        MenuAlberoStrutturaTest.Nodo(N.Nodes, "TipoSoluzione3", "3.5.1")
                                        Xunit.Assert.Contains("MessageBoxForm", MenuAlberoStrutturaTest.Clic(N, "CTMenuStripAssetAggiorna"))
                                        Xunit.Assert.DoesNotContain(N.Nodes.Cast(Of TreeNode)(), Function(C) C.Text = "TipoSoluzione3")
                                    End Sub)
    End Sub

End Class

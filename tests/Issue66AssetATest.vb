Imports System.Windows.Forms

''' <summary>
''' Issue 66, the mends of 012 Asset's tree loaders (Asset.14 to Asset.127) that a run without SQL
''' Server can show.
''' </summary>
Public Class Issue66AssetATest

    ' Refreshing a second-level solution type drops its third-level types before loading them again
    ' (Asset.17), so one deleted meanwhile leaves the tree; here the load fails at the server.
    <Xunit.Fact>
    Public Sub AggiornaTipoSoluzione2TogliIFigliDiTerzoLivello()
        Issue31AlberoTest.ConAlbero(Sub(Struttura)
                                        Dim N As TreeNode = Issue31AlberoTest.Nodo(Struttura.Albero.Nodes, "TipoSoluzione2", "3.5.1")
                                        Issue31AlberoTest.Nodo(N.Nodes, "TipoSoluzione3", "3.5.1")
                                        Xunit.Assert.Contains("MessageBoxForm", Issue31AlberoTest.Clic(N, "CTMenuStripAssetAggiorna"))
                                        Xunit.Assert.DoesNotContain(N.Nodes.Cast(Of TreeNode)(), Function(C) C.Text = "TipoSoluzione3")
                                    End Sub)
    End Sub

End Class

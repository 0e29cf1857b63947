Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Struttura

''' <summary>
''' Nuovo on a query-tree folder (012 Asset) opens FormQueryRentadorNuovoComponente;
''' there, expanding a node as the form's loaders build it runs the loader of the next level. With no
''' SQL Server that loader shows its connection error; the loaders that rebuild their level first drop
''' the child the first-value loader had put there.
''' </summary>
Public Class QueryRentadorTest

    ' Ramo: the folder as Asset builds it. Percorso: the form's nodes from the organisation down, each
    ' the first child of the one before; the last but one is expanded and keeps Resta children.
    <Xunit.Theory>
    <Xunit.InlineData("Regione", "TIPO_ORGANIZZAZIONE_AREA TN_Area", 0)>
    <Xunit.InlineData("Tecnico", "TIPO_ORGANIZZAZIONE_TECNICO GruppoSupporto", 1)>
    <Xunit.InlineData("Tecnico", "TIPO_ORGANIZZAZIONE_TECNICO GruppoSupporto OperatoreAlbero", 0)>
    <Xunit.InlineData("Tecnico", "TIPO_ORGANIZZAZIONE_TECNICO TN_TipoGruppoSupporto1 TIPO_GRUPPO_SUPPORTO_2", 1)>
    <Xunit.InlineData("Tecnico", "TIPO_ORGANIZZAZIONE_TECNICO TIPO_GRUPPO_SUPPORTO_1 TIPO_GRUPPO_SUPPORTO_2 GruppoSupportoSistemaOperativo", 1)>
    <Xunit.InlineData("Tecnico", "TIPO_ORGANIZZAZIONE_TECNICO TIPO_GRUPPO_SUPPORTO_1 TipoGruppoSupporto2 GruppoSupportoAlbero Person", 0)>
    <Xunit.InlineData("CategoriaFlag", "TIPO_ORGANIZZAZIONE_FLAG1 NodoTipoFlag1", 1)>
    <Xunit.InlineData("QGFlag2", "TIPO_ORGANIZZAZIONE_FLAG2 TIPI_FLAG2", 1)>
    <Xunit.InlineData("CategoriaAssetPerSerialNumber", "TIPO_ORGANIZZAZIONE_FLAG3 Flag3", 1)>
    Public Sub NuovoEspandeIlLivello(Ramo As String, Percorso As String, Resta As Integer)
        MenuAlberoStrutturaTest.ConAlbero(
            Sub(Struttura)
                Dim Espanso As TreeNode = Nothing
                Dim Errori = NelDialogo(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Ramo, "3.5.1"),
                                        Sub(Radice)
                                            Dim Padre As TreeNode = Radice
                                            For Each Tipo In Percorso.Split(" "c)
                                                Espanso = Padre : Padre = MenuAlberoStrutturaTest.Nodo(Padre.Nodes, Tipo, "3.5.1")
                                            Next
                                            Espanso.Expand()
                                        End Sub)
                Xunit.Assert.NotNull(Espanso)
                Xunit.Assert.True(Errori > 0, "no loader reached")
                Xunit.Assert.Equal(Resta, Espanso.Nodes.Count)
            End Sub)
    End Sub

    ' Right-clicks the folder, clicks Nuovo and, once the dialog has loaded (its root added once its
    ' own connection error was answered), runs Azione on the dialog's root, then closes the dialog;
    ' returns the modal windows Azione opened (each answered), -1 if it never ran or failed.
    Friend Shared Function NelDialogo(Cartella As TreeNode, Azione As Action(Of TreeNode)) As Integer
        Dim Viste As New List(Of Form), Aperte As Integer = -1
        Using Orologio As New Timer With {.Interval = 100}
            AddHandler Orologio.Tick,
                Sub()
                    For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Viste.Contains(A)).ToList()
                        Dim Albero = F.Controls.Find("Albero", True)
                        If Not TypeOf F Is FormQueryRentadorNuovoComponente Then
                            Viste.Add(F) : F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = DialogResult.Cancel))
                        ElseIf DirectCast(Albero(0), TreeView).Nodes.Count > 0 Then
                            Viste.Add(F)
                            F.BeginInvoke(New MethodInvoker(
                                Sub()
                                    Dim Prima = Viste.Count
                                    Try
                                        Azione(DirectCast(Albero(0), TreeView).Nodes(0))
                                        Aperte = Viste.Count - Prima
                                    Finally
                                        F.DialogResult = DialogResult.Cancel
                                    End Try
                                End Sub))
                        End If
                    Next
                End Sub
            Orologio.Start()
            Cartella.EnsureVisible()
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Cartella.TreeView, {New MouseEventArgs(MouseButtons.Right, 1, Cartella.Bounds.X + 2, Cartella.Bounds.Y + 2, 0)})
            Xunit.Assert.Same(Cartella, Cartella.TreeView.SelectedNode)
            MenuAlberoStrutturaTest.Trova(Cartella.TreeView.ContextMenuStrip.Items, "CTMenuStripAssetNuovo").PerformClick()
        End Using
        Return Aperte
    End Function

End Class

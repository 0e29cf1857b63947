Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

''' <summary>
''' Issue 31: the items of the structure tree's context menu act on the nodes as the tree's loaders
''' build them, for each database version (012 Asset). With no SQL Server a loader reached shows the
''' hourglass and its connection error, a property or list item opens its window or asks the host
''' for its list.
''' </summary>
Public Class Issue31AlberoTest

    Private Const Server As String = "np:nessuno"

    ' A node as the loader of its version builds it, already loaded (so that showing it loads nothing).
    Private Shared Function Nodo(Padre As TreeNodeCollection, Nome As String, Versione As String) As TreeNode
        Dim N As TreeNode = Padre.Add(Nome)
        N.Tag = New TipoNodo(Tipo(Nome)) With {.NomeServer = Server, .NomeDataBase = "LanleRix", .VersioneDataBase = New Version(Versione), .NodoAperto = True}
        Return N
    End Function

    Private Shared Function Tipo(Nome As String) As TipoNodoAlberoStruttura
        Return CType([Enum].Parse(GetType(TipoNodoAlberoStruttura), Nome, True), TipoNodoAlberoStruttura)
    End Function

    ' Right-clicks the node and clicks the item; returns the modal windows it opened (message boxes
    ' too), each answered with Risposta.
    Private Shared Function Clic(N As TreeNode, Voce As String, Optional Risposta As DialogResult = DialogResult.Cancel) As List(Of String)
        Dim Albero As TreeView = N.TreeView, Viste As New List(Of String), Gestite As New List(Of Form)
        N.EnsureVisible()
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Albero, {New MouseEventArgs(MouseButtons.Right, 1, N.Bounds.X + 2, N.Bounds.Y + 2, 0)})
        Xunit.Assert.Same(N, Albero.SelectedNode)
        Using Orologio As New Timer With {.Interval = 100}
            AddHandler Orologio.Tick, Sub()
                                          For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Gestite.Contains(A)).ToList()
                                              Gestite.Add(F) : Viste.Add(F.GetType().Name)
                                              F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = Risposta))
                                          Next
                                      End Sub
            Orologio.Start()
            DirectCast(Albero.ContextMenuStrip.Items.Find(Voce, True)(0), ToolStripItem).PerformClick()
        End Using
        Return Viste
    End Function

    ' Runs Prova on a tree shown in a window, after the control has connected once (an unreachable root).
    Private Shared Sub ConAlbero(Prova As Action(Of Asset))
        Using Finestra As New Form, Struttura As New Asset
            Struttura.Dock = DockStyle.Fill
            Finestra.Controls.Add(Struttura)
            Finestra.Show()
            Struttura.ConfiguraAssetVersioneConsole(New Version(3, 5, 1))
            Struttura.AAA_Connetti(Server, "LanleRix", 1, Date.Today, False, False)
            Prova(Struttura)
        End Using
    End Sub

    ' Aggiorna (groups 1, 2): a root reconnects (its error is shown again), a structure node drops
    ' its children of the kind the loader builds and runs that loader.
    <Xunit.Theory>
    <Xunit.InlineData("ServerInaccessibile", "0.0.0", "")>
    <Xunit.InlineData("ServerAggiornato", "3.5.1", "")>
    <Xunit.InlineData("Organizzazione", "3.5.1", "Area")>
    <Xunit.InlineData("Organizzazione250", "2.5.0", "Area")>
    <Xunit.InlineData("Area", "3.5.1", "Sito")>
    <Xunit.InlineData("Sito", "3.0.2", "Building")>
    <Xunit.InlineData("Building", "3.5.0", "Piano")>
    <Xunit.InlineData("Piano", "3.0.1", "Room")>
    <Xunit.InlineData("Room", "3.0.0", "Postazione")>
    <Xunit.InlineData("Room", "2.5.0", "Postazione")>
    <Xunit.InlineData("Postazione", "3.5.1", "Hardware")>
    Public Sub AggiornaRicaricaIlNodo(Radice As String, Versione As String, Figlio As String)
        ConAlbero(Sub(Struttura)
                      Dim N As TreeNode = Nodo(Struttura.Albero.Nodes, Radice, Versione)
                      If Figlio <> "" Then Nodo(N.Nodes, "Sistema", Versione) : Nodo(N.Nodes, Figlio, Versione)
                      Dim Clessidra As Boolean
                      AddHandler Struttura.MostraCursoreClessidra, Sub() Clessidra = True
                      Dim Viste = Clic(N, "CTMenuStripAssetAggiorna")
                      Xunit.Assert.Contains("MessageBoxForm", Viste)
                      If Figlio <> "" Then
                          Xunit.Assert.True(Clessidra)
                          Xunit.Assert.DoesNotContain(N.Nodes.Cast(Of TreeNode)(), Function(C) C.Text = Figlio)
                      End If
                  End Sub)
    End Sub

    ' Nuovo (groups 3, 4): on a root, an organisation (2.5 too) and the folders the loaders build,
    ' the new item is written to the database (here its error is shown) or its dialog opens.
    <Xunit.Theory>
    <Xunit.InlineData("ServerAggiornato", "3.5.1")>
    <Xunit.InlineData("Organizzazione250", "2.5.0")>
    <Xunit.InlineData("Area", "3.5.1")>
    <Xunit.InlineData("Room", "3.0.2")>
    <Xunit.InlineData("Fornitori", "3.5.1")>
    <Xunit.InlineData("TipoHdw", "3.5.1")>
    <Xunit.InlineData("TipoPost", "3.5.1")>
    <Xunit.InlineData("Estensioni", "3.5.1")>
    Public Sub NuovoCreaNellaCartella(Cartella As String, Versione As String)
        ConAlbero(Sub(Struttura) Xunit.Assert.NotEmpty(Clic(Nodo(Struttura.Albero.Nodes, Cartella, Versione), "CTMenuStripAssetNuovo")))
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

''' <summary>
''' 012 Asset, tree loaders: a category of the query tree loads its first organisation
''' again (the categories are reloaded) and drops the red access-denied node an earlier failed load
''' left under it, so such nodes do not pile up. With no SQL Server only the connection message shows.
''' </summary>
Public Class AssetCategoriaTest

    <Xunit.Theory>
    <Xunit.InlineData("CaricaQGFlag3OrganizzazioniPrimoValore", TipoNodoAlberoStruttura.AccessoNegato)>
    <Xunit.InlineData("CaricaQGFlag1OrganizzazioniPrimoValore", TipoNodoAlberoStruttura.Vuoto)>
    Public Sub IlRicaricamentoDellaCategoriaToglieIlVecchioAccessoNegato(Caricatore As String, Segno As TipoNodoAlberoStruttura)
        Using Struttura As New Asset
            Dim Categoria As New TreeNode("Categoria")
            Categoria.Tag = New TipoNodo(TipoNodoAlberoStruttura.CategoriaFlag) With {.NomeServer = "np:nessuno", .NomeDataBase = "LanleRix", .VersioneDataBase = New Version(3, 5, 1), .SIDQGFlag1 = Guid.NewGuid(), .SIDQGFlag3 = Guid.NewGuid()}
            Categoria.Nodes.Add("Accesso negato").Tag = New TipoNodo(Segno)
            Dim Testi = Messaggi(Sub() GetType(Asset).GetMethod(Caricatore, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Struttura, {Categoria}))
            Xunit.Assert.Single(Testi)
            Xunit.Assert.Empty(Categoria.Nodes)
        End Using
    End Sub

End Class

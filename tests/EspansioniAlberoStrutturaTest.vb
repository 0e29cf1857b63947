Imports System.Windows.Forms
Imports LanleRix.Forms

''' <summary>
''' The structure tree's Ticket aperti and expansions act on the nodes
''' as the tree's own loaders build them (012 Asset). With no SQL Server a loader reached shows
''' its connection error.
''' </summary>
Public Class EspansioniAlberoStrutturaTest

    ' Expands the node (not yet loaded, as its loader leaves it); returns the modal windows it
    ' opened, each cancelled.
    Private Shared Function Espandi(N As TreeNode) As List(Of String)
        DirectCast(N.Tag, TipoNodo).NodoAperto = False
        Return Modali(Sub() N.Expand())
    End Function

    ' Ticket aperti on a first-level support-group type of a 3.5.1 database asks the
    ' host for its list.
    <Xunit.Fact>
    Public Sub TicketApertiSuTipoGruppoSupporto1()
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim Sollevati = Eventi(Struttura)
                                        MenuAlberoStrutturaTest.Clic(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "TipoGruppoSupporto1", "3.5.1"), "CTMenuStripAssetElencoTicketAperti")
                                        Xunit.Assert.Contains("RichiestaQueryChiamateAperte351", Sollevati)
                                    End Sub)
    End Sub

    ' Each local print-module folder (with the first template its loader gives it)
    ' expands to all its templates.
    <Xunit.Theory>
    <Xunit.InlineData("LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprise", "ModuloStampaSottoConto")>
    <Xunit.InlineData("LocalToolsModuliStampaElementiAssetModuliPerPostazioni", "ModuloStampaPrimaNota")>
    <Xunit.InlineData("LocalToolsModuliStampaElementiAssetModuliPerOggettiHardware", "ModuloStampaListaDiCarico")>
    <Xunit.InlineData("LocalToolsModuliStampaTicketSupportoModuliPerServiziEnterprise", "ModuloStampaDocumentoUscitaMerce")>
    <Xunit.InlineData("LocalToolsModuliStampaTicketSupportoModuliPerPostazioni", "ModuloStampaDocumentoEntrataMerce")>
    <Xunit.InlineData("LocalToolsModuliStampaTicketSupportoModuliPerOggettiHardware", "ModuloStampaBollaUscitaMerce")>
    Public Sub CartellaModuliLocaliElencaIModuli(Cartella As String, Modulo As String)
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Cartella, "3.5.1")
                                        MenuAlberoStrutturaTest.Nodo(N.Nodes, Modulo, "3.5.1")
                                        Dim Clessidra As Boolean
                                        AddHandler Struttura.MostraCursoreClessidra, Sub() Clessidra = True
                                        Xunit.Assert.Contains("MessageBoxForm", Espandi(N))
                                        Xunit.Assert.True(Clessidra)
                                    End Sub)
    End Sub

    ' In the query tree a flag folder expands to its values and a value to its
    ' organisations: the loader reached first drops the red marker it left when its query failed.
    <Xunit.Theory>
    <Xunit.InlineData("CartellaQGFlag1", "Vuoto")>
    <Xunit.InlineData("QGFlag1", "AccessoNegato")>
    <Xunit.InlineData("CategoriaFlag", "AccessoNegato")>
    <Xunit.InlineData("CartellaQGFlag2", "AccessoVietato")>
    <Xunit.InlineData("QGFlag2", "AccessoNegato")>
    <Xunit.InlineData("CartellaQGFlag3", "AccessoNegato")>
    <Xunit.InlineData("CategoriaAssetPerSerialNumber", "PermessiNegati")>
    Public Sub FlagQueryRentadorElencaIlLivelloSotto(Tipo As String, Segno As String)
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Tipo, "3.5.1")
                                        MenuAlberoStrutturaTest.Nodo(N.Nodes, Segno, "3.5.1")
                                        Xunit.Assert.Contains("MessageBoxForm", Espandi(N))
                                        Xunit.Assert.Empty(N.Nodes)
                                    End Sub)
    End Sub

End Class

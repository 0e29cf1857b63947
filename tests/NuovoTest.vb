Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Struttura

''' <summary>
''' Nuovo and Rinomina on the groups of the query tree (012 Asset), and the
''' dialog that adds a component to a group (FormQueryRentadorNuovoComponente). With no SQL Server a
''' procedure reached shows its error.
''' </summary>
Public Class NuovoTest

    ' In the dialog of Nuovo on a group (Ramo), a double-click on a node as the dialog's
    ' loaders build it (Percorso, from the organisation down) adds it to the group through the
    ' group's ComponenteCreaOModifica procedure (its error shown); a folder is not taken.
    <Xunit.Theory>
    <Xunit.InlineData("MacroOrganizzazione", "TIPO_ORGANIZZAZIONE_MACROSISTEMA", 1)>
    <Xunit.InlineData("Regione", "TIPO_ORGANIZZAZIONE_AREA TN_Area", 1)>
    <Xunit.InlineData("Tecnico", "TIPO_ORGANIZZAZIONE_TECNICO TIPO_GRUPPO_SUPPORTO_1 TipoGruppoSupporto2 GruppoSupportoAlbero NodoOperatoreGruppiSupporto", 1)>
    <Xunit.InlineData("Tecnico", "TIPO_ORGANIZZAZIONE_TECNICO TIPO_GRUPPO_SUPPORTO_1", 0)>
    <Xunit.InlineData("CategoriaFlag", "TIPO_ORGANIZZAZIONE_FLAG1 TIPI_FLAG", 1)>
    <Xunit.InlineData("QGFlag2", "TIPO_ORGANIZZAZIONE_FLAG2 TIPI_FLAG2", 1)>
    <Xunit.InlineData("CategoriaAssetPerSerialNumber", "TIPO_ORGANIZZAZIONE_FLAG3 Flag3", 1)>
    Public Sub DoppioClicAggiungeAlGruppo(Ramo As String, Percorso As String, Errori As Integer)
        MenuAlberoStrutturaTest.ConAlbero(
            Sub(Struttura)
                Xunit.Assert.Equal(Errori, QueryRentadorTest.NelDialogo(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Ramo, "3.5.1"),
                    Sub(N)
                        For Each Tipo In Percorso.Split(" "c)
                            N = MenuAlberoStrutturaTest.Nodo(N.Nodes, Tipo, "3.5.1")
                        Next
                        ' An operator of 3.5 as CaricaOperatori350 builds it.
                        If N.Text = "NodoOperatoreGruppiSupporto" Then N.Tag.StringaSIDOperatoreNT = "0x010500000000000515000000"
                        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(N.TreeView, {New TreeNodeMouseClickEventArgs(N, MouseButtons.Left, 2, 0, 0)})
                    End Sub))
            End Sub)
    End Sub

    ' The first flag-1 group (QGFlag1, CaricaQGFlag1PrimoValore) takes Nuovo (the dialog
    ' opens) and Rinomina (the new name goes to the procedure, whose error is shown).
    <Xunit.Theory>
    <Xunit.InlineData("CTMenuStripAssetNuovo", "FormQueryRentadorNuovoComponente")>
    <Xunit.InlineData("CTMenuStripAssetRinomina", "MessageBoxForm")>
    Public Sub IlPrimoGruppoFlag1AgisceComeGliAltri(Voce As String, Atteso As String)
        MenuAlberoStrutturaTest.ConAlbero(
            Sub(Struttura)
                Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "QGFlag1", "3.5.1")
                Dim Modifica As New NodeLabelEditEventArgs(N, "Nuovo nome")
                Xunit.Assert.Contains(Atteso, MenuAlberoStrutturaTest.Clic(N, Voce, Poi:=Sub() If Voce = "CTMenuStripAssetRinomina" Then GetType(TreeView).GetMethod("OnAfterLabelEdit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Struttura.Albero, {Modifica})))
            End Sub)
    End Sub

    ' Nuovo on a flag value (Flag3 as CaricaTipiFlag3 builds it, Flag1
    ' and Flag2 as the query groups' flag components, each with its SIDFlagN) creates no query group;
    ' on the query tree's Flag 3 folder it still does (here its error).
    <Xunit.Theory>
    <Xunit.InlineData("Flag1", True)>
    <Xunit.InlineData("Flag2", True)>
    <Xunit.InlineData("Flag3", True)>
    <Xunit.InlineData("Flag3", False)>
    Public Sub NuovoSuUnValoreFlagNonCreaGruppi(Tipo As String, Valore As Boolean)
        MenuAlberoStrutturaTest.ConAlbero(
            Sub(Struttura)
                Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Tipo, "3.5.1")
                If Valore Then CallByName(N.Tag, "SID" & Tipo, CallType.Let, Guid.NewGuid())
                Xunit.Assert.Equal(Valore, MenuAlberoStrutturaTest.Clic(N, "CTMenuStripAssetNuovo").Count = 0)
            End Sub)
    End Sub

End Class

Imports System.Windows.Forms

''' <summary>
''' The mends of 012 Asset's list and chart items that a run without
''' SQL Server can show: the dialogs they open are released when they end, and the 2.5 list of
''' closed tickets of a hardware flag is titled as a list of closed tickets.
''' </summary>
Public Class AssetDialoghiTest

    ' The date and choice dialogs of the backlog chart (Asset.MostraGraficoBacklogChiamate350), the 2.5, 3.0 and 3.5.1 closed
    ' tickets (Asset.EnumeraChiamateChiuse250, Asset.EnumeraChiamateChiuse300, Asset.EnumeraChiamateChiuse351), the 3.0 open tickets of an operator (Asset.EnumeraChiamateAperte300), the
    ' hardware of a type of workstation (Asset.EnumeraOggettiHardwareInPostazioniDiTipoSpecifico302), the transfers of a room's workstations (Asset.MenuTrasferisciEScarica),
    ' the 2.5 composition chart (Asset.MostraGraficoComposizioneNodi250), the 3.5 service-level chart
    ' (Asset.MostraGraficoSLAChiamate350) and the rating chart (Asset.MostraGraficoValutazioneChiamate350) are disposed once
    ' the item ends (each showing of a dialog is answered OK, and Cancel if it stays open).
    <Xunit.Theory>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "GraficoBackLog", "3.5.1")>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "Organizzazione250", "2.5.0")>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "ServerAggiornato", "3.0.2")>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "ServerAggiornato", "3.5.1")>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Operatore", "3.0.2")>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico", "Area", "3.0.2")>
    <Xunit.InlineData("CTMenuStripAssetElencoTrasferimentiDiPostazioni", "NODO_ROOM", "3.5.1")>
    <Xunit.InlineData("CTMenuStripAssetComposizione", "Organizzazione250", "2.5.0")>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "GraficoSLA", "3.5.1")>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "Valutazione", "3.5.1")>
    Public Sub IDialoghiSonoRilasciati(Voce As String, Tipo As String, Versione As String)
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim Aperti As New List(Of Form)
                                        Using Orologio As New Timer With {.Interval = 20}
                                            AddHandler Orologio.Tick, Sub() Aperti.AddRange(Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal AndAlso F.GetType().Name <> "MessageBoxForm" AndAlso Not Aperti.Contains(F)).ToList())
                                            Orologio.Start()
                                            MenuAlberoStrutturaTest.Clic(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Tipo, Versione), Voce, DialogResult.Yes)
                                        End Using
                                        Xunit.Assert.NotEmpty(Aperti)
                                        Xunit.Assert.All(Aperti, Sub(F) Xunit.Assert.True(F.IsDisposed, F.GetType().Name))
                                    End Sub)
    End Sub

    ' The 2.5 list of closed tickets of a hardware flag is titled with the closed-tickets text (Asset.EnumeraChiamateChiuse250).
    <Xunit.Fact>
    Public Sub ElencoChiusoDelFlagHardwareHaIlTitoloDelleChiuse()
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim Titolo As String = Nothing
                                        AddHandler Struttura.RichiestaQueryChiamateChiuse250, Sub(NomeServer, NomeDataBase, Attesa, Versione, Conta1, Conta2, Conta3, Elenco1, Elenco2, Elenco3, NomeQuery) Titolo = NomeQuery
                                        MenuAlberoStrutturaTest.Clic(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "Flag1Hardware", "2.5.0"), "CTMenuStripAssetElencoTicketChiusi", DialogResult.Yes)
                                        Xunit.Assert.StartsWith("Elenco chiamate chiuse per flag ", Titolo)
                                    End Sub)
    End Sub

End Class

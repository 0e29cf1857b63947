Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms

''' <summary>
''' The mends of 012 Asset's list requests (Asset.EnumeraSistemiHardware250, 302 and 350, Asset.Caricamenti) that a
''' run without SQL Server can show: the condition the list passes on for its elements, the joins of
''' the organisation export.
''' </summary>
Public Class AssetElenchiTest

    ' The arguments of each event the control raised, by event name (the last raise kept).
    Private Shared Function Argomenti(Controllo As Control) As Dictionary(Of String, Object())
        Dim Visti As New Dictionary(Of String, Object())
        For Each Evento In Controllo.GetType().GetEvents(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            Dim Parametri = Evento.EventHandlerType.GetMethod("Invoke").GetParameters().Select(Function(P) Expression.Parameter(P.ParameterType)).ToArray()
            Dim Valori = Expression.NewArrayInit(GetType(Object), Parametri.Select(Function(P) Expression.Convert(P, GetType(Object))))
            Dim Registra = Expression.Call(Expression.Constant(Visti), Visti.GetType().GetMethod("set_Item"), Expression.Constant(Evento.Name), Valori)
            Evento.AddEventHandler(Controllo, Expression.Lambda(Evento.EventHandlerType, Registra, Parametri).Compile())
        Next
        Return Visti
    End Function

    ' Sistemi hardware on an area (Asset.EnumeraSistemiHardware250, 302, 350): the condition passed on for the elements
    ' keeps the organisation with the area, not the area alone.
    <Xunit.Theory>
    <Xunit.InlineData("3.0.1", "RichiestaQueryElencoHardwareSistemi250")>
    <Xunit.InlineData("3.0.2", "RichiestaQueryElencoHardwareSistemi250")>
    <Xunit.InlineData("3.5.1", "RichiestaQueryElencoHardwareSistemi350")>
    Public Sub SistemiHardwarePerAreaTengonoLOrganizzazione(Versione As String, Evento As String)
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim Visti = Argomenti(Struttura)
                                        Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "Area", Versione)
                                        Dim Tag = DirectCast(N.Tag, TipoNodo)
                                        Tag.SIDOrganizzazione = Guid.NewGuid : Tag.SIDArea = Guid.NewGuid
                                        MenuAlberoStrutturaTest.Clic(N, "CTMenuStripAssetHardwareElencoSistemiHardware", DialogResult.Yes)
                                        Dim Dove = CStr(Visti(Evento).Last())
                                        Xunit.Assert.Contains("Postazioni.SIDOrganizzazione = '" & Tag.SIDOrganizzazione.ToString & "'", Dove)
                                        Xunit.Assert.Contains("Postazioni.SIDArea = '" & Tag.SIDArea.ToString & "'", Dove)
                                    End Sub)
    End Sub

    ' Esporta elenco of an organisation on 2.5 and 3.0.0 (Asset.Caricamenti, like Asset.EsportaOrganizzazione301E302): the
    ' sub-sub-cost centres are joined on their own sub-cost key, so no hardware row is repeated.
    <Xunit.Theory>
    <Xunit.InlineData("Organizzazione250", "2.5.0", "RichiestaQueryEsportaOrganizzazione250")>
    <Xunit.InlineData("Organizzazione", "3.0.0", "RichiestaQueryEsportaOrganizzazione300")>
    Public Sub EsportaOrganizzazioneUnisceISottoSottoCentriPerIlLoroSottoCentro(Tipo As String, Versione As String, Evento As String)
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim Visti = Argomenti(Struttura)
                                        MenuAlberoStrutturaTest.Clic(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Tipo, Versione), "CTMenuStripAssetEsportaElenco", DialogResult.Yes)
                                        For Each Query In {CStr(Visti(Evento)(3)), CStr(Visti(Evento)(4))}
                                            Xunit.Assert.Contains("and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto", Query)
                                        Next
                                    End Sub)
    End Sub

End Class

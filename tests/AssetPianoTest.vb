Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

''' <summary>
''' 012 Asset, the tree loaders: reloading a floor clears the red access-denied marker an
''' earlier load left under it, before the connection is tried.
''' </summary>
Public Class AssetPianoTest

    <Xunit.Fact>
    Public Sub RicaricaDelPianoTogliLAccessoNegatoDiPrima()
        Using Struttura As New Asset
            Dim Piano As TreeNode = Struttura.Albero.Nodes.Add("Piano")
            Piano.Tag = New TipoNodo(TipoNodoAlberoStruttura.Piano) With {.NomeServer = "np:nessuno", .NomeDataBase = "LanleRix", .VersioneDataBase = New Version(3, 5, 1)}
            Dim Stanza As TreeNode = Piano.Nodes.Add("Stanza")
            Stanza.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ROOM)
            Piano.Nodes.Add("Accesso negato").Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ACCESSONEGATO)
            ' The marker the floor's first-room load (CaricaRoomsPrimoValore) leaves.
            Piano.Nodes.Add("Accesso negato").Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
            Dim CaricaRooms As MethodInfo = GetType(Asset).GetMethod("CaricaRooms", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' No server: the connection error is shown, and only the room node stays.
            Xunit.Assert.Single(FinestreDiProva.Messaggi(Sub() CaricaRooms.Invoke(Struttura, {Piano, Nothing})))
            Xunit.Assert.Equal({Stanza}, Piano.Nodes.Cast(Of TreeNode)())
        End Using
    End Sub

End Class

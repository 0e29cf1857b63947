Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports Ricerche = LanleRix.Forms.TipoRicerca

''' <summary>
''' The browse tree of Trasferisci (007 SfogliaStruttura) acts on the nodes its own
''' loaders build (CaricaOrganizzazione, CaricaSistema and the Carica* it calls). With no SQL Server a
''' loader or procedure reached shows its connection error; a properties item opens its window; a
''' pick raises the control's event for the host.
''' </summary>
Public Class MenuSfogliaStrutturaTest

    Private Const Server As String = "np:nessuno"
    Private Shared ReadOnly Org As Guid = Guid.NewGuid()

    ' Opens the node's branch, as the user did to reach it (the loaders of its folders show their
    ' connection errors here, answered).
    Private Shared Sub Mostra(N As TreeNode)
        Modali(Sub() N.EnsureVisible())
    End Sub

    ' Right-clicks the node, then clicks the item of the control's menu (a disabled item is not clicked).
    Private Shared Function Clic(C As SfogliaStruttura, N As TreeNode, Voce As String, Optional Risposta As DialogResult = DialogResult.Cancel) As List(Of String)
        Mostra(N)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C.Albero, {New MouseEventArgs(MouseButtons.Right, 1, N.Bounds.X + 2, N.Bounds.Y + 2, 0)})
        Xunit.Assert.Same(N, C.Albero.SelectedNode)
        Dim Menu = DirectCast(GetType(SfogliaStruttura).GetField("_ContextMenuStripAsset", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(C), ContextMenuStrip)
        Menu.Close()
        If Not Menu.Items(Voce).Enabled Then Return New List(Of String)
        Return Modali(Sub() Menu.Items(Voce).PerformClick(), Risposta)
    End Function

    ' The control shown in a window, set up by its host for the search Ricerca (the organisation
    ' itself is not found here: its loader shows the connection error, answered).
    Private Shared Sub ConControllo(Ricerca As Ricerche, Prova As Action(Of SfogliaStruttura))
        Using Finestra As New Form, Controllo As New SfogliaStruttura
            Controllo.Dock = DockStyle.Fill
            Finestra.Controls.Add(Controllo)
            Finestra.Show()
            Modali(Sub() Controllo.ImpostaRicerca(Ricerca, Server, "LanleRix", 1, Org))
            Prova(Controllo)
        End Using
    End Sub

    ' The organisation as CaricaOrganizzazione builds it.
    Private Shared Function Organizzazione(C As SfogliaStruttura) As TreeNode
        Dim N As TreeNode = C.Albero.Nodes.Add("Organizzazione")
        N.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ORGANIZZAZIONI) With {.NomeServer = Server, .NomeDataBase = "LanleRix", .SIDOrganizzazione = Org}
        Return N
    End Function

    ' A child as the loaders build it: its kind, the ids of its parent, and its own id (Proprio).
    Private Shared Function Figlio(Padre As TreeNode, Tipo As String, Optional Proprio As Action(Of Object) = Nothing) As TreeNode
        Dim N As TreeNode = Padre.Nodes.Add(Tipo)
        Dim P As Object = Padre.Tag
        N.Tag = New TipoNodo(CType([Enum].Parse(GetType(TipoNodoAlberoStruttura), Tipo, True), TipoNodoAlberoStruttura)) With {
            .SIDOrganizzazione = P.SIDOrganizzazione, .SIDGruppoDiServizi = P.SIDGruppoDiServizi, .SIDFornitore = P.SIDFornitore, .SIDArea = P.SIDArea, .SIDSito = P.SIDSito,
            .SIDBuilding = P.SIDBuilding, .SIDPiano = P.SIDPiano, .SIDRoom = P.SIDRoom}
        If Proprio IsNot Nothing Then Proprio(N.Tag)
        Return N
    End Function

    ' A supplier as CaricaFornitori builds it, in the Fornitori folder of the system branch.
    Private Shared Function Fornitore(C As SfogliaStruttura) As TreeNode
        Dim Fornitori = Figlio(Figlio(Organizzazione(C), "Sistema"), "Fornitori")
        Return Figlio(Fornitori, "Fornitore", Sub(T) T.SIDFornitore = Guid.NewGuid())
    End Function

    ' A contract as CaricaContratti builds it (New TipoNodo(193)) under its supplier.
    Private Shared Function Contratto(C As SfogliaStruttura) As TreeNode
        Return Figlio(Fornitore(C), "SistemaFornitoriFornitoreContrattiContratto", Sub(T) T.SIDContratto = Guid.NewGuid())
    End Function

    ' A double-click picks the node the search asks for: a contract, a workstation of a room loaded
    ' whole from a 3.5 database (CaricaPostazioni350), the first room of a floor (CaricaRoomsPrimoValore);
    ' before, the control answered that no contract, workstation or room was selected.
    <Xunit.Theory>
    <Xunit.InlineData(Ricerche.CERCA_CONTRATTO, "", "Evento_ContrattoSelezionato")>
    <Xunit.InlineData(Ricerche.TRASFERISCI_HARDWARE, "NODO_POSTAZIONE", "Evento_PostazioneSelezionata")>
    <Xunit.InlineData(Ricerche.TRASFERISCI_POSTAZIONE, "LanleRixRoom", "Evento_RoomSelezionata")>
    Public Sub DoppioClicSceglieIlNodo(Ricerca As Ricerche, Tipo As String, Evento As String)
        ConControllo(Ricerca, Sub(C)
                                  Dim N As TreeNode
                                  If Tipo = "NODO_POSTAZIONE" Then
                                      N = Figlio(Figlio(Organizzazione(C), "Room", Sub(T) T.SIDRoom = Guid.NewGuid()), Tipo, Sub(T) T.SIDPostazione = Guid.NewGuid())
                                  ElseIf Tipo = "LanleRixRoom" Then
                                      N = Figlio(Figlio(Organizzazione(C), "Piano", Sub(T) T.SIDPiano = Guid.NewGuid()), Tipo, Sub(T) T.SIDRoom = Guid.NewGuid())
                                  Else
                                      N = Contratto(C)
                                  End If
                                  Dim Sollevati = Eventi(C)
                                  Mostra(N)
                                  Modali(Sub() C.Albero.SelectedNode = N)
                                  Modali(Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C.Albero, {EventArgs.Empty}))
                                  Xunit.Assert.Contains(Evento, Sollevati)
                              End Sub)
    End Sub

    ' The menu items a right-click enables on a contract, a supplier and an organisation reach their
    ' job: the delete procedure (after the confirmation), the properties window, a new contract of
    ' the supplier, a new area of the organisation.
    <Xunit.Theory>
    <Xunit.InlineData(Ricerche.CERCA_CONTRATTO, "Contratto", "CTMenuStripAssetElimina", "MessageBoxForm", 2)>
    <Xunit.InlineData(Ricerche.CERCA_CONTRATTO, "Contratto", "CTMenuStripAssetProprietà", "FormProprietàContratto350", 1)>
    <Xunit.InlineData(Ricerche.CERCA_FORNITORE, "Fornitore", "CTMenuStripAssetProprietà", "FormProprietàFornitore350", 1)>
    <Xunit.InlineData(Ricerche.CERCA_CONTRATTO, "Fornitore", "CTMenuStripAssetNuovo", "FormProprietàContratto350", 1)>
    <Xunit.InlineData(Ricerche.TRASFERISCI_POSTAZIONE, "Organizzazione", "CTMenuStripAssetNuovo", "MessageBoxForm", 2)>
    Public Sub VoceAgisceSulNodo(Ricerca As Ricerche, Nodo As String, Voce As String, Attesa As String, Quante As Integer)
        ConControllo(Ricerca, Sub(C)
                                  Dim N As TreeNode = If(Nodo = "Contratto", Contratto(C), If(Nodo = "Fornitore", Fornitore(C), Organizzazione(C)))
                                  Dim Viste = Clic(C, N, Voce, DialogResult.Yes)
                                  Xunit.Assert.Contains(Attesa, Viste)
                                  Xunit.Assert.True(Viste.Count >= Quante)
                              End Sub)
    End Sub

    ' Aggiorna drops the children of the kind the node's loader builds and runs that loader: the
    ' contracts of a supplier, the service groups of their folder, the areas of an organisation.
    <Xunit.Theory>
    <Xunit.InlineData(Ricerche.CERCA_CONTRATTO, "Fornitore", "SistemaFornitoriFornitoreContrattiContratto")>
    <Xunit.InlineData(Ricerche.CERCA_SERVIZIO_ENTERPRISE, "GruppiDiServiziEnterprise", "GruppoDiServiziDiServizi")>
    <Xunit.InlineData(Ricerche.TRASFERISCI_HARDWARE, "Organizzazione", "Area")>
    Public Sub AggiornaRicaricaIlNodo(Ricerca As Ricerche, Nodo As String, Tipo As String)
        ConControllo(Ricerca, Sub(C)
                                  Dim N As TreeNode = If(Nodo = "Fornitore", Fornitore(C), Organizzazione(C))
                                  If Nodo = "GruppiDiServiziEnterprise" Then N = Figlio(Figlio(Figlio(N, "Sistema"), "ServiziEnterprise"), Nodo)
                                  Figlio(N, Tipo)
                                  Xunit.Assert.Contains("MessageBoxForm", Clic(C, N, "CTMenuStripAssetAggiorna"))
                                  Xunit.Assert.DoesNotContain(N.Nodes.Cast(Of TreeNode)(), Function(F) F.Text = Tipo)
                              End Sub)
    End Sub

    ' Expanding a supplier in the contract search loads all its contracts (its loader put only the
    ' default one under it).
    <Xunit.Fact>
    Public Sub EspandereUnFornitoreCaricaIContratti()
        ConControllo(Ricerche.CERCA_CONTRATTO, Sub(C)
                                                      Dim N As TreeNode = Fornitore(C)
                                                      Figlio(N, "GruppoTabelleProtetteTabella", Sub(T) T.SIDContratto = T.SIDFornitore)
                                                      Mostra(N)
                                                      Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() N.Expand()))
                                                  End Sub)
    End Sub

    ' The item chosen in the search dialog (FormRicercaNodoInStruttura builds its node as CONTRATTO,
    ' GRUPPO_DI_SERVIZI, POSTAZIONE or HARDWARE) is shown: the branch that holds it is loaded.
    <Xunit.Theory>
    <Xunit.InlineData(Ricerche.CERCA_CONTRATTO, "CONTRATTO")>
    <Xunit.InlineData(Ricerche.CERCA_SERVIZIO_ENTERPRISE, "GRUPPO_DI_SERVIZI")>
    <Xunit.InlineData(Ricerche.CERCA_POSTAZIONE, "POSTAZIONE")>
    <Xunit.InlineData(Ricerche.CERCA_HARDWARE, "HARDWARE")>
    Public Sub LaRicercaMostraIlNodoScelto(Ricerca As Ricerche, Tipo As String)
        ConControllo(Ricerca, Sub(C)
                                  Dim Sistema = Figlio(Organizzazione(C), "Sistema")
                                  Select Case Ricerca
                                      Case Ricerche.CERCA_CONTRATTO : Figlio(Sistema, "Fornitori")
                                      Case Ricerche.CERCA_SERVIZIO_ENTERPRISE : Figlio(Figlio(Sistema, "ServiziEnterprise"), "GruppiDiServiziEnterprise")
                                      Case Ricerche.CERCA_POSTAZIONE : Dim Cartella = Figlio(Sistema, "PostazioniDiScarico") : Figlio(Cartella, "Ingresso") : Figlio(Cartella, "Uscita")
                                      Case Else : Dim Cartella = Figlio(Sistema, "TipologieCaricoScarico") : Figlio(Cartella, "Carico") : Figlio(Cartella, "Scarico")
                                  End Select
                                  Dim Scelto As New TreeNode
                                  Scelto.Tag = New TipoNodo(CType([Enum].Parse(GetType(TipoNodoAlberoStruttura), Tipo, True), TipoNodoAlberoStruttura)) With {
                                      .SIDOrganizzazione = Org, .SIDFornitore = Guid.NewGuid(), .SIDContratto = Guid.NewGuid(), .SIDGruppoDiServizi = Guid.NewGuid(),
                                      .SIDServizioEnterprise = Guid.NewGuid(), .SIDArea = Guid.NewGuid(), .SIDPostazione = Guid.NewGuid(), .SIDHardware = Guid.NewGuid()}
                                  Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() C.MostraEspandiNodo(Scelto)))
                              End Sub)
    End Sub

End Class

' Drives the structure tree's context menu the way a user would. Nodo builds tagged nodes in an
' Asset control shown in a bare window. Clic selects a node with a simulated right mouse press,
' clicks a menu item, and uses a timer to answer every modal window the item opens. ConAlbero must
' wrap each test, because the control has to be shown, configured and connected before any nodes
' are added. The window names Clic returns, the entries Eventi gathers and the shared Messaggi
' list are what the theories assert on.
Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

''' <summary>
''' The items of the structure tree's context menu act on the nodes as the tree's loaders
''' build them, for each database version (012 Asset). With no SQL Server a loader reached shows the
''' hourglass and its connection error, a property or list item opens its window or asks the host
''' for its list.
''' </summary>
Public Class MenuAlberoStrutturaTest

    ''' <summary>
    ''' Every node Nodo builds carries this server name, and ConAlberoMostrato connects to it too,
    ''' so any database call made through the menu reaches no server.
    ''' </summary>
    Private Const Server As String = "np:nessuno"

    ' A node as the loader of its version builds it, already loaded (so that showing it loads nothing).
    Friend Shared Function Nodo(Padre As TreeNodeCollection, Nome As String, Versione As String) As TreeNode
        ' Add(Nome) sets both the node's text and its key to Nome, so the text the tests later
        ' look for (such as "Sito") is the enum name exactly as written in the test data.
        Dim N As TreeNode = Padre.Add(Nome)
        ' The version string goes through New Version, so it needs two to four numeric parts
        ' ("3.5.1" works). The type comes from the same name through Tipo, and the database name
        ' is fixed.
        N.Tag = New TipoNodo(Tipo(Nome)) With {.NomeServer = Server, .NomeDataBase = "LanleRix", .VersioneDataBase = New Version(Versione), .NodoAperto = True}
        ' The node is returned so a caller can change it further, as AggiornaRicaricaIlNodo does
        ' when it overwrites Text.
        Return N
    End Function

    ''' <summary>
    ''' Parsing ignores case, so "Area" and "area" give the same member.
    ''' </summary>
    Private Shared Function Tipo(Nome As String) As TipoNodoAlberoStruttura
        ' A name that matches no member makes Parse throw ArgumentException, so a mistyped
        ' InlineData value fails before any click.
        Return CType([Enum].Parse(GetType(TipoNodoAlberoStruttura), Nome, True), TipoNodoAlberoStruttura)
    End Function

    ' The texts of the message boxes the last Clic answered.
    Private Shared Messaggi As New List(Of String)

    ' Right-clicks the node and clicks the item (then runs Poi); returns the modal windows it opened
    ' (message boxes too), each answered with Risposta, also when a closed one is shown again.
    Friend Shared Function Clic(N As TreeNode, Voce As String, Optional Risposta As DialogResult = DialogResult.Cancel, Optional Poi As Action = Nothing) As List(Of String)
        ' Viste gets one type name each time a modal window is first seen. Gestite holds the
        ' windows already answered that have not closed yet.
        Dim Albero As TreeView = N.TreeView, Viste As New List(Of String), Gestite As New List(Of Form)
        ' EnsureVisible expands and scrolls so that N.Bounds holds the node's real position, which
        ' the mouse point below is taken from.
        N.EnsureVisible()
        ' OnMouseDown is protected, so it is called through reflection. The point lies two pixels
        ' inside the node's top-left corner: a node at (19, 0) gets a press at (21, 2).
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Albero, {New MouseEventArgs(MouseButtons.Right, 1, N.Bounds.X + 2, N.Bounds.Y + 2, 0)})
        ' If the press did not select N, the test stops here instead of clicking the item while
        ' some other node is selected.
        Xunit.Assert.Same(N, Albero.SelectedNode)
        ' Cleared on each click, so Messaggi.Last() in a test refers to a message box from that
        ' test's own click.
        Messaggi.Clear()
        ' A Windows Forms timer ticks on the UI thread, including while a modal dialog runs its
        ' own message loop, so it can reach windows opened from inside PerformClick below.
        Using Orologio As New Timer With {.Interval = 100}
            AddHandler Orologio.Tick, Sub()
                                          ' A window answered on an earlier tick that is still
                                          ' open gets Cancel on every later tick, so one that
                                          ' ignored its first answer is still dismissed and
                                          ' PerformClick can return. ToList takes a snapshot,
                                          ' since closing forms changes OpenForms.
                                          For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Gestite.Contains(A)).ToList()
                                              ' BeginInvoke posts the change so that it runs from
                                              ' the form's message loop after this tick handler
                                              ' returns.
                                              F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = DialogResult.Cancel))
                                          Next
                                          ' The first loop has already run on this tick, so a
                                          ' window found here for the first time is not also
                                          ' cancelled on the same tick.
                                          For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Gestite.Contains(A)).ToList()
                                              ' The runtime type name is recorded, for example
                                              ' "MessageBoxForm" for a message box, which is what
                                              ' the InlineData rows compare against.
                                              Gestite.Add(F) : Viste.Add(F.GetType().Name)
                                              ' Removing the window on close lets it be recorded
                                              ' and answered again if it is shown once more,
                                              ' instead of only receiving Cancel from the first
                                              ' loop.
                                              AddHandler F.FormClosed, Sub() Gestite.Remove(F)
                                              ' For message boxes, and for forms whose Tag is a
                                              ' String, the values of all non-public String fields
                                              ' are joined with spaces. This is how the text
                                              ' checked by
                                              ' CreaTicketSenzaConteggioNonApreLaProcedura is
                                              ' captured.
                                              If TypeOf F.Tag Is String OrElse F.GetType().Name = "MessageBoxForm" Then Messaggi.Add(String.Join(" ", F.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(C) C.FieldType Is GetType(String)).Select(Function(C) C.GetValue(F))))
                                              ' The second argument, True, makes Find search
                                              ' nested containers as well as the form's direct
                                              ' children.
                                              Dim OK = F.Controls.Find("ButtonOK", True)
                                              ' When the answer is Yes and the form has an OK
                                              ' button, the button itself is clicked, so the form
                                              ' runs its own OK handling. Otherwise DialogResult
                                              ' is set to Risposta, which closes a modal form.
                                              If Risposta = DialogResult.Yes AndAlso OK.Length > 0 Then F.BeginInvoke(New MethodInvoker(AddressOf DirectCast(OK(0), Button).PerformClick)) Else F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = Risposta))
                                          Next
                                      End Sub
            ' The timer starts before the click because PerformClick does not return until every
            ' window it opened modally has closed.
            Orologio.Start()
            ' Trova returns Nothing for an unknown item name, so a mistyped name fails here with a
            ' NullReferenceException.
            Trova(Albero.ContextMenuStrip.Items, Voce).PerformClick()
            ' Poi runs while the timer is still ticking, so windows it opens, such as the rename
            ' error, are answered as well. The timer is disposed only afterwards.
            If Poi IsNot Nothing Then Poi()
        End Using
        ' Names appear in the order the windows were first seen, with one entry for each time a
        ' window is shown.
        Return Viste
    End Function

    ''' <summary>
    ''' Searches the menu depth-first, including every drop-down below it. The first item with a
    ''' matching Name wins, and Nothing means there was no match anywhere.
    ''' </summary>
    Friend Shared Function Trova(Voci As ToolStripItemCollection, Nome As String) As ToolStripItem
        For Each V As ToolStripItem In Voci
            If V.Name = Nome Then Return V
            ' A drop-down item's sub-items are searched, and a match found there is returned.
            ' Otherwise the loop goes on to the next sibling.
            If TypeOf V Is ToolStripDropDownItem AndAlso Trova(DirectCast(V, ToolStripDropDownItem).DropDownItems, Nome) IsNot Nothing Then Return Trova(DirectCast(V, ToolStripDropDownItem).DropDownItems, Nome)
        Next
        Return Nothing
    End Function

    ' Runs Prova on a tree shown in a window, after the control has connected once (an unreachable root).
    Friend Shared Sub ConAlbero(Prova As Action(Of Asset))
        ' The browse window of the transfers saves its size here; put back as it was.
        ConChiaveRipristinata("Software\GarbeVo\DimensioneFinestre\FinestraSfogliaStruttura", Sub() ConAlberoMostrato(Prova))
    End Sub

    Private Shared Sub ConAlberoMostrato(Prova As Action(Of Asset))
        ' A plain form hosts the control. Both are disposed when Prova ends, so each test case
        ' starts with a new tree.
        Using Finestra As New Form, Struttura As New Asset
            Struttura.Dock = DockStyle.Fill
            Finestra.Controls.Add(Struttura)
            ' The form is shown first so the tree has handles; node bounds and the mouse handling
            ' used by Clic need the control on screen.
            Finestra.Show()
            ' The console version is always 3.5.1; each node carries its own database version from
            ' Nodo.
            Struttura.ConfiguraAssetVersioneConsole(New Version(3, 5, 1))
            ' Connects once to the unreachable server. Prova then adds its own nodes to this same
            ' tree.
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
    <Xunit.InlineData("ModuliStampaServizi", "3.5.1", "ModuliStampaSconosciuto")>
    <Xunit.InlineData("ModuliStampaFattureAcquisto", "3.5.1", "PAGINA_BolleStampa")>
    <Xunit.InlineData("LocalToolsModuliStampaTicketSupportoModuliGenerici", "3.5.1", "ModuloStampaBollaEntrataMerce")>
    <Xunit.InlineData("ModuloStampaBollaEntrataMerce", "3.5.1", "PAGINA_BolleStampa")>
    <Xunit.InlineData("GruppoDiOggetti", "3.5.1", "TNAS_Hardware")>
    <Xunit.InlineData("RuoloTecnico", "3.0.2", "PostazioneDinamica")>
    Public Sub AggiornaRicaricaIlNodo(Radice As String, Versione As String, Figlio As String)
        ConAlbero(Sub(Struttura)
                      ' The node under test is added as a root of the tree.
                      Dim N As TreeNode = Nodo(Struttura.Albero.Nodes, Radice, Versione)
                      ' The system folder comes first; a 2.5 organisation builds it as an area.
                      If Figlio <> "" Then Nodo(N.Nodes, If(Radice = "Organizzazione250", "Area", "Sistema"), Versione).Text = "Sistema" : Nodo(N.Nodes, Figlio, Versione)
                      Dim Clessidra As Boolean
                      ' The flag records whether the control asked for the hourglass cursor during
                      ' the click.
                      AddHandler Struttura.MostraCursoreClessidra, Sub() Clessidra = True
                      ' Each window the click opens is answered with the default, Cancel.
                      Dim Viste = Clic(N, "CTMenuStripAssetAggiorna")
                      ' The connection error must be shown in every row, whether a root or a
                      ' structure node was refreshed.
                      Xunit.Assert.Contains("MessageBoxForm", Viste)
                      If Figlio <> "" Then
                          Xunit.Assert.True(Clessidra)
                          ' The child of the loader's kind is gone; in the example above, "Sito"
                          ' no longer appears.
                          Xunit.Assert.DoesNotContain(N.Nodes.Cast(Of TreeNode)(), Function(C) C.Text = Figlio)
                          ' The system folder survives and stays first, so only children of the
                          ' loader's kind are dropped.
                          Xunit.Assert.Equal("Sistema", N.FirstNode.Text)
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
    <Xunit.InlineData("ModuliStampaTicketAssetGeneric", "3.5.1")>
    <Xunit.InlineData("ModuliStampaEtichette", "3.0.2")>
    <Xunit.InlineData("LocalToolsModuliStampaElementiAssetModuliPerPostazioni", "3.5.1")>
    <Xunit.InlineData("ModuloStampaSottoConto", "3.5.1")>
    Public Sub NuovoCreaNellaCartella(Cartella As String, Versione As String)
        ' At least one modal window must open, either the error of the write or the item's dialog;
        ' each is answered Cancel.
        ConAlbero(Sub(Struttura) Xunit.Assert.NotEmpty(Clic(Nodo(Struttura.Albero.Nodes, Cartella, Versione), "CTMenuStripAssetNuovo")))
    End Sub

    ' Rinomina (group 5): the new label of a manufacturer, a 2.5 model, a support group, a cost
    ' centre is written to the database (here its error is shown and the edit is undone).
    <Xunit.Theory>
    <Xunit.InlineData("Produttore", "3.5.1")>
    <Xunit.InlineData("ModelloHardware", "2.5.0")>
    <Xunit.InlineData("GruppoSupporto", "3.0.0")>
    <Xunit.InlineData("TipoCentroCosto", "3.5.1")>
    <Xunit.InlineData("Flag3Hardware", "3.0.2")>
    <Xunit.InlineData("PAGINA_Report", "3.5.1")>
    Public Sub RinominaScriveIlNuovoNome(Voce As String, Versione As String)
        ConAlbero(Sub(Struttura)
                      Dim N As TreeNode = Nodo(Struttura.Albero.Nodes, Voce, Versione)
                      ' The event arguments carry the label typed by the "user"; the handler's
                      ' decision is read back from them afterwards.
                      Dim Modifica As New NodeLabelEditEventArgs(N, "Nuovo nome")
                      ' Poi raises AfterLabelEdit after the menu click, as if typing had finished,
                      ' and the timer answers the error message it leads to.
                      Xunit.Assert.Contains("MessageBoxForm", Clic(N, "CTMenuStripAssetRinomina", Poi:=Sub() GetType(TreeView).GetMethod("OnAfterLabelEdit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Struttura.Albero, {Modifica})))
                      ' CancelEdit set by the handler means the tree keeps the old label after the
                      ' failed write.
                      Xunit.Assert.True(Modifica.CancelEdit)
                  End Sub)
    End Sub

    ' The other items on the nodes the loaders of each version build: the window they open, the
    ' event they raise for the host, or the message their database call shows (answered Risposta).
    <Xunit.Theory>
    <Xunit.InlineData("CTMenuStripAssetElimina", "Hardware", "3.5.1", "MessageBoxForm", 2)>
    <Xunit.InlineData("CTMenuStripAssetElimina", "NODO_ROOM", "3.0.2", "MessageBoxForm", 2)>
    <Xunit.InlineData("CTMenuStripAssetElimina", "Produttore", "3.5.0", "MessageBoxForm", 2)>
    <Xunit.InlineData("CTMenuStripAssetElimina", "GruppoSupporto", "3.5.1", "MessageBoxForm", 2)>
    <Xunit.InlineData("CTMenuStripAssetElimina", "ServizioEnterprise", "3.0.2", "MessageBoxForm", 2)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "Organizzazione250", "2.5.0", "FormProprietàOrganizzazione250", 0)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "Hardware", "3.5.1", "FormProprietàOggettoHardware350", 0)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "GruppoSupporto", "3.5.1", "FormProprietàGruppoSupporto350", 0)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "TipoGruppoSupporto1", "3.5.1", "FormProprietàTipoGruppoSupporto350", 0)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "ServizioEnterprise", "3.0.2", "FormProprietàServizioEnterprise302", 0)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "ChiamataAziendale", "3.5.1", "FormProprietàTipoChiamata", 0)>
    <Xunit.InlineData("CTMenuStripAssetTrasferisci", "NodoPostazione", "3.5.0", "FormTrasferimentiSfogliaStruttura", 0)>
    <Xunit.InlineData("CTMenuStripAssetTrasferisci", "Device", "3.0.2", "FormTrasferimentiSfogliaStruttura", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTrasferimentiDiPostazioni", "NODO_ROOM", "3.5.1", "FormInserimentoData", 1)>
    <Xunit.InlineData("CTMenuStripAssetElencoTrasferimentiDiOggetti", "Device", "3.5.1", "RichiestaQueryTrasferimentiHardware", 0)>
    <Xunit.InlineData("CTMenuStripAssetCerca", "ServerAggiornabile", "3.5.1", "RichiestaRicerca", 0)>
    <Xunit.InlineData("CTMenuStripAssetCerca", "Sito", "3.0.1", "RichiestaRicerca", 0)>
    <Xunit.InlineData("CTMenuStripAssetCerca", "ListeDiApprovazioneOggettoHardwareApprovati", "3.5.1", "FormCercaOggettiInListaApprovazione", 0)>
    <Xunit.InlineData("CTMenuStripAssetCerca", "Connector350ListeDiApprovazioneListaPostazioniApprovate", "3.5.1", "FormCercaPostazioniInListaApprovazione", 0)>
    <Xunit.InlineData("CTMenuStripAssetEsportaSalva", "Postazione", "3.5.1", "DialogForm", 0)>
    <Xunit.InlineData("CTMenuStripAssetEsportaSalva", "ModuloStampaBollaEntrataMerce", "3.5.1", "DialogForm", 0)>
    <Xunit.InlineData("CTMenuStripAssetEsportaElenco", "Organizzazione", "3.5.1", "RichiestaQueryEsportaOrganizzazione350", 1)>
    <Xunit.InlineData("CTMenuStripAssetEsportaElenco", "Organizzazione250", "2.5.0", "RichiestaQueryEsportaOrganizzazione250", 1)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Area", "3.0.2", "RichiestaQueryChiamateAperte250", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Organizzazione", "3.5.0", "RichiestaQueryChiamateAperte350", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Room", "3.5.1", "RichiestaQueryChiamateAperte351", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "Organizzazione250", "2.5.0", "RichiestaQueryChiamateChiuse250", 1)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "ServerAggiornato", "3.5.0", "RichiestaQueryChiamateChiuse350", 1)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "ServerAggiornato", "3.5.1", "RichiestaQueryChiamateChiuse351", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraPostazioniTutte", "Area", "2.5.0", "RichiestaQueryPostazioni250", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraPostazioniTutte", "ServerAggiornato", "3.5.0", "RichiestaQueryPostazioni350", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraPostazioniTutte", "ServerAggiornato", "3.5.1", "RichiestaQueryPostazioni351", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraPostazioniTipoSpecifico", "Area", "3.5.0", "RichiestaQueryPostazioni350", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiOvunque", "ServerAggiornato", "3.0.1", "RichiestaQueryHardware250", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiOvunque", "Area", "3.5.0", "RichiestaQueryHardware350", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiOvunque", "Sito", "3.5.1", "RichiestaQueryHardware351", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraAccessoriOvunque", "ModelloHardware", "3.0.1", "RichiestaQueryHardware250", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraAccessoriOvunque", "Hardware", "3.5.0", "MessageBoxForm", 1)>
    <Xunit.InlineData("CTMenuStripAssetAmministratoriLocaliElencoAmministratori", "Area", "3.5.1", "RichiestaQueryElencoAmministratoriLocali350", 1)>
    <Xunit.InlineData("CTMenuStripAssetSoftwareElencoSistemiOperativi", "Area", "3.0.1", "RichiestaQueryElencoSoftwareSistemiOperativi250", 1)>
    <Xunit.InlineData("CTMenuStripAssetHardwareElencoSistemiHardware", "Area", "3.0.1", "RichiestaQueryElencoHardwareSistemi250", 1)>
    <Xunit.InlineData("CTMenuStripAssetHardwareElencoSistemiHardware", "Area", "3.5.1", "RichiestaQueryElencoHardwareSistemi350", 1)>
    <Xunit.InlineData("CTMenuStripAssetSoftwareElencoApplicazioni", "Area", "3.0.1", "RichiestaQueryElencoSoftwareApplicazioni250", 1)>
    <Xunit.InlineData("CTMenuStripAssetSoftwareElencoApplicazioni", "Area", "3.5.1", "RichiestaQueryElencoSoftwareApplicazioni350", 1)>
    <Xunit.InlineData("CTMenuStripAssetHardwareElencoComponentiHardware", "Area", "3.5.1", "RichiestaQueryElencoHardwareComponenti350", 1)>
    <Xunit.InlineData("CTMenuStripAssetComposizione", "Organizzazione250", "2.5.0", "FormSceltaFraDueTipiDiOggettoPerGraficoComposizione", 1)>
    <Xunit.InlineData("CTMenuStripAssetComposizione", "TipoProblema", "3.5.1", "RichiestaQueryComposizione", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraFornitori", "ServerAggiornato", "3.5.1", "RichiestaQueryFornitori350", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraContratti", "ServerAggiornato", "3.5.1", "RichiestaQueryContratti350", 1)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "GraficoBackLog", "3.5.1", "RichiestaQueryGraficoBacklogTicket", 1)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "Valutazione", "3.5.1", "RichiestaQueryGraficoValutazioneTicket", 1)>
    <Xunit.InlineData("CTMenuStripAssetProprietà", "GrafSupportoSLA", "3.0.2", "FormSceltaFraTempiPerGraficoSLA", 1)>
    <Xunit.InlineData("CTMenuStripAssetElimina", "Flag2Hardware", "3.5.1", "MessageBoxForm", 2)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Flag2Hardware", "2.5.0", "RichiestaQueryChiamateAperte250", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Flag3Hardware", "3.0.1", "RichiestaQueryChiamateAperte250", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Flag2Hardware", "3.5.0", "RichiestaQueryChiamateAperte350", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketAperti", "Flag3Hardware", "3.5.1", "RichiestaQueryChiamateAperte351", 0)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "Flag2Hardware", "2.5.0", "RichiestaQueryChiamateChiuse250", 1)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "Flag3Hardware", "3.0.3", "RichiestaQueryChiamateChiuse250", 1)>
    <Xunit.InlineData("CTMenuStripAssetElencoTicketChiusi", "Flag2Hardware", "3.5.1", "RichiestaQueryChiamateChiuse351", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiOvunque", "Flag2Hardware", "2.5.0", "RichiestaQueryHardware250", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiOvunque", "Flag3Hardware", "3.0.0", "RichiestaQueryHardware250", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiOvunque", "Flag2Hardware", "3.0.2", "RichiestaQueryHardware250", 1)>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiOvunque", "Flag3Hardware", "3.5.0", "RichiestaQueryHardware350", 1)>
    <Xunit.InlineData("CTMenuStripAssetHardwareElencoSistemiHardware", "Flag2Hardware", "3.0.1", "RichiestaQueryElencoHardwareSistemi250", 1)>
    <Xunit.InlineData("CTMenuStripAssetHardwareElencoSistemiHardware", "Flag3Hardware", "3.5.1", "RichiestaQueryElencoHardwareSistemi350", 1)>
    <Xunit.InlineData("CTMenuStripAssetHardwareElencoComponentiHardware", "Flag2Hardware", "3.5.0", "RichiestaQueryElencoHardwareComponenti350", 1)>
    <Xunit.InlineData("CTMenuStripAssetSoftwareElencoApplicazioni", "Flag3Hardware", "3.0.2", "RichiestaQueryElencoSoftwareApplicazioni250", 1)>
    <Xunit.InlineData("CTMenuStripAssetServiziElencoServizi", "Flag2Hardware", "3.5.1", "RichiestaQueryElencoServizi350", 1)>
    <Xunit.InlineData("CTMenuStripAssetAmministratoriLocaliElencoAmministratori", "Flag3Hardware", "3.5.0", "RichiestaQueryElencoAmministratoriLocali350", 1)>
    Public Sub VoceAgisceSulNodo(Voce As String, Tipo As String, Versione As String, Atteso As String, Risposta As Integer)
        ConAlbero(Sub(Struttura)
                      ' The collection Eventi returns is taken before the click and read after it.
                      Dim Sollevati = Eventi(Struttura)
                      ' Risposta 0 answers every window Cancel; any other value answers Yes, so an
                      ' OK button present is clicked.
                      Dim Viste = Clic(Nodo(Struttura.Albero.Nodes, Tipo, Versione), Voce, If(Risposta = 0, DialogResult.Cancel, DialogResult.Yes))
                      ' Atteso may be a window's type name or an entry gathered by Eventi; either
                      ' one satisfies the check.
                      Xunit.Assert.Contains(Atteso, Viste.Concat(Sollevati))
                      ' Risposta also sets the least number of modal windows expected. The Elimina
                      ' rows, for example, need at least two, each answered Yes.
                      Xunit.Assert.True(Viste.Count >= Risposta)
                  End Sub)
    End Sub

    ' Crea ticket (group 11): from 3.5.0 too the ticket opens only once the count of the object's
    ' open tickets is answered, as up to 3.0.3; with no count (no database) the wizard stays closed.
    <Xunit.Theory>
    <Xunit.InlineData("3.5.0")>
    <Xunit.InlineData("3.5.1")>
    Public Sub CreaTicketSenzaConteggioNonApreLaProcedura(Versione As String)
        ConAlbero(Sub(Struttura)
                      ' The postazione node is built at 3.5.0 or 3.5.1, and the windows the click
                      ' opens are answered Cancel.
                      Dim Viste = Clic(Nodo(Struttura.Albero.Nodes, "NodoPostazione", Versione), "CTMenuStripAssetCreaTicket")
                      Xunit.Assert.Contains("MessageBoxForm", Viste)
                      ' Messaggi is filled only by this click, so Last() is the most recent
                      ' message box it opened; the assertion above makes sure one was shown.
                      Xunit.Assert.Contains("chiamate già aperte", Messaggi.Last())
                      ' The ticket wizard must not be among the windows opened, since the count of
                      ' open tickets could not be read.
                      Xunit.Assert.DoesNotContain("FormWizardNuovaChiamata350", Viste)
                  End Sub)
    End Sub


    ' Sistemi hardware / operativi up to 3.0.1: a node they have no list for raises
    ' no list request with an empty query.
    <Xunit.Theory>
    <Xunit.InlineData("CTMenuStripAssetHardwareElencoSistemiHardware")>
    <Xunit.InlineData("CTMenuStripAssetSoftwareElencoSistemiOperativi")>
    Public Sub SistemiSenzaElencoNonChiedonoNulla(Voce As String)
        ConAlbero(Sub(Struttura)
                      Dim Sollevati = Eventi(Struttura)
                      ' Even answered Yes, clicking the item on a 3.0.1 Carico node must lead to
                      ' no request.
                      Clic(Nodo(Struttura.Albero.Nodes, "Carico", "3.0.1"), Voce, DialogResult.Yes)
                      ' An empty collection means nothing was gathered by Eventi during the click.
                      Xunit.Assert.Empty(Sollevati)
                  End Sub)
    End Sub

End Class

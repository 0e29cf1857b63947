' Refreshes one branch of the structure tree shown by the Asset control when the Aggiorna item of
' its context menu is clicked. The handler reads the server, database, database version and node
' kind from the selected node's Tag, then runs the single Case that matches the node kind. Server
' nodes reconnect or reload the whole structure. Most other kinds first walk the node's direct
' children and remove those of the one kind that belongs under it, then call a loader on the same
' node, often choosing the loader by database version. Children of other kinds stay in place, and
' kinds with no Case are left as they are.
Imports Microsoft.VisualBasic.Devices

Imports LanleRix.NomiTabelle
Imports LanleRix.StoredProcedures
Imports System.Drawing.Printing
Imports LanleRix.Reporting
Imports System.ServiceProcess
Imports LanleRix.Struttura.Filtri
Imports LanleRix.StoredProcedures.Utility
Imports LanleRix.Struttura.ElementiAlbero
Imports LanleRix.Struttura.CostantiGlobali
Imports LanleRix.Struttura.FunzioniGlobali
Imports LanleRix.ModuliStampa
Imports LanleRix.Struttura.ElementiAlberoComputer
Imports LanleRix.IconeHardware
Imports LanleRix.NomiColonne

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

   
    ''' <summary>
    ''' Handles the Click of the Aggiorna menu item and acts on whatever node is selected in Albero
    ''' when the handler reads it. All the work runs inside this handler on the thread that raised
    ''' the event. Nothing here catches exceptions, so a failing Tag lookup or loader call
    ''' propagates out of the Click event.
    ''' </summary>
    Private Sub CTMenuStripAssetAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetAggiorna.Click
        ' Application.DoEvents processes window messages that are already queued before the
        ' refresh starts, so pending painting, such as the menu closing, can run first. Other
        ' queued input also runs here, so the selection read on the next lines is the one in
        ' effect after those messages.
        Application.DoEvents()

        ' myNode is the node being refreshed. TN is the cursor that walks its direct children, and
        ' TNPostazioni holds the sibling after TN, read before TN may be removed. Each of the
        ' three is assigned again before it is read.
        Dim myNode, TN, TNPostazioni As New TreeNode
        Dim Tipo As New TipoNodoAlberoStruttura

        ' If no node is selected, SelectedNode is Nothing and the first Tag access below throws a
        ' NullReferenceException. The handler has no guard for this, so it must only be raised
        ' while a node is selected.
        myNode = Albero.SelectedNode

        ' Tag is read late-bound, so NomeServer, NomeDataBase, VersioneDataBase,
        ' ConfigurazioneLanleRix and TipoNodo are looked up at run time. Whatever object sits in
        ' Tag must expose them, or these lines throw.
        Dim NomeServer As String = myNode.Tag.NomeServer
        ' NomeServer and NomeDB are passed on only in the two server Cases. Every other Case hands
        ' its loader myNode, sometimes together with Nothing or a TipoModulo value.
        Dim NomeDB As String = myNode.Tag.NomeDataBase
        Dim VersioneDB As Version = myNode.Tag.VersioneDataBase
        Dim ConfigurazioneLanleRix As Integer = myNode.Tag.ConfigurazioneLanleRix

        ' The late-bound TipoNodo value is converted to TipoNodoAlberoStruttura on assignment, and
        ' a value that cannot be converted throws here. Tipo alone decides which Case runs.
        Tipo = myNode.Tag.TipoNodo

        ' TN is set to the first child only here, before the Select. Exactly one Case runs per
        ' click, so the clearing loop in that Case starts from this first child and the cursor is
        ' never reused by a second loop. On a childless node TN is Nothing.
        TN = myNode.FirstNode
        Dim ExistFirst As Boolean
        ' ExistFirst guards every clearing loop below: on a childless node, myNode.FirstNode.Index
        ' would throw. With no children the loop is skipped and only the loader runs.
        ExistFirst = Not (myNode.FirstNode Is Nothing)
        ' Each Case pairs a node kind with the child kind it owns and with the loader that refills
        ' it. A kind with no matching Case reaches Case Else, where nothing happens.
        Select Case Tipo
            ' Every kind of server node that this Case lists reloads the whole structure for its
            ' server and database instead of a single branch.
            Case TipoNodoAlberoStruttura.ServerSQL, TipoNodoAlberoStruttura.Server_versioneLanleRixOpen, TipoNodoAlberoStruttura.ServerAzienda,
                 TipoNodoAlberoStruttura.ServerAggiornato, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy,
                 TipoNodoAlberoStruttura.ServerNonSupportato, TipoNodoAlberoStruttura.ServerInaccessibile
                ' NonVisualizzareScadenzaLicenzaFinoAData is read only in the server Cases, so Tag
                ' objects of other node kinds need not expose it. For these kinds it must exist,
                ' or the late-bound read throws.
                Dim NonVisualizzareScadenzaLicenzaFinoAData As Date = myNode.Tag.NonVisualizzareScadenzaLicenzaFinoAData
                ' The server and database names stored on the node are passed back, so the reload
                ' targets the database this node was built from, together with the stored date and
                ' two True flags.
                AAA_CaricaStruttura(NomeServer, NomeDB, True, True, NonVisualizzareScadenzaLicenzaFinoAData)

            Case TipoNodoAlberoStruttura.ServerSQL_NOTTusc
                Dim NonVisualizzareScadenzaLicenzaFinoAData As Date = myNode.Tag.NonVisualizzareScadenzaLicenzaFinoAData
                ' ServerSQL_NOTTusc does not reload the structure. It calls AAA_Connetti with the
                ' stored server and database names, ConnectionTimeOut_internal, the stored date
                ' and the flags True and False.
                AAA_Connetti(NomeServer, NomeDB, ConnectionTimeOut_internal, NonVisualizzareScadenzaLicenzaFinoAData, True, False)

            Case TipoNodoAlberoStruttura.NuovaAzienda
                If ExistFirst Then
                    ' Nearly every Case below repeats this loop shape. The bounds are evaluated
                    ' once when the For starts, and FirstNode.Index is 0, so the loop runs once
                    ' per child the node had at that moment, and removals do not shorten it. N is
                    ' never read; TN advances along the siblings instead. Example with children A
                    ' (Azienda_Filtro1), B (another kind) and C (Azienda_Filtro2): N runs from 0
                    ' to 2, A is removed, B is kept, C is removed, and TN ends as Nothing.
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        ' NextNode is read before any removal because a removed node is detached
                        ' from its parent and its NextNode then returns Nothing. Reading it after
                        ' Remove would end the walk at the first removed child.
                        TNPostazioni = TN.NextNode
                        ' Or does not short-circuit, so both late-bound TipoNodo reads run for
                        ' every child. Each child's Tag must therefore be set and expose TipoNodo,
                        ' including the children that are kept.
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Azienda_Filtro1 Or _
                        TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Azienda_Filtro2 Then
                            ' TreeNode.Remove detaches the child together with its whole subtree,
                            ' so anything expanded below a removed child is discarded too.
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' The loader runs after the old children are gone. If it adds children of the
                ' kinds just removed, running it before the loop would let the loop remove them
                ' again. Every Case below keeps this clear-then-load order.
                CaricaUtentiOGruppi(myNode)

            Case TipoNodoAlberoStruttura.NuovoRuolo
                If ExistFirst Then
                    ' For NuovoRuolo only Ruolo children are removed. Children of any other kind
                    ' stay, together with their subtrees.
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Ruolo Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaRuoli(myNode)

            Case TipoNodoAlberoStruttura.ConnettoriAutomatici
                If ExistFirst Then
                    ' ConnettoriAutomatici removes every child without testing its kind, so
                    ' everything under this node is left to the versioned loader below.
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        TN.Remove()
                        TN = TNPostazioni
                    Next
                End If
                ' Databases below 3.5.0 use the 250 loader and all others the 350 loader. For
                ' example, 3.4.2 goes to CaricaConnettoriAggiornamentoAutomatico250, while 3.5.0
                ' or 4.0.0 goes to CaricaConnettoriAggiornamentoAutomatico350. Most version
                ' switches below use the same 3.5.0 threshold.
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaConnettoriAggiornamentoAutomatico250(myNode)
                Else
                    CaricaConnettoriAggiornamentoAutomatico350(myNode)
                End If

            ' No children are removed in this Case. Any clearing is left to the versioned
            ' ConnettoreLanleRixConAggiorna routine, which receives the node itself.
            Case TipoNodoAlberoStruttura.ConnettoreLanleRixCon_Aggiorna
                If VersioneDB < New Version(3, 5, 0) Then
                    ConnettoreLanleRixConAggiorna250(myNode)
                Else
                    ConnettoreLanleRixConAggiorna350(myNode)
                End If

            ' These three connector actions, and the ConnettoreLanleRixOpen one after them, are
            ' one-line Cases. Each calls a single routine with the node and does no clearing or
            ' version check here.
            Case TipoNodoAlberoStruttura.ConnettoreLanleRixCon_CaricaDataShares : ConnettoreLanleRixConCaricaDataShares(myNode)
            Case TipoNodoAlberoStruttura.ConnettoreLanleRixCon_CaricaSiti : ConnettoreLanleRixConCaricaSiti(myNode)
            Case TipoNodoAlberoStruttura.ConnettoreLanleRixCon_CaricaScriptShares : ConnettoreLanleRixConCaricaScriptShares(myNode)

            Case TipoNodoAlberoStruttura.ConnettoreLanleRixOpen_Aggiorna : ConnettoreLanleRixOpenAggiorna(myNode)

            ' SoftwareProviders, DriverClasses and ConnectableFileTypes follow the plain pattern.
            ' Each drops children of its one item kind, then calls a loader that takes only the
            ' node, with no version switch.
            Case TipoNodoAlberoStruttura.SoftwareProviders
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.SoftwareProvider Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' CaricaSoftwareProviders refills the node once its SoftwareProvider children are
                ' gone.
                CaricaSoftwareProviders(myNode)

            Case TipoNodoAlberoStruttura.DriverClasses
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.DriverClass Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaDriverClasses(myNode)

            Case TipoNodoAlberoStruttura.ConnectableFileTypes
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ConnectableFileType Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaEstensioniFile(myNode)

            ' Global print folders come in pairs: a folder kind whose children are page folders,
            ' and a page-folder kind whose children are pages. The folder level calls a
            ' CaricaModuliStampaGlobali routine and the page level a
            ' CaricaModuliStampaGlobaliPagine routine, each with a TipoModulo value. Only this 350
            ' print pair passes MODULO_STAMPA_SERVIZIO_ENTERPRISE; every other global print Case
            ' passes MODULO_STAMPA_TICKET_GENERICO.
            Case TipoNodoAlberoStruttura.CartelleStampaGlobali_350
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellePaginaStampaGlobale_350 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobali350(myNode, TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE)

            ' Refreshing a page folder removes only its page children. The folder above it and its
            ' sibling page folders are left as they are.
            Case TipoNodoAlberoStruttura.CartellePaginaStampaGlobale_350
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaGlobale_350 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobaliPagine350(myNode, TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE)

            ' The 350 subreport pair uses the same two global loaders as the print pair. It
            ' differs only in the TipoModulo value passed and in the child kinds it clears.
            Case TipoNodoAlberoStruttura.CartelleSubReportGlobali_350
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellePaginaSubReportGlobale_350 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellePaginaSubReportGlobale_350
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaSubReportGlobale_350 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            ' The 302 template folder is the first global print Case whose loader depends on the
            ' database version: below 3.5.0 the 250 loader runs, otherwise the 350 loader. For
            ' example, a 3.0.2 database reaches CaricaModuliStampaGlobali250.
            Case TipoNodoAlberoStruttura.CartelleTemplateStampa_302
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellePaginaStampaGlobale_302 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaModuliStampaGlobali250(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Else
                    CaricaModuliStampaGlobali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                End If

            ' The page level under a 302 template folder uses the same 3.5.0 split between the 250
            ' and 350 page loaders.
            Case TipoNodoAlberoStruttura.CartellePaginaStampaGlobale_302
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaGlobale_302 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaModuliStampaGlobaliPagine250(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Else
                    CaricaModuliStampaGlobaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                End If

            ' Unlike the 302 template folders, the 302 subreport folders and the 303 and 304 kinds
            ' below call the 350 loaders with no version check, whatever VersioneDB holds.
            Case TipoNodoAlberoStruttura.CartelleSubReportGlobali_302
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellePaginaSubReportGlobale_302 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' Subreport folders for 302 use the ticket module kind, like every global print
                ' Case after the first pair.
                CaricaModuliStampaGlobali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellePaginaSubReportGlobale_302
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaSubReportGlobale_302 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartelleTemplateStampa_303
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellePaginaStampaGlobale_303 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellePaginaStampaGlobale_303
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaGlobale_303 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            ' For 304 the child kinds have different names (TemplateStampa_304 under the folder,
            ' PaginaStampaGlobale_304 under a template), but the two-level clear-and-load pattern
            ' is the same.
            Case TipoNodoAlberoStruttura.CartelleTemplateStampa_304
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TemplateStampa_304 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.TemplateStampa_304
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaGlobale_304 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaGlobaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            ' The 305 subreport folders switch on version again, like the 302 template folders,
            ' between the 250 and 350 global loaders.
            Case TipoNodoAlberoStruttura.CartelleSubReportGlobali_305
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.SubReportGlobale_305 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaModuliStampaGlobali250(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Else
                    CaricaModuliStampaGlobali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                End If

            ' A single 305 subreport removes its PaginaSubReportGlobale_305 children and picks the
            ' page loader by the same 3.5.0 threshold as its folder.
            Case TipoNodoAlberoStruttura.SubReportGlobale_305
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaSubReportGlobale_305 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaModuliStampaGlobaliPagine250(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Else
                    CaricaModuliStampaGlobaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                End If

            ' Macro-organisation nodes form a two-level chain: the filter node holds
            ' MacroOrganizzazione children, and each MacroOrganizzazione holds
            ' MacroOrganizzazione_Filtro2 children. Refreshing the upper level removes the
            ' lower-level nodes together with everything beneath them.
            Case TipoNodoAlberoStruttura.MacroOrganizzazione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.MacroOrganizzazione Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaMacroOrganizzazioni(myNode)

            Case TipoNodoAlberoStruttura.MacroOrganizzazione
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.MacroOrganizzazione_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaMacroOrganizzazioniOrganizzazioni(myNode)

            ' Regions form a three-level chain: Regione_Filtro1 holds Regione nodes, a Regione
            ' holds Regione_Filtro2 nodes, and a Regione_Filtro2 holds Area nodes. Each level
            ' clears only its own direct children before its loader runs.
            Case TipoNodoAlberoStruttura.Regione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Regione Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaRegioni(myNode)

            Case TipoNodoAlberoStruttura.Regione
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Regione_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaRegioniOrganizzazioni(myNode)

            Case TipoNodoAlberoStruttura.Regione_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Area Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaRegioniAree(myNode)

            ' Technician nodes chain from Tecnico_Filtro1 to Tecnico, then to Tecnico_Filtro2,
            ' then to support-group kinds. From the Tecnico level down, the loader depends on
            ' VersioneDB.
            Case TipoNodoAlberoStruttura.Tecnico_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Tecnico Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTecnici(myNode)

            Case TipoNodoAlberoStruttura.Tecnico
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Tecnico_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' Below 3.5.0 the technician's organisations come from
                ' CaricaTecniciOrganizzazioni250 and otherwise from the 350 routine. The cleared
                ' kind, Tecnico_Filtro2, is the same for both.
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaTecniciOrganizzazioni250(myNode)
                Else
                    CaricaTecniciOrganizzazioni350(myNode)
                End If

            ' Here the kind to remove also depends on the version, which is checked for each
            ' child. Below 3.5.0 TipoGruppoSupporto children are removed, otherwise
            ' Tecnico_Filtro3 children. The same threshold picks the loader after the loop, so the
            ' removed kind and the loader stay matched. For example, on a 3.0.3 database a
            ' Tecnico_Filtro3 child is kept.
            Case TipoNodoAlberoStruttura.Tecnico_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If VersioneDB < New Version(3, 5, 0) Then
                            If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoGruppoSupporto Then
                                TN.Remove()
                            End If
                        Else
                            If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Tecnico_Filtro3 Then
                                TN.Remove()
                            End If
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaTecniciGruppiSupporto250(myNode)
                Else
                    CaricaTecniciTipiGruppoSupporto1_350(myNode)
                End If

            ' A TipoGruppoSupporto node clears its Tecnico_Filtro4 children and reloads operators
            ' through the 250 or 350 routine, split at 3.5.0.
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Tecnico_Filtro4 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaTecniciOperatori250(myNode)
                Else
                    CaricaTecniciOperatori350(myNode)
                End If

            ' The ticket QG Cases form three parallel chains, one per flag, each three levels
            ' deep: area filter, then organisation filter, then a ticket-kind node whose children
            ' are the open-ticket filters. Each level removes only the next level's kind and calls
            ' the matching CaricaQGFlag loader.
            Case TipoNodoAlberoStruttura.TicketsQG_Area_Flag6_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag1(myNode)

            Case TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro1_TipoTicket_FruitoreDirettoNonPagante Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag1Organizzazioni(myNode)

            Case TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro1_TipoTicket_FruitoreDirettoNonPagante
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro2_Aperti Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag1OrganizzazioniFlag(myNode)

            ' The second QG chain mirrors the first, using the Flag2 loaders and the _Filtro2 and
            ' _Filtro3_Aperti child kinds.
            Case TipoNodoAlberoStruttura.TicketsQG_Area_Flag6_Filtro2_TipoTicket_ResaServizioGratis
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag2(myNode)

            Case TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro2_TipoTicket_ResaServizioGratis Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag2Organizzazioni(myNode)

            Case TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro2_TipoTicket_ResaServizioGratis
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro3_Aperti Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag2OrganizzazioniFlag(myNode)

            ' The third QG chain mirrors it again, using the Flag3 loaders and the _Filtro3 and
            ' _Filtro4_Aperti child kinds.
            Case TipoNodoAlberoStruttura.TicketsQG_Area_Flag6_Filtro3_TipoTicket_Promozionale
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro3 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag3(myNode)

            Case TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro3
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro3_TipoTicket_Promozionale Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag3Organizzazioni(myNode)

            Case TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro3_TipoTicket_Promozionale
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TicketsQG_Organizzazione_Filtro4_Aperti Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaQGFlag3OrganizzazioniFlag(myNode)

            ' Both kinds share one refresh. The loop removes only Sito_Filtro1 children and skips
            ' the first child even when it has that kind. Afterwards the first child is passed to
            ' AAA_CaricaSistema and CaricaAree is called on the node itself. If the node has no
            ' children, FirstNode is Nothing and AAA_CaricaSistema receives Nothing.
            Case TipoNodoAlberoStruttura.Sistema_Filtro1, TipoNodoAlberoStruttura.Organizzazione250
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        ' A 2.5 organisation's first child is its system folder, built as an area.
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Sito_Filtro1 AndAlso TN IsNot myNode.FirstNode Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' Keeping the first child in the loop matters here: AAA_CaricaSistema receives
                ' myNode.FirstNode, so removing it would hand over a different child, or Nothing,
                ' instead of the system folder.
                AAA_CaricaSistema(myNode.FirstNode, Nothing)
                ' CaricaAree is called after the system folder has been handled and works on the
                ' parent node, with Nothing as second argument.
                CaricaAree(myNode, Nothing)

            ' Local print folders use the same folder/page pairing as the global ones, but every
            ' local Case calls the 350 local loaders with no version check. The 304 pair passes
            ' MODULO_STAMPA_SERVIZIO_ENTERPRISE; the 302, 303, 305, 306, 307 and 350 pairs pass
            ' MODULO_STAMPA_TICKET_GENERICO.
            Case TipoNodoAlberoStruttura.CartellaStampaLocale_304
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_304 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocali350(myNode, TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE)

            Case TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_304
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaLocale_304 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocaliPagine350(myNode, TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE)

            Case TipoNodoAlberoStruttura.CartellaStampaLocale_303
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_303 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If

                ' The 303 local folder removes its page-folder children and reloads them with the
                ' ticket module kind.
                CaricaModuliStampaLocali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_303
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaLocale_303 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaStampaLocale_302
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_302 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_302
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaLocale_302 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaStampaLocale_350
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_350 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_350
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaLocale_350 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaStampaLocale_305
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_305 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_305
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaLocale_305 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaStampaLocale_306
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_306 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_306
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaLocale_306 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaStampaLocale_307
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_307 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocali350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            Case TipoNodoAlberoStruttura.CartellaPaginaStampaLocale_307
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PaginaStampaLocale_307 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaModuliStampaLocaliPagine350(myNode, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

            ' The location hierarchy runs from site filter to building filter, floor filter, room
            ' filter and workstation filter, and then to hardware. Each Case removes the next
            ' level's filter nodes and calls that level's loader with Nothing as second argument.
            Case TipoNodoAlberoStruttura.Sito_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Stabile_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaSiti(myNode, Nothing)

            Case TipoNodoAlberoStruttura.Stabile_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Piano_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaBuildings(myNode, Nothing)

            Case TipoNodoAlberoStruttura.Piano_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Room_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaPiani(myNode, Nothing)

            Case TipoNodoAlberoStruttura.Room_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Postazione_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaRooms(myNode, Nothing)

            Case TipoNodoAlberoStruttura.Postazione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Postazione_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' Workstation loading has four variants, chosen by VersioneDB and checked from top
                ' to bottom. Examples: 2.5.0 goes to CaricaPostazioni250, exactly 3.0.0 to
                ' CaricaPostazioni300, 3.0.1, 3.0.2 or 3.0.3 to CaricaPostazioni301, and 3.0.4,
                ' 3.5.0 and above to CaricaPostazioni350.
                Select Case VersioneDB
                    Case Is < New Version(3, 0, 0)
                        CaricaPostazioni250(myNode, Nothing)
                    Case New Version(3, 0, 0)
                        CaricaPostazioni300(myNode, Nothing)
                    Case New Version(3, 0, 1) To New Version(3, 0, 3)
                        CaricaPostazioni301(myNode, Nothing)
                    Case Else
                        CaricaPostazioni350(myNode, Nothing)
                End Select

            ' Three different parent kinds clear Hardware children and call the same
            ' CaricaHardware loader with Nothing: a workstation's Postazione_Filtro2 node, the
            ' discarded-hardware filter and a discard year.
            Case TipoNodoAlberoStruttura.Postazione_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Hardware Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaHardware(myNode, Nothing)

            Case TipoNodoAlberoStruttura.HardwareScarico_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Hardware Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaHardware(myNode, Nothing)

            ' Discard years form two levels: the filter holds AnnoPostazioneScarico nodes, and
            ' each year holds Hardware nodes.
            Case TipoNodoAlberoStruttura.AnniPostazioneScarico_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.AnnoPostazioneScarico Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaAnniPostazioneScarico(myNode, Nothing)

            Case TipoNodoAlberoStruttura.AnnoPostazioneScarico
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Hardware Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaHardware(myNode, Nothing)

            ' The exit-related kinds remove Postazione_Filtro2 children and always call
            ' CaricaPostazioni350, without the four-way version switch used by Postazione_Filtro1.
            Case TipoNodoAlberoStruttura.PostazioneUscita_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Postazione_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaPostazioni350(myNode, Nothing)

            ' Room exit years mirror the discard years: AnniRoomUscita_Filtro1 holds
            ' AnnoRoomUscita nodes, and each year holds workstation filter nodes refilled by
            ' CaricaPostazioni350.
            Case TipoNodoAlberoStruttura.AnniRoomUscita_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.AnnoRoomUscita Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaAnniRoomUscita(myNode, Nothing)

            Case TipoNodoAlberoStruttura.AnnoRoomUscita
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Postazione_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaPostazioni350(myNode, Nothing)

            ' Workstation types take a single loader that receives only the node, with no version
            ' check.
            Case TipoNodoAlberoStruttura.TipoPostazione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPostazione Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiPostazione(myNode)

            ' Enterprise service groups hold ServizioEnterprise_Filtro1 nodes, and each of those
            ' holds ServizioEnterprise nodes whose loader depends on the version.
            Case TipoNodoAlberoStruttura.GruppoDiServiziEnterprise_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ServizioEnterprise_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaGruppiDiServiziEnterprise(myNode, Nothing)

            Case TipoNodoAlberoStruttura.ServizioEnterprise_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ServizioEnterprise Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' Below 3.5.0 CaricaServiziEnterprise302 takes only the node. From 3.5.0,
                ' CaricaServiziEnterprise350 also receives Nothing as a second argument.
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaServiziEnterprise302(myNode)
                Else
                    CaricaServiziEnterprise350(myNode, Nothing)
                End If

            Case TipoNodoAlberoStruttura.DocumentoServizioEnterprise_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.DocumentoServizioEnterprise Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaDocumentiServizioEnterprise(myNode)

            ' Object groups form two levels: GruppoDiOggetti_Filtro1 holds group nodes of kind
            ' GruppoDiOggetti_Filtro2, and each group holds HardwareGruppoDiOggetti nodes.
            Case TipoNodoAlberoStruttura.GruppoDiOggetti_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.GruppoDiOggetti_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaGruppiDiOggetti(myNode)

            Case TipoNodoAlberoStruttura.GruppoDiOggetti_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index

                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.HardwareGruppoDiOggetti Then
                            TN.Remove()
                        End If

                        TN = TNPostazioni
                    Next
                End If
                CaricaHardwareDentroGruppiDiOggetti(myNode)

            ' Technical roles mirror the object groups: role nodes sit under the filter, and
            ' workstation nodes sit under each role.
            Case TipoNodoAlberoStruttura.RuoloTecnico_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.RuoloTecnico_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaRuoliTecnici(myNode)

            Case TipoNodoAlberoStruttura.RuoloTecnico_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PostazioneRuoloTecnico Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaPostazioniDentroRuoliTecnici(myNode)

            ' Each of the three contract flag filters clears its flag's type nodes, then makes two
            ' calls: the PrimoValore routine first, then the full list routine. Every PrimoValore
            ' pair below uses the same order, so the PrimoValore routine always runs before the
            ' list routine on the same node.
            Case TipoNodoAlberoStruttura.ContrattoServizioEnterprise_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoServizioEnterprise_Flag1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag1ServizioEnterprisePrimoValore(myNode)
                CaricaTipiFlag1ServizioEnterprise(myNode)

            Case TipoNodoAlberoStruttura.ContrattoServizioEnterprise_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoServizioEnterprise_Flag2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag2ServizioEnterprisePrimoValore(myNode)
                CaricaTipiFlag2ServizioEnterprise(myNode)

            Case TipoNodoAlberoStruttura.ContrattoServizioEnterprise_Filtro3
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoServizioEnterprise_Flag3 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag3ServizioEnterprisePrimoValore(myNode)
                CaricaTipiFlag3ServizioEnterprise(myNode)

            ' Suppliers switch both calls on 3.5.0. Only the 350 list loader takes a second
            ' argument, passed as Nothing.
            Case TipoNodoAlberoStruttura.NuovoFornitore_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Fornitore Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaFornitori250PrimoValore(myNode)
                    CaricaFornitori250(myNode)
                Else
                    CaricaFornitori350PrimoValore(myNode)
                    CaricaFornitori350(myNode, Nothing)
                End If

            ' NuovoContratto_Filtro1 always calls the 350 contract loaders, while
            ' Contratto_Filtro1 further down always calls the 250 ones. Neither checks VersioneDB.
            Case TipoNodoAlberoStruttura.NuovoContratto_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ContrattoDaFornitore Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaContratti350PrimoValore(myNode)
                CaricaContratti350(myNode, Nothing)

            ' A supplier contract has two filter children of its own, one for coverage types
            ' (TipoCopertoTicket_Filtro2) and one for priorities (PrioritàContratto_Filtro2). Each
            ' is cleared and refilled with its 350 PrimoValore pair.
            Case TipoNodoAlberoStruttura.ContrattoDaFornitore_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoCopertoTicket_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaContrattiTipiCopertura350PrimoValore(myNode)
                CaricaContrattiTipiCopertura350(myNode)

            Case TipoNodoAlberoStruttura.ContrattoDaFornitore_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PrioritàContratto_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaContrattiTipiPriorità350PrimoValore(myNode)
                CaricaContrattiTipiPriorità350(myNode)

            ' The hardware catalogue is a three-step chain: the manufacturer filter holds
            ' hardware-type filters, a type filter holds manufacturer filters, and a manufacturer
            ' filter holds model filters. Each level clears only the next one.
            Case TipoNodoAlberoStruttura.NuovoProduttoreHardware_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoHardware_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiHardwarePrimoValore(myNode)
                CaricaTipiHardware(myNode)

            Case TipoNodoAlberoStruttura.TipoHardware_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ProduttoreHardware_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaProduttoriHardware(myNode)

            Case TipoNodoAlberoStruttura.ProduttoreHardware_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ModelloHardware_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' The model loader splits at 3.0.0, not 3.5.0. Version 2.5.x goes to
                ' CaricaModelliHardware250, while 3.0.0, 3.0.3 and 3.5.0 all go to
                ' CaricaModelliHardware300.
                If VersioneDB < New Version(3, 0, 0) Then
                    CaricaModelliHardware250(myNode)
                Else
                    CaricaModelliHardware300(myNode)
                End If

            ' There are six NuovoModelloHardware filter kinds, each owning one child kind:
            ' accessories, master systems, documents, and three flag types. Only the three flag
            ' filters use the PrimoValore pair.
            Case TipoNodoAlberoStruttura.NuovoModelloHardware_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ModelloHardware_AccessoryHardware_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaAccessoriDiModelloHardware(myNode)

            Case TipoNodoAlberoStruttura.NuovoModelloHardware_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ModelloHardware_ModuloHardware_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaSistemiMasterDiModelloHardware(myNode)

            Case TipoNodoAlberoStruttura.NuovoModelloHardware_Filtro3
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ModelloHardware_FileHardware_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaDocumentiModelloHardware(myNode)

            Case TipoNodoAlberoStruttura.NuovoModelloHardware_Filtro4
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoModelloHardware_Flag1_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag1HardwarePrimoValore(myNode)
                CaricaTipiFlag1Hardware(myNode)

            Case TipoNodoAlberoStruttura.NuovoModelloHardware_Filtro5
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoModelloHardware_Flag2_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag2HardwarePrimoValore(myNode)
                CaricaTipiFlag2Hardware(myNode)

            Case TipoNodoAlberoStruttura.NuovoModelloHardware_Filtro6
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoModelloHardware_Flag3_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag3HardwarePrimoValore(myNode)
                CaricaTipiFlag3Hardware(myNode)

            ' Workstation flag filters follow the model flag filters: clear the
            ' TipoPostazione_Flag kind, then run the PrimoValore routine and the list routine.
            Case TipoNodoAlberoStruttura.PostazioneHardware_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPostazione_Flag1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag1PostazionePrimoValore(myNode)
                CaricaTipiFlag1Postazione(myNode)

            Case TipoNodoAlberoStruttura.PostazioneHardware_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPostazione_Flag2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag2PostazionePrimoValore(myNode)
                CaricaTipiFlag2Postazione(myNode)

            Case TipoNodoAlberoStruttura.PostazioneHardware_Filtro3
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPostazione_Flag3 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag3PostazionePrimoValore(myNode)
                CaricaTipiFlag3Postazione(myNode)

            ' Cost centres form a three-level chain: CentroCosto_Filtro1 holds CentroCosto nodes,
            ' a CentroCosto holds CentroSubCosto_Filtro1 nodes, and those hold
            ' CentroSubSubCosto_Filtro1 nodes. Only the top level uses a PrimoValore call.
            Case TipoNodoAlberoStruttura.CentroCosto_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CentroCosto Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaCentriCostoPrimoValore(myNode)
                CaricaCentriCosto(myNode)

            Case TipoNodoAlberoStruttura.CentroCosto
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CentroSubCosto_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaCentriSubCosto(myNode)

            Case TipoNodoAlberoStruttura.CentroSubCosto_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.CentroSubSubCosto_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaCentriSubSubCosto(myNode)


            ' Contratto_Filtro1 uses the 250 loaders on every database version.
            Case TipoNodoAlberoStruttura.Contratto_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Contratto Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaContratti250PrimoValore(myNode)
                CaricaContratti250(myNode)

            Case TipoNodoAlberoStruttura.TipoCopertoTicket_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoCopertoTicket Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' The first-value routine for coverage types splits with <= 3.0.1 instead of <
                ' 3.5.0. Versions 3.0.1 and below use the 250 variant, and 3.0.2 and above the 302
                ' variant. The list routine after it is CaricaContrattiTipiCopertura250 on every
                ' version.
                If VersioneDB <= New Version(3, 0, 1) Then

                    CaricaContrattiTipiCopertura250PrimoValore(myNode)
                Else
                    CaricaContrattiTipiCopertura302PrimoValore(myNode)
                End If
                CaricaContrattiTipiCopertura250(myNode)

            Case TipoNodoAlberoStruttura.PrioritàContratto_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.PrioritàContratto Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' The priority Case uses the same <= 3.0.1 split for its first-value routine, and
                ' CaricaContrattiTipiPriorità250 for the list on every version.
                If VersioneDB <= New Version(3, 0, 1) Then

                    CaricaContrattiTipiPriorità250PrimoValore(myNode)
                Else
                    CaricaContrattiTipiPriorità302PrimoValore(myNode)
                End If
                CaricaContrattiTipiPriorità250(myNode)

            ' Ticket_Filtro1 removes nothing before calling CaricaTipiDiTicket, so any clearing of
            ' its children is left to that routine.
            Case TipoNodoAlberoStruttura.Ticket_Filtro1
                CaricaTipiDiTicket(myNode)

            Case TipoNodoAlberoStruttura.GruppoSupportoETecnico_Filtro1
                ' The version is checked before the loop here because the two branches clear
                ' different child kinds. Below 3.5.0 the node holds GruppoSupporto nodes directly.
                ' From 3.5.0 it holds TipoGruppoSupporto_Filtro1 nodes, and GruppoSupporto appears
                ' two levels lower, by way of GruppoSupportoETecnico_Filtro2.
                If VersioneDB < New Version(3, 5, 0) Then
                    If ExistFirst Then
                        For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                            TNPostazioni = TN.NextNode
                            If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.GruppoSupporto Then
                                TN.Remove()
                            End If
                            TN = TNPostazioni
                        Next
                    End If
                    CaricaGruppiSupporto250PrimoValore(myNode)
                    CaricaGruppiSupporto250(myNode)
                Else
                    If ExistFirst Then
                        For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                            TNPostazioni = TN.NextNode
                            If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoGruppoSupporto_Filtro1 Then
                                TN.Remove()
                            End If
                            TN = TNPostazioni
                        Next
                    End If
                    CaricaTipiGruppoSupporto1_350PrimoValore(myNode)
                    CaricaTipiGruppoSupporto1_350(myNode)

                End If

            ' On 3.5.0 databases, TipoGruppoSupporto_Filtro1 is the middle level: it clears
            ' GruppoSupportoETecnico_Filtro2 children and refills them with the second-level type
            ' pair.
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.GruppoSupportoETecnico_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiGruppoSupporto2_350PrimoValore(myNode)
                CaricaTipiGruppoSupporto2_350(myNode)

            Case TipoNodoAlberoStruttura.GruppoSupportoETecnico_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.GruppoSupporto Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaGruppiSupporto350PrimoValore(myNode)
                CaricaGruppiSupporto350(myNode)

            ' GruppoSupporto is reached on both versions, so its operator loader switches on 3.5.0
            ' while the cleared kind, Operatore, stays the same.
            Case TipoNodoAlberoStruttura.GruppoSupporto
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.Operatore Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaOperatori250(myNode)
                Else
                    CaricaOperatori350(myNode)
                End If

            ' Operational plan types chain over three levels from Tecnico_Filtro6:
            ' TipoPianoOperativo_Filtro1, then _Filtro2, then _Filtro3. Each level uses its own
            ' 350 PrimoValore pair.
            Case TipoNodoAlberoStruttura.Tecnico_Filtro6
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPianoOperativo_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiPianoOperativo1_350PrimoValore(myNode)
                CaricaTipiPianoOperativo1_350(myNode)

            Case TipoNodoAlberoStruttura.TipoPianoOperativo_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPianoOperativo_Filtro2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiPianoOperativo2_350PrimoValore(myNode)
                CaricaTipiPianoOperativo2_350(myNode)


            Case TipoNodoAlberoStruttura.TipoPianoOperativo_Filtro2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPianoOperativo_Filtro3 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiPianoOperativo3_350PrimoValore(myNode)
                CaricaTipiPianoOperativo3_350(myNode)

            ' Draft plans and plan versions each clear one kind and call a single 350 loader, with
            ' no PrimoValore call.
            Case TipoNodoAlberoStruttura.Tecnico_Filtro7
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPianoOperativoBozza_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiPianoOperativoBozze350(myNode)

            Case TipoNodoAlberoStruttura.TecnicoNonLanlerixPlanAgent_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoPianoOperativoBozza_Versione_Filtro1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiPianoOperativoVersioni350(myNode)

            ' Failure types use the 250 pair on every database version.
            Case TipoNodoAlberoStruttura.TipoGuasto_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoGuasto Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiGuasto250PrimoValore(myNode)
                CaricaTipiGuasto250(myNode)

            ' Problem types chain TipoProblema1, TipoProblema2 and TipoProblema3, each level
            ' cleared and refilled with its 350 PrimoValore pair. The solution types further down
            ' repeat this shape.
            Case TipoNodoAlberoStruttura.TipoProblema_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoProblema1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiProblema1_350PrimoValore(myNode)
                CaricaTipiProblema1_350(myNode)

            Case TipoNodoAlberoStruttura.TipoProblema1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoProblema2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiProblema2_350PrimoValore(myNode)
                CaricaTipiProblema2_350(myNode)

            Case TipoNodoAlberoStruttura.TipoProblema2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoProblema3 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiProblema3_350PrimoValore(myNode)
                CaricaTipiProblema3_350(myNode)

            ' Suspension types switch both calls on 3.5.0, choosing between the 250 and 350 pairs.
            Case TipoNodoAlberoStruttura.TipoSospensione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoSospensione Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaTipiSospensione250PrimoValore(myNode)
                    CaricaTipiSospensione250(myNode)
                Else
                    CaricaTipiSospensione350PrimoValore(myNode)
                    CaricaTipiSospensione350(myNode)
                End If

            ' Repair types use the 250 pair on every version.
            Case TipoNodoAlberoStruttura.TipoRiparazione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoRiparazione Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiRiparazione250PrimoValore(myNode)
                CaricaTipiRiparazione250(myNode)

            Case TipoNodoAlberoStruttura.TipoSoluzione_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoSoluzione1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiSoluzione1_350PrimoValore(myNode)
                CaricaTipiSoluzione1_350(myNode)

            Case TipoNodoAlberoStruttura.TipoSoluzione1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoSoluzione2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiSoluzione2_350PrimoValore(myNode)
                CaricaTipiSoluzione2_350(myNode)

            Case TipoNodoAlberoStruttura.TipoSoluzione2
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoSoluzione3 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiSoluzione3_350PrimoValore(myNode)
                CaricaTipiSoluzione3_350(myNode)

            Case TipoNodoAlberoStruttura.TipoWorkInfo_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoWorkInfo Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                ' On 3.5.0 and later the TipoWorkInfo children are removed and no loader runs, so
                ' the node has none of them after the refresh. Below 3.5.0 the 302 pair refills
                ' them.
                If VersioneDB < New Version(3, 5, 0) Then
                    CaricaTipiWorkInfo302PrimoValore(myNode)
                    CaricaTipiWorkInfo302(myNode)
                End If

            ' Accessory services have one child kind and a single loader that takes only the node.
            Case TipoNodoAlberoStruttura.ServizioAccessorio_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.ServizioAccessorio Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaServiziAccessori(myNode)

            ' The three ticket flag filters share the PrimoValore pattern, each with its own flag
            ' kind and pair of routines.
            Case TipoNodoAlberoStruttura.TipoTicket_Flag1_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoTicket_Flag1 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag1PrimoValore(myNode)
                CaricaTipiFlag1(myNode)

            Case TipoNodoAlberoStruttura.TipoTicket_Flag2_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoTicket_Flag2 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag2PrimoValore(myNode)
                CaricaTipiFlag2(myNode)

            Case TipoNodoAlberoStruttura.TipoTicket_Flag3_Filtro1
                If ExistFirst Then
                    For N As Integer = myNode.FirstNode.Index To myNode.LastNode.Index
                        TNPostazioni = TN.NextNode
                        If TN.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoTicket_Flag3 Then
                            TN.Remove()
                        End If
                        TN = TNPostazioni
                    Next
                End If
                CaricaTipiFlag3PrimoValore(myNode)
                CaricaTipiFlag3(myNode)

            ' Kinds not listed above, including leaf kinds such as Hardware or Operatore, reach
            ' this branch, and the click has no effect.
            Case Else

        End Select

    End Sub

End Class

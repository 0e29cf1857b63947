' Fills tree nodes with their children only when the user expands them, by handling the
' BeforeExpand event of the Albero tree. Each node carries a late-bound Tag object. Its TipoNodo
' picks one loader from a long Select Case. Its NodoAperto flag decides whether anything is loaded
' at all. Its VersioneDataBase picks between loader variants for older and newer database
' versions. Most loaders receive the expanding node itself; a few folder kinds hand their already
' present child nodes to separate loaders instead.
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.StrutturaGeneral
Imports LanleRix.StoredProcedures.StrutturaTelefonia
Imports LanleRix.StoredProcedures.StrutturaCentriCosto
Imports LanleRix.StoredProcedures.StrutturaPianiOperativi
Imports LanleRix.StoredProcedures.StrutturaContratti
Imports LanleRix.StoredProcedures.StrutturaServiziEnterprise
Imports LanleRix.StoredProcedures.StrutturaQG
Imports LanleRix.StoredProcedures.StrutturaGruppiSupporto
Imports LanleRix.StoredProcedures.StrutturaHardware
Imports LanleRix.StoredProcedures.StrutturaAnagrafiche
Imports LanleRix.StoredProcedures.StrutturaModuliStampa
Imports LanleRix.StoredProcedures.StrutturaSistema
Imports LanleRix.StoredProcedures.StoredProceduresDatiMain
Imports LanleRix.ModuliStampa
Imports LanleRix.Forms.PopupInserimentoNome
Imports LanleRix.IconeHardware.IconeLanleRix
Imports LanleRix.Forms.PopupScegliNumeroRighe
Imports LanleRix.Forms.PopupNomiDriver
Imports LanleRix.Forms.PopupEstensioni
Imports LanleRix.Forms.PopupScegliAnnoRoomUscita
Imports LanleRix.Forms.PopupScegliAnnoPostazioneScarico

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs before Windows Forms shows a node's children, so nodes added here appear in this same
    ''' expansion. The method never sets e.Cancel, so the expansion always goes ahead. Tag is an
    ''' Object, so VersioneDataBase, NodoAperto and TipoNodo are resolved by late binding at run
    ''' time, and a Tag object without one of them throws instead of failing to compile. Version
    ''' thresholds below rely on System.Version comparison, where an unset Build or Revision counts
    ''' as -1 and so sorts below 0.
    ''' </summary>
    Private Sub Albero_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles Albero.BeforeExpand
        ' A node without a Tag has no kind or version, so it expands with whatever children it
        ' already holds.
        If e.Node.Tag Is Nothing Then Exit Sub
        ' Read once and compared in many branches below. For example, 3.4.2 selects the 250
        ' loaders wherever the 3.5.0 threshold is used, while 3.5.0 and 3.6.1 select the 350 ones.
        Dim Versione As Version = e.Node.Tag.VersioneDataBase
        ' Loading runs only while NodoAperto is False. This method never changes that flag, so
        ' whether a node is reloaded on its next expansion depends on the flag being updated
        ' elsewhere.
        If e.Node.Tag.NodoAperto <> False Then Exit Sub
        With New TipoNodo(e.Node.Tag.TipoNodo)
            ' No Case Else is present, so a node kind that is not listed expands without loading
            ' anything.
            Select Case e.Node.Tag.TipoNodo
                ' These two kinds must already have at least two children. The first child goes to
                ' CaricaUtentiOGruppiPrimoValore and the second to CaricaRuoliPrimoValore.
                ' FirstNode is Nothing on a childless node, so the NextNode access would then
                ' throw a NullReferenceException.
                Case TipoNodoAlberoStruttura.Sistema, TipoNodoAlberoStruttura.ProtezioneServer
                    CaricaUtentiOGruppiPrimoValore(e.Node.FirstNode)
                    CaricaRuoliPrimoValore(e.Node.FirstNode.NextNode)
                Case TipoNodoAlberoStruttura.SistemaUtentiGruppi
                    CaricaUtentiOGruppi(e.Node)
                Case TipoNodoAlberoStruttura.AccountXUtentiGruppiTabRuoli
                    CaricaRuoli(e.Node)
                Case TipoNodoAlberoStruttura.SistemaConnettoriAggiornamentoAutomatico
                    ' The loader is chosen by the 3.5.0 threshold: 3.4.9 selects the 250 variant
                    ' and 3.5.0 selects the 350 one. A two-part value such as 3.5 has Build -1,
                    ' sorts below 3.5.0 and therefore takes the 250 branch.
                    If Versione < New Version(3, 5, 0) Then CaricaConnettoriAggiornamentoAutomatico250(e.Node) Else CaricaConnettoriAggiornamentoAutomatico350(e.Node)
                Case TipoNodoAlberoStruttura.ConnettoreLanleRixCon
                    ConnettoreLanleRixConCaricaSiti(e.Node)
                Case TipoNodoAlberoStruttura.NomiDriver
                    CaricaSoftwareProviders(e.Node)
                Case TipoNodoAlberoStruttura.DriverClasses
                    CaricaDriverClasses(e.Node)
                Case TipoNodoAlberoStruttura.EstensioniFileModuliStampa
                    CaricaEstensioniFile(e.Node)
                Case TipoNodoAlberoStruttura.SistemaModuliStampa
                    ' Global print-module folders at this level always call the 350 loaders with
                    ' MODULO_STAMPA_TICKET_GENERICO, whatever the version. Each ViewPagine kind
                    ' goes to the matching Pagine loader.
                    CaricaModuliStampaGlobali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.SistemaModuliStampaViewPagine
                    CaricaModuliStampaGlobaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                ' The PDA folder repeats the pairing above with identical arguments, so any
                ' difference in what is loaded has to come from the node that is passed.
                Case TipoNodoAlberoStruttura.SistemaModuliStampaPDA
                    CaricaModuliStampaGlobali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.SistemaModuliStampaPDAViewPagine
                    CaricaModuliStampaGlobaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaPianoOperativo
                    ' Unlike the folders above, this kind and its page view are split by version.
                    ' Below 3.5.0 the 250 loaders run and from 3.5.0 the 350 loaders run, with the
                    ' same module type in both cases.
                    If Versione < New Version(3, 5, 0) Then CaricaModuliStampaGlobali250(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO) Else CaricaModuliStampaGlobali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaPianoOperativoViewPagine
                    If Versione < New Version(3, 5, 0) Then CaricaModuliStampaGlobaliPagine250(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO) Else CaricaModuliStampaGlobaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                ' All the AccountX print-module kinds share the same two loaders and the same
                ' module type; only the node passed differs.
                Case TipoNodoAlberoStruttura.AccountXModuliStampa
                    CaricaModuliStampaGlobali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.AccountXModuliStampaViewPagine
                    CaricaModuliStampaGlobaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.AccountXRicevutaPianoOperativo
                    CaricaModuliStampaGlobali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.AccountXRicevutaPianoOperativoPagine
                    CaricaModuliStampaGlobaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.AccountXModuliStampaPDA
                    CaricaModuliStampaGlobali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.AccountXModuliStampaPDAViewPagine
                    CaricaModuliStampaGlobaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                ' FileSystem follows the same 250/350 split at 3.5.0 as StrutturaPianoOperativo.
                Case TipoNodoAlberoStruttura.FileSystem
                    If Versione < New Version(3, 5, 0) Then CaricaModuliStampaGlobali250(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO) Else CaricaModuliStampaGlobali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.FileSystemViewPagine
                    If Versione < New Version(3, 5, 0) Then CaricaModuliStampaGlobaliPagine250(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO) Else CaricaModuliStampaGlobaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.QGeneral
                    ' QGeneral needs at least six existing children in the order of these calls.
                    ' The first child goes to CaricaMacroOrganizzazioniPrimoValore and the sixth
                    ' to CaricaQGFlag3PrimoValore. Reordering the children shifts every later call
                    ' onto the wrong node, and a missing child makes the NextNode chain throw.
                    CaricaMacroOrganizzazioniPrimoValore(e.Node.FirstNode)
                    CaricaRegioniPrimoValore(e.Node.FirstNode.NextNode)
                    CaricaTecniciPrimoValore(e.Node.FirstNode.NextNode.NextNode)
                    CaricaQGFlag1PrimoValore(e.Node.FirstNode.NextNode.NextNode.NextNode)
                    CaricaQGFlag2PrimoValore(e.Node.FirstNode.NextNode.NextNode.NextNode.NextNode)
                    CaricaQGFlag3PrimoValore(e.Node.FirstNode.NextNode.NextNode.NextNode.NextNode.NextNode)
                ' From here on, each QGeneral subfolder kind loads into the expanding node itself
                ' with its own loader.
                Case TipoNodoAlberoStruttura.QGeneralMacroOrganizzazioni
                    CaricaMacroOrganizzazioni(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralMacroOrganizzazioniOrganizzazioni
                    CaricaMacroOrganizzazioniOrganizzazioni(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_Regioni
                    CaricaRegioni(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_RegioniOrganizzazioni
                    CaricaRegioniOrganizzazioni(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_RegioniAree
                    CaricaRegioniAree(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_Tecnici
                    CaricaTecnici(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_TecniciOrganizzazioni
                    ' Technician organizations split at 3.5.0 between the 250 and 350 loaders.
                    If Versione < New Version(3, 5, 0) Then CaricaTecniciOrganizzazioni250(e.Node) Else CaricaTecniciOrganizzazioni350(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_TecniciGruppiSupporto
                    ' Here the 3.5.0 split swaps the loader and not just its variant. Below 3.5.0,
                    ' CaricaTecniciGruppiSupporto250 runs. From 3.5.0,
                    ' CaricaTecniciTipiGruppoSupporto1_350 runs instead, and the next two kinds
                    ' have only 350 loaders.
                    If Versione < New Version(3, 5, 0) Then CaricaTecniciGruppiSupporto250(e.Node) Else CaricaTecniciTipiGruppoSupporto1_350(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_TecniciTipiGruppoSupporto2
                    CaricaTecniciTipiGruppoSupporto2_350(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_TecniciGruppiSupportoGruppiSupporto
                    CaricaTecniciGruppiSupporto350(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_TecniciOperatori
                    ' Technician operators split at 3.5.0 like the organizations above.
                    If Versione < New Version(3, 5, 0) Then CaricaTecniciOperatori250(e.Node) Else CaricaTecniciOperatori350(e.Node)
                Case TipoNodoAlberoStruttura.CartellaQGFlag1
                    CaricaQGFlag1(e.Node)
                ' Three kinds share CaricaQGFlag1Organizzazioni, including CategoriaFlag. The
                ' Flag2 and Flag3 groups below list only two kinds each.
                Case TipoNodoAlberoStruttura.QGFlag1Organizzazioni, TipoNodoAlberoStruttura.QGFlag1, TipoNodoAlberoStruttura.CategoriaFlag
                    CaricaQGFlag1Organizzazioni(e.Node)
                Case TipoNodoAlberoStruttura.QGFlag1OrganizzazioniFlag
                    CaricaQGFlag1OrganizzazioniFlag(e.Node)
                Case TipoNodoAlberoStruttura.CartellaQGFlag2
                    CaricaQGFlag2(e.Node)
                Case TipoNodoAlberoStruttura.QGFlag2Organizzazioni, TipoNodoAlberoStruttura.QGFlag2
                    CaricaQGFlag2Organizzazioni(e.Node)
                Case TipoNodoAlberoStruttura.QGFlag2OrganizzazioniFlag
                    CaricaQGFlag2OrganizzazioniFlag(e.Node)
                Case TipoNodoAlberoStruttura.CartellaQGFlag3
                    CaricaQGFlag3(e.Node)
                Case TipoNodoAlberoStruttura.QGFlag3Organizzazioni, TipoNodoAlberoStruttura.QGFlag3
                    CaricaQGFlag3Organizzazioni(e.Node)
                Case TipoNodoAlberoStruttura.QGFlag3OrganizzazioniFlag
                    CaricaQGFlag3OrganizzazioniFlag(e.Node)
                ' Order matters here. The first child is filled by AAA_CaricaSistema before
                ' CaricaAree is called on the expanding node, so the first child must already
                ' exist.
                Case TipoNodoAlberoStruttura.TreeOrganigramma, TipoNodoAlberoStruttura.Organizzazione250
                    AAA_CaricaSistema(e.Node.FirstNode, Nothing)
                    CaricaAree(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.StrutturaModuliPdA
                    ' Local print-module kinds always use the 350 local loaders, with no version
                    ' check.
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaModuliPdAViewPagine
                    CaricaModuliStampaLocaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaRicevutePDA
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaRicevutePDAViewPagine
                    CaricaModuliStampaLocaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaPianoOperativoLocali
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaPianoOperativoLocaliViewPagine
                    CaricaModuliStampaLocaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaTreeModuliPDA
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaTreeModuliPDAviewPagine
                    CaricaModuliStampaLocaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaRicevutePianoOperativo
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaRicevutePianoOperativoViewPagine
                    CaricaModuliStampaLocaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaModuliPDALocali
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaModuliPDALocaliViewPagine
                    CaricaModuliStampaLocaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.StrutturaTreeModuliLocali
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                ' These six LocalTools kinds share one loader and differ only in TipoModulo. They
                ' are the only calls in this method that pass a module type other than
                ' MODULO_STAMPA_TICKET_GENERICO.
                Case TipoNodoAlberoStruttura.LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprise
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE)
                Case TipoNodoAlberoStruttura.LocalToolsModuliStampaElementiAssetModuliPerPostazioni
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_POSTAZIONE)
                Case TipoNodoAlberoStruttura.LocalToolsModuliStampaElementiAssetModuliPerOggettiHardware
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE)
                Case TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupportoModuliPerServiziEnterprise
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE)
                Case TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupportoModuliPerPostazioni
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE)
                Case TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupportoModuliPerOggettiHardware
                    CaricaModuliStampaLocali350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE)
                Case TipoNodoAlberoStruttura.StrutturaTreeModuliLocaliViewPagine
                    CaricaModuliStampaLocaliPagine350(e.Node, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
                Case TipoNodoAlberoStruttura.ServiziEnterpriseXAccountGruppiDiServizi
                    ' Every loader call in this method that takes a second argument receives
                    ' Nothing for it.
                    CaricaGruppiDiServiziEnterprise(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.GruppiDiServizio
                    ' Below 3.5.0 the 302 loader runs with only the node; from 3.5.0 the 350
                    ' loader runs and also takes a second argument.
                    If Versione < New Version(3, 5, 0) Then CaricaServiziEnterprise302(e.Node) Else CaricaServiziEnterprise350(e.Node, Nothing)

                Case TipoNodoAlberoStruttura.ServiziEnterprise_Documenti
                    CaricaDocumentiServizioEnterprise(e.Node)
                Case TipoNodoAlberoStruttura.GruppiDiOggetti
                    CaricaGruppiDiOggetti(e.Node)
                Case TipoNodoAlberoStruttura.Asset_HardwareNelGruppoOggetti
                    CaricaHardwareDentroGruppiDiOggetti(e.Node)
                Case TipoNodoAlberoStruttura.RuoliTecniciDescrizioneServizio
                    CaricaRuoliTecnici(e.Node)
                Case TipoNodoAlberoStruttura.RuoliTecnici_Postazioni
                    CaricaPostazioniDentroRuoliTecnici(e.Node)
                Case TipoNodoAlberoStruttura.ServiziEnterprise_Flag1Servizio
                    CaricaTipiFlag1ServizioEnterprise(e.Node)
                Case TipoNodoAlberoStruttura.ServiziEnterprise_Flag2Servizio
                    CaricaTipiFlag2ServizioEnterprise(e.Node)
                Case TipoNodoAlberoStruttura.ServiziEnterprise_Flag3Servizio
                    CaricaTipiFlag3ServizioEnterprise(e.Node)
                    'nuova gestione contratti
                Case TipoNodoAlberoStruttura.StrutturaFornitori
                    ' Suppliers split at 3.5.0. The contract kinds that follow always call 350
                    ' loaders, while the older layout has its own node kinds further down,
                    ' StrutturaContratti250 and its two type folders.
                    If Versione < New Version(3, 5, 0) Then CaricaFornitori250(e.Node) Else CaricaFornitori350(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.StrutturaContratti
                    CaricaContratti350(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.StrutturaContrattiTipiPriorita
                    CaricaContrattiTipiPriorità350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaContrattiTipiCopertura
                    CaricaContrattiTipiCopertura350(e.Node)
                    'nuova gestione hardware
                Case TipoNodoAlberoStruttura.StrutturaTipiHardware
                    ' Hardware types and producers have a single loader each, whatever the
                    ' version.
                    CaricaTipiHardware(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaProduttoriHardware
                    CaricaProduttoriHardware(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaModelliHardware
                    ' Hardware models use a different threshold, 3.0.0. A 2.x version selects the
                    ' 250 loader, and any version from 3.0.0 up, including 3.5.0, selects the 300
                    ' loader.
                    If Versione < New Version(3, 0, 0) Then CaricaModelliHardware250(e.Node) Else CaricaModelliHardware300(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaIconeAccessori
                    CaricaAccessoriDiModelloHardware(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaIconeSistemiMaster
                    CaricaSistemiMasterDiModelloHardware(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaIconeModelliDocumenti
                    CaricaDocumentiModelloHardware(e.Node)
                ' Flag type folders exist separately for hardware models and for Postazione nodes,
                ' and each kind maps to its own loader.
                Case TipoNodoAlberoStruttura.StrutturaIconeModelliSchedeFlag1
                    CaricaTipiFlag1Hardware(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaIconeModelliSchedeFlag2
                    CaricaTipiFlag2Hardware(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaIconeModelliSchedeFlag3
                    CaricaTipiFlag3Hardware(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaPostazioniTree_Flag1
                    CaricaTipiFlag1Postazione(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaPostazioniTree_Flag2
                    CaricaTipiFlag2Postazione(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaPostazioniTree_Flag3
                    CaricaTipiFlag3Postazione(e.Node)
                ' Each of the three cost-centre levels has its own kind and loader, so expanding
                ' one level loads only the next.
                Case TipoNodoAlberoStruttura.CentriDiCosto
                    CaricaCentriCosto(e.Node)
                Case TipoNodoAlberoStruttura.Centro_Sub_Costo
                    CaricaCentriSubCosto(e.Node)
                Case TipoNodoAlberoStruttura.CentroSubCosto_SubSubCosto
                    CaricaCentriSubSubCosto(e.Node)
                Case TipoNodoAlberoStruttura.TipiDiTicket
                    CaricaTipiDiTicket(e.Node)
                ' The piano operativo type, version and draft folders have only 350 loaders.
                Case TipoNodoAlberoStruttura.StrutturaTipiPianoOperativo1
                    CaricaTipiPianoOperativo1_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiPianoOperativo2
                    CaricaTipiPianoOperativo2_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiPianoOperativo3
                    CaricaTipiPianoOperativo3_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaPianoOperativoVersioni
                    CaricaTipiPianoOperativoVersioni350(e.Node)
                Case TipoNodoAlberoStruttura.TipiPianoOperativoBozze
                    CaricaTipiPianoOperativoBozze350(e.Node)
                ' These contract kinds always call the 250 loaders, regardless of Versione.
                Case TipoNodoAlberoStruttura.StrutturaContratti250
                    CaricaContratti250(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaContrattiTipiPriorita250
                    CaricaContrattiTipiPriorità250(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaContrattiTipiCopertura250
                    CaricaContrattiTipiCopertura250(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_TecniciTipiGruppoSupporto
                    ' As with QGeneralTree_TecniciGruppiSupporto, CaricaGruppiSupporto250 runs
                    ' below 3.5.0, and from 3.5.0 the first-level type loader runs in its place.
                    If Versione < New Version(3, 5, 0) Then CaricaGruppiSupporto250(e.Node) Else CaricaTipiGruppoSupporto1_350(e.Node)
                Case TipoNodoAlberoStruttura.QGeneralTree_TecniciTipiGruppoSupporto2Due
                    CaricaTipiGruppoSupporto2_350(e.Node)
                Case TipoNodoAlberoStruttura.Asset_SitiDiOrganizzazioneTree
                    ' The Siti, Buildings, Piani and Rooms levels each load into the expanding
                    ' node with no version check.
                    CaricaSiti(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_BuildingsTree
                    CaricaBuildings(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_PianiTree
                    CaricaPiani(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_RoomsTree
                    CaricaRooms(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_PostazioniTree
                    ' Four variants are chosen through Version operators. For example, 2.9.0
                    ' selects 250, exactly 3.0.0 selects 300, and 3.0.1 to 3.0.3 select 301.
                    ' Versions 3.0.4, 3.1.0 and 3.5.0 all reach Case Else and select 350.
                    Select Case Versione
                        Case Is < New Version(3, 0, 0) : CaricaPostazioni250(e.Node, Nothing)
                        Case Is = New Version(3, 0, 0) : CaricaPostazioni300(e.Node, Nothing)
                        Case New Version(3, 0, 1) To New Version(3, 0, 3) : CaricaPostazioni301(e.Node, Nothing)
                        Case Else : CaricaPostazioni350(e.Node, Nothing)
                    End Select
                Case TipoNodoAlberoStruttura.Asset_HardwareTree
                    ' Three hardware kinds call CaricaHardware with the same arguments, so any
                    ' difference in context comes only from the node passed in.
                    CaricaHardware(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.StrutturaTipiPostazione
                    CaricaTipiPostazione(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiPostazionePostazioni
                    ' Postazioni reached through a TipiPostazione or AnniRoomUscita folder always
                    ' use CaricaPostazioni350, unlike the four-way choice above.
                    CaricaPostazioni350(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_AnniRoomUscita
                    ' The year folder is loaded here, and its Postazione children are loaded by
                    ' the next case when a year node is expanded.
                    CaricaAnniRoomUscita(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_AnniRoomUscitaPostazioni
                    CaricaPostazioni350(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.StrutturaGruppiSupporto
                    CaricaGruppiSupporto350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaOperatori
                    ' Operators split at 3.5.0 between the 250 and 350 loaders.
                    If Versione < New Version(3, 5, 0) Then CaricaOperatori250(e.Node) Else CaricaOperatori350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiGuasto
                    ' TipiGuasto and TipiRiparazione always call 250 loaders, while the problem
                    ' and solution type folders have only 350 loaders.
                    CaricaTipiGuasto250(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiProblema1
                    CaricaTipiProblema1_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiProblema2
                    CaricaTipiProblema2_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiProblema3
                    CaricaTipiProblema3_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiSospensione
                    ' Suspension types split at 3.5.0 like the operators.
                    If Versione < New Version(3, 5, 0) Then CaricaTipiSospensione250(e.Node) Else CaricaTipiSospensione350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiRiparazione
                    CaricaTipiRiparazione250(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiSoluzione1
                    CaricaTipiSoluzione1_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiSoluzione2
                    CaricaTipiSoluzione2_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiSoluzione3
                    CaricaTipiSoluzione3_350(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiWorkInfo
                    ' Only databases below 3.5.0 get WorkInfo types loaded. From 3.5.0 this kind
                    ' expands with nothing loaded here.
                    If Versione < New Version(3, 5, 0) Then CaricaTipiWorkInfo302(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaServiziAccessori
                    CaricaServiziAccessori(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiFlag1
                    CaricaTipiFlag1(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiFlag2
                    CaricaTipiFlag2(e.Node)
                Case TipoNodoAlberoStruttura.StrutturaTipiFlag3
                    CaricaTipiFlag3(e.Node)
                Case TipoNodoAlberoStruttura.Asset_HardwarePostazioneTree
                    CaricaHardware(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_AnniPostazioneScarico
                    ' This mirrors Asset_AnniRoomUscita: the year folder is loaded here and its
                    ' hardware children by the next case.
                    CaricaAnniPostazioneScarico(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.Asset_AnniPostazioneScaricoHardware
                    CaricaHardware(e.Node, Nothing)
            End Select
        End With
    End Sub

End Class

' Declares the fields and events of the Asset user control: a context menu with its items, a debug
' button, the events the control raises toward its host, and the private state its members share.
' The menu items and the button are WithEvents fields, so methods of the class can bind to their
' events with a Handles clause, and those bindings follow the field when it is assigned a new
' object. The events carry requests outward to the host. Each event has its own delegate type, so
' the host must subscribe separately to every request it means to serve, and raising an event with
' no subscriber does nothing. The private fields all start as Nothing, so any member that reads
' them must run only after they are assigned.
Imports System.Data.SqlClient

Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Imports LanleRix.Sicurezza


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Starts as Nothing. Anything that adds components to it, or disposes them through it, needs a
    ''' container assigned first, or the call throws a NullReferenceException.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Holds the CTMenuStripAsset items declared below. Items assigned to WithEvents fields can be
    ''' swapped at run time without rewiring their handlers, because VB moves Handles bindings to
    ''' the new object.
    ''' </summary>
    Friend WithEvents CTMenuStripAsset As System.Windows.Forms.ContextMenuStrip

    Friend WithEvents CTMenuStripAssetNuovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetElimina As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The separator fields, named Filler or ToolStripMenuItem, only divide the menu into groups.
    ''' Renaming them changes nothing about which commands exist.
    ''' </summary>
    Friend WithEvents CTMenuStripAssetFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetTrasferisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetScarica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetElencoTrasferimenti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetCreaTicket As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetElencoTicketAperti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetElencoTicketChiusi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetFiller3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetComposizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEsporta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetFiller4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetFiller5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetSoftware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetSoftwareElencoSistemiOperativi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetHardwareElencoSistemiHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEsportaElenco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEsportaSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEsportaInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetHardwareElencoComponentiHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetSoftwareElencoApplicazioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetSoftwareTrovaApplicazioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetHardwareTrovaComponentiHardware As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared WithEvents like the menu items, so a Handles clause can bind its Click event. Until
    ''' the field is assigned, no handler on it can fire.
    ''' </summary>
    Friend WithEvents ButtonDebug As System.Windows.Forms.Button
    Friend WithEvents CTMenuStripAssetCerca As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraOggetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraAccessori As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetEnumeraPostazioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetFiller6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetAttività As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetAttivitàAggiornaDatabase As System.Windows.Forms.ToolStripMenuItem

#Region "Dichiarazione variabili"
    'Eventi classe
    Public Shadows Event MostraCursoreClessidra As MostraCursoreClessidraEventHandler
    ''' <summary>
    ''' Shadows hides any same-named member inherited from UserControl. Code that holds the control
    ''' as a UserControl or Control reference therefore does not see these events, and handlers must
    ''' be attached through an Asset reference.
    ''' </summary>
    Public Shadows Event MostraCursoreDefault As MostraCursoreDefaultEventHandler
    Public Shadows Event AttivazioneDatabaseCompletata As AttivazioneDatabaseCompletataEventHandler

    ''' <summary>
    ''' Events that share a name stem and differ only by a numeric suffix are distinct events with
    ''' distinct delegate types. Subscribing to one never delivers the others, so a host that serves
    ''' all three must add three handlers.
    ''' </summary>
    Public Event RichiestaQueryChiamateAperte250 As RichiestaQueryChiamateAperte250EventHandler
    Public Event RichiestaQueryChiamateAperte350 As RichiestaQueryChiamateAperte350EventHandler
    Public Event RichiestaQueryChiamateAperte351 As RichiestaQueryChiamateAperte351EventHandler

    Public Event RichiestaQueryChiamateChiuse250 As RichiestaQueryChiamateChiuse250EventHandler
    Public Event RichiestaQueryChiamateChiuse350 As RichiestaQueryChiamateChiuse350EventHandler
    Public Event RichiestaQueryChiamateChiuse351 As RichiestaQueryChiamateChiuse351EventHandler

    ''' <summary>
    ''' Events with a single variant follow the same rule. If the host adds no handler, the request
    ''' is silently dropped when raised.
    ''' </summary>
    Public Event RichiestaQueryServiziEnterprise350 As RichiestaQueryServiziEnterprise350EventHandler

    Public Event RichiestaQueryFornitori350 As RichiestaQueryFornitori350EventHandler

    Public Event RichiestaQueryContratti350 As RichiestaQueryContratti350EventHandler

    Public Event RichiestaQueryHardware250 As RichiestaQueryHardware250EventHandler
    Public Event RichiestaQueryHardware350 As RichiestaQueryHardware350EventHandler
    Public Event RichiestaQueryHardware351 As RichiestaQueryHardware351EventHandler

    Public Event RichiestaQueryPostazioni250 As RichiestaQueryPostazioni250EventHandler
    Public Event RichiestaQueryPostazioni350 As RichiestaQueryPostazioni350EventHandler
    Public Event RichiestaQueryPostazioni351 As RichiestaQueryPostazioni351EventHandler

    Public Event RichiestaQueryComposizione As RichiestaQueryComposizioneEventHandler

    Public Event RichiestaQueryEsportaOrganizzazione250 As RichiestaQueryEsportaOrganizzazione250EventHandler
    Public Event RichiestaQueryEsportaOrganizzazione300 As RichiestaQueryEsportaOrganizzazione300EventHandler
    Public Event RichiestaQueryEsportaOrganizzazione301 As RichiestaQueryEsportaOrganizzazione301EventHandler
    Public Event RichiestaQueryEsportaOrganizzazione302 As RichiestaQueryEsportaOrganizzazione302EventHandler
    Public Event RichiestaQueryEsportaOrganizzazione350 As RichiestaQueryEsportaOrganizzazione350EventHandler

    ''' <summary>
    ''' The four transfer requests are split by scope: hardware, hardware by workstation,
    ''' workstation, and workstation by room. A host handling only the general form still misses the
    ''' per-scope requests.
    ''' </summary>
    Public Event RichiestaQueryTrasferimentiHardware As RichiestaQueryTrasferimentiHardwareEventHandler
    Public Event RichiestaQueryTrasferimentiHardwarePerPostazione As RichiestaQueryTrasferimentiHardwarePerPostazioneEventHandler
    Public Event RichiestaQueryTrasferimentiPostazione As RichiestaQueryTrasferimentiPostazioneEventHandler
    Public Event RichiestaQueryTrasferimentiPostazionePerRoom As RichiestaQueryTrasferimentiPostazionePerRoomEventHandler

    Public Event RichiestaQueryElencoSoftwareSistemiOperativi250 As RichiestaQueryElencoSoftwareSistemiOperativi250EventHandler
    Public Event RichiestaQueryElencoSoftwareSistemiOperativi350 As RichiestaQueryElencoSoftwareSistemiOperativi350EventHandler
    Public Event RichiestaQueryElencoSoftwareApplicazioni250 As RichiestaQueryElencoSoftwareApplicazioni250EventHandler
    Public Event RichiestaQueryElencoSoftwareApplicazioni350 As RichiestaQueryElencoSoftwareApplicazioni350EventHandler

    Public Event RichiestaQueryElencoHardwareSistemi250 As RichiestaQueryElencoHardwareSistemi250EventHandler
    Public Event RichiestaQueryElencoHardwareSistemi350 As RichiestaQueryElencoHardwareSistemi350EventHandler
    Public Event RichiestaQueryElencoHardwareComponenti250 As RichiestaQueryElencoHardwareComponenti250EventHandler
    Public Event RichiestaQueryElencoHardwareComponenti350 As RichiestaQueryElencoHardwareComponenti350EventHandler

    Public Event RichiestaQueryElencoAmministratoriLocali350 As RichiestaQueryElencoAmministratoriLocali350EventHandler

    Public Event RichiestaQueryElencoServizi350 As RichiestaQueryElencoServizi350EventHandler

    Public Event RichiestaQueryGraficoBacklogTicket As RichiestaQueryGraficoBacklogTicketEventHandler
    Public Event RichiestaQueryGraficoSLATicket As RichiestaQueryGraficoSLATicketEventHandler
    Public Event RichiestaQueryGraficoValutazioneTicket As RichiestaQueryGraficoValutazioneTicketEventHandler

    ''' <summary>
    ''' The log requests follow the same per-suffix split as the query events, plus one variant
    ''' without a suffix. Each needs its own subscription.
    ''' </summary>
    Public Event RichiestaLogConnettoreLanlerix250 As RichiestaLogConnettoreLanlerix250EventHandler
    Public Event RichiestaLogConnettoreLanlerix350 As RichiestaLogConnettoreLanlerix350EventHandler
    Public Event RichiestaLogConnettoreRALBETO250 As RichiestaLogConnettoreRALBETO250EventHandler
    Public Event RichiestaLogConnettoreRALBETO350 As RichiestaLogConnettoreRALBETO350EventHandler
    Public Event RichiestaLogConnettoreOpen As RichiestaLogConnettoreOpenEventHandler

    Public Event RichiestaListaApprovazioneOggettiHardware As RichiestaListaApprovazioneOggettiHardwareEventHandler
    Public Event RichiestaListaApprovazionePostazioni As RichiestaListaApprovazionePostazioniEventHandler

    ''' <summary>
    ''' These requests have no numbered variants. A single handler per event covers them, and none
    ''' is required for the control to compile or load.
    ''' </summary>
    Public Event RichiestaModificaModuloStampaPagina As RichiestaModificaModuloStampaPaginaEventHandler
    Public Event RichiestaPartenzaWebConnector As RichiestaPartenzaWebConnectorEventHandler
    Public Event RichiestaElencoTemplateMail As RichiestaElencoTemplateMailEventHandler
    Public Event RichiestaLogErroriMail As RichiestaLogErroriMailEventHandler
    Public Event RichiestaPostaInviata As RichiestaPostaInviataEventHandler
    Public Event RichiestaRicerca As RichiestaRicercaEventHandler

    'Variabili di classe
    ''' <summary>
    ''' Nothing until assigned; any culture-dependent formatting that reads it must run after it
    ''' is set.
    ''' </summary>
    Private CulturaCorrente_internal As System.Globalization.CultureInfo
    ''' <summary>
    ''' Both version fields stay Nothing until assigned. Once set, System.Version compares them
    ''' component by component as numbers, so 2.9 is less than 2.10 even though the strings would
    ''' sort the other way.
    ''' </summary>
    Private VersioneLanleRixConsole_internal As System.Version
    Private VersioneAssemblyAllegatoPiùRecente_internal As System.Version
    ''' <summary>
    ''' Nothing and a zero-length array are different states here. Code that loops over the
    ''' remote-control objects must check for Nothing before reading Length.
    ''' </summary>
    Private ArrayControlliRemoti_internal As LanleRix.ModuliComuni.OggettoControlloRemoto()
    ''' <summary>
    ''' This is the only storage behind the read-only Icone property. Assigning this field inside
    ''' the class is the only way to change what that property returns.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' The pieces that write Icone.X read the icon set held in Icone_internal.
    ''' </summary>
    Private ReadOnly Property Icone As LanleRix.IconeHardware.Icone
        Get
            ' Returns the field as it stands, with no check and no lazy creation. A read before
            ' assignment gives back the field's unassigned value rather than a freshly built set.
            Return Icone_internal
        End Get
    End Property
    ''' <summary>
    ''' These are shared helper objects used by the control's members. Both are Nothing until
    ''' assigned, so any call made through them must come after that assignment.
    ''' </summary>
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Held as a plain field, not WithEvents, so a Handles clause cannot bind its events. It stays
    ''' Nothing until a progress bar object is assigned to it.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar

#End Region

End Class

' Declares the fields and events of a Windows Forms user control. The fields hold the search type,
' the server and database settings, the organization identifier, a hardware sort flag, and objects
' of the types StoredProcedures.SP, Registry.ChiaviRegistro and IconeHardware.Icone. The events
' report a selection of a hardware object, workstation, room, enterprise service, supplier or
' contract, and report a cancelled search.
Imports LanleRix.Registry.ModuleConst
Imports LanleRix.Registry.ServerConnection.RegkeyServerConnection
Imports LanleRix.StoredProcedures.Enums
Imports LanleRix.Forms.GestioneNotifiche

Imports Microsoft.Msagl.Drawing
Imports Microsoft.Msagl.GraphViewerGdi
Imports Microsoft.Win32

Imports LanleRix.ImageControls
Imports LanleRix.Moduli
Imports LanleRix.Moduli.Stampa
Imports LanleRix.Moduli.RALBETO
Imports LanleRix.Registry.TabAttributes.TaskScheduling
Imports DormeNix.Metadata.NomiTipiComponenteHardware
Imports DormeNix.Metadata.GenericModuleInterface


Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' InitializeComponent must run first so the child controls exist before any member touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Variabili private"

    ''' <summary>
    ''' Starts as False, and no code in this class body changes it.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
#End Region

#Region " Parametri Stored Procedures e Connessione al DataBase"
    Private TipoRicercaCorrente_internal As TipoRicerca
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Starts at 0.0.0 rather than Nothing, so version comparisons never meet a null.
    ''' </summary>
    Private VersioneDataBase_internal As Version = New Version(0, 0, 0)
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' Hardware sorting by type, manufacturer and model is on unless it is turned off.
    ''' </summary>
    Private SwOrdinaHardwarePerTipoProduttoreModello_internal As Boolean = True

    Private LogiXSP_internal As StoredProcedures.SP
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro
    Private Icone_internal As IconeHardware.Icone
#End Region

#Region " Eventi "

    'Click di selezione di un oggetto dell'Albero
    Public Event Evento_OggettoHardwareSelezionato As Evento_OggettoHardwareSelezionatoEventHandler

    Public Event Evento_PostazioneSelezionata As Evento_PostazioneSelezionataEventHandler

    Public Event Evento_RoomSelezionata As Evento_RoomSelezionataEventHandler

    Public Event Evento_ServizioEnterpriseSelezionato As Evento_ServizioEnterpriseSelezionatoEventHandler

    Public Event Evento_FornitoreSelezionato As Evento_FornitoreSelezionatoEventHandler


    Public Event Evento_ContrattoSelezionato As Evento_ContrattoSelezionatoEventHandler

    'Evento lanciato al momento dell'annullamento della ricerca dalla finestra di login
    Public Event Evento_RicercaAnnullata As Evento_RicercaAnnullataEventHandler

#End Region

End Class

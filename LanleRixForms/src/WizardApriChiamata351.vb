' Declares the parts of a Windows Forms UserControl used as a wizard page: the child controls it
' shows, private fields that hold its working state, and events that report value changes and
' switch the host's Avanti, Indietro, Esegui and Annulla buttons on or off. Because the class is
' Partial, these declarations join every other Partial Class WizardApriChiamata351 part in the
' same namespace and assembly into a single type. The child controls are Friend WithEvents, so
' handlers can bind to them with Handles clauses. The state fields are plain Private fields and
' keep their language defaults until assigned.
Imports LanleRix.ImageControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class WizardApriChiamata351
    Inherits System.Windows.Forms.UserControl

#Region "Component Designer generated code"
    '''<summary>
    '''Designer richiesto da Esplora controlli Windows Form
    '''</summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The calendar's type lives in LanleRix.ImageControls, the namespace imported above, but it is
    ''' written here fully qualified, so the import is not needed for this line.
    ''' </summary>
    Friend WithEvents LabelDescrizioneDataScadenzaAttività As System.Windows.Forms.Label
    Friend WithEvents ControlloCalendarioDataScadenzaAttività As LanleRix.ImageControls.CalendarioPersonalizzato
    ''' <summary>
    ''' WinForms treats RadioButtons that share a parent container as one group, so if these three
    ''' sit in the same panel, checking one unchecks the other two.
    ''' </summary>
    Friend WithEvents RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSupportoEsternoNessunFornitoreEContratto As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Like every WithEvents field, assigning a new instance here detaches Handles-bound handlers
    ''' from the old control and attaches them to the new one, so replace the control by assigning
    ''' the field rather than swapping it in the Controls collection.
    ''' </summary>
    Friend WithEvents ControlloSelezioneFornitoreEContratto As ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
    Friend WithEvents Panel06_SupportoEsterno As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each TextBox is declared next to the Label that describes it, and the pairs share a name
    ''' suffix.
    ''' </summary>
    Friend WithEvents TextBoxTitoloProblema As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTitoloProblema As System.Windows.Forms.Label
    Friend WithEvents TextBoxCodiceChiamataEsterna As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneCodiceChiamataEsterna As System.Windows.Forms.Label
    Friend WithEvents Panel01_PanelIntestazione As System.Windows.Forms.Panel
    Friend WithEvents Panel01_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    ''' <summary>
    ''' The numbers in the label names do not follow the declaration order of the PanelN fields
    ''' (Panel8 and Panel9 come before Panel7). Pair labels with panels by how they are parented,
    ''' not by where they are declared.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel02_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel02_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel03_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel03_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel04_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel04_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel05_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel05_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel06_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel06_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel07_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel07_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel09_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel09_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel10_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel08_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel08_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents ControlloSelezioneFlag As LanleRix.Forms.ControlloFlagChiamata250
    Friend WithEvents ControlloSelezionePostazione As LanleRix.Forms.ControlloPostazioneEreditatoDatiRentador351
#End Region

#Region "Variabili globali"

    'VARIABILI PER IL CONTROLLO



#End Region

#Region "Proprietà pubbliche"





    ''' <summary>
    ''' These are backing fields with no property wrappers in this part. The Boolean fields start
    ''' False and the String fields start Nothing until code assigns them.
    ''' </summary>
    Private SwPublic_internal As Boolean

    Private SwAttivaAggiornamentoAutomatico_internal As Boolean

    Private Prefisso_internal As String

    Private DescrizionePostazione_internal As String

    Private Ruolo_internal As String

    Private MatricolaAziendale_internal As String

    Private SwPostazionePredefinita_internal As Boolean

    Private LoginUtenteDominioAssociato_internal As String

    ''' <summary>
    ''' DateTime is a value type, so until it is assigned this holds DateTime.MinValue, not Nothing.
    ''' </summary>
    Private DataScadenzaElemento_internal As DateTime

    Private eMail_internal As String

    Private SIP_internal As String

    Private Telefono_internal As String

    Private Telefono2_internal As String

    Private TelefonoMobile_internal As String

    Private TelefonoFax_internal As String

    Private TelefonoAbitazione_internal As String

    Private TelefonoAbitazione2_internal As String

    Private Dipartimento_internal As String

    ''' <summary>
    ''' Nothing until assigned, so reading Length before then throws a NullReferenceException.
    ''' </summary>
    Private ArrayImmagineUtente_internal As Byte()


#End Region

#Region "Proprietà private"



    ''' <summary>
    ''' These reference-type fields are Nothing until set, so any member call through them must wait
    ''' until they are assigned.
    ''' </summary>
    Private VersioneDatabase_internal As Version
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni


    Private SIDOrganizzazione_internal As Guid

    Private SIDTipoChiamata_internal As Guid

    Private TipoOggetti_internal As LanleRix.StoredProcedures.TipoOggettoChiamata
    ''' <summary>
    ''' Nothing until a list is created and assigned, so calling Add or Count first throws.
    ''' </summary>
    Private ListaSIDOggetti_internal As List(Of Guid)



    ''' <summary>
    ''' Integer field that starts at 0 until code sets it.
    ''' </summary>
    Private NumeroOggettiCompatibiliConTipoProblema_internal As Integer




    ''' <summary>
    ''' Declared plain Private rather than WithEvents, so a Handles clause cannot attach to this
    ''' progress bar's events; use AddHandler instead.
    ''' </summary>
    Private ProgressBarAperturaChiamate_internal As ProgressBar


#End Region

#Region "Eventi"
    ''' <summary>
    ''' These events tell the hosting form (FormWizardNuovaChiamata351) when to enable or disable
    ''' its wizard buttons and that a value changed, as WizardApriChiamata350's do.
    ''' </summary>
    Public Event ValoriModificati As ValoriModificatiEventHandler
    ''' <summary>
    ''' RaiseEvent on an event with no attached handler does nothing, so any of these can be raised
    ''' before a host has subscribed.
    ''' </summary>
    Public Event DisattivaBottoneAvanti As DisattivaBottoneAvantiEventHandler
    Public Event AttivaBottoneAvanti As AttivaBottoneAvantiEventHandler
    Public Event DisattivaBottoneIndietro As DisattivaBottoneIndietroEventHandler
    Public Event AttivaBottoneIndietro As AttivaBottoneIndietroEventHandler
    Public Event DisattivaBottoneEsegui As DisattivaBottoneEseguiEventHandler
    Public Event AttivaBottoneEsegui As AttivaBottoneEseguiEventHandler
    Public Event DisattivaBottoneAnnulla As DisattivaBottoneAnnullaEventHandler
    Public Event AttivaBottoneAnnulla As AttivaBottoneAnnullaEventHandler
#End Region

#Region "Proprietà private"

    ''' <summary>
    ''' Nothing until a list is assigned, so code must create it before adding items.
    ''' </summary>
    Private ListaChiamateAperte_internal As List(Of LanleRix.StoredProcedures.OggettoChiamata350)

#End Region

End Class

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports DormeNix.RemoteMethods

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelDescrizioneDataScadenzaAttività As Label
    Friend WithEvents ControlloCalendarioDataScadenzaAttività As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto As RadioButton
    Friend WithEvents RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto As RadioButton
    Friend WithEvents RadioButtonSupportoEsternoNessunFornitoreEContratto As RadioButton
    Friend WithEvents ControlloSelezioneFornitoreEContratto As ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
    Friend WithEvents Panel06_SupportoEsterno As Panel
    Friend WithEvents TextBoxTitoloProblema As TextBox
    Friend WithEvents LabelDescrizioneTitoloProblema As Label
    Friend WithEvents TextBoxCodiceChiamataEsterna As TextBox
    Friend WithEvents LabelDescrizioneCodiceChiamataEsterna As Label
    Friend WithEvents Panel01_PanelIntestazione As Panel
    Friend WithEvents Panel01_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel02_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel02_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel03_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel03_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel04_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel04_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel05_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel05_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel06_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel06_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel07_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel07_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel8 As Panel
    Friend WithEvents Panel09_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel09_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Panel10_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel10_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Panel08_PanelIntestazione_LabelSottotitoloIntestazione As Label
    Friend WithEvents Panel08_PanelIntestazione_LabelTitoloIntestazione As Label
    Friend WithEvents ControlloSelezionePostazione As ControlloPostazioneEreditatoDatiRentador350
    Friend WithEvents ControlloSelezioneFlag As ControlloFlagChiamata250

    '*******************************************************************
    '*  Comune - Inizio sezione dichiarazioni variabili private (SP)   *
    '*******************************************************************

    Private SwPublic_internal As Boolean
    Private SwAttivaAggiornamentoAutomatico_internal As Boolean
    Private Prefisso_internal As String
    Private DescrizionePostazione_internal As String
    Private Ruolo_internal As String
    Private MatricolaAziendale_internal As String
    Private LoginUtenteDominioAssociato_internal As String
    Private eMail_internal As String
    Private Telefono_internal As String
    Private Telefono2_internal As String
    Private TelefonoMobile_internal As String
    Private TelefonoFax_internal As String
    Private TelefonoAbitazione_internal As String
    Private TelefonoAbitazione2_internal As String
    Private Dipartimento_internal As String
    ''' <summary>
    ''' This byte array is Nothing until it is filled, which is not the same as an empty array;
    ''' check for Nothing before reading its Length.
    ''' </summary>
    Private ArrayImmagineUtente_internal As Byte()

    ''' <summary>
    ''' Version compares component by component, so 10.0 ranks above 9.5, while a string comparison
    ''' would put "10.0" before "9.5".
    ''' </summary>
    Private VersioneDatabase_internal As Version

    Private LogiXSP_internal As SP

    Private ChiaviRegistro_internal As ChiaviRegistro

    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    Private SIDOrganizzazione_internal As Guid

    Private SIDTipoChiamata_internal As Guid

    Private TipoOggetti_internal As TipoOggettoChiamata

    ''' <summary>
    ''' This list is Nothing until it is created. Adding items or reading Count before then throws,
    ''' while an empty list gives a Count of 0.
    ''' </summary>
    Private ListaSIDOggetti_internal As List(Of Guid)

    ''' <summary>
    ''' This Integer starts at 0, the same value as a real count of none, so zero alone does not
    ''' show whether any count has been made.
    ''' </summary>
    Private NumeroOggettiCompatibiliConTipoProblema_internal As Integer

    '*******************************************************************
    '*  Comune - Fine sezione dichiarazioni variabili private (SP)     *
    '*******************************************************************
    '*  Comune - Inizio sezione dichiarazione variabili pubbliche (SP) *
    '*******************************************************************

    Private ProgressBarAperturaChiamate_internal As ProgressBar

    '*******************************************************************
    '*  Comune - Fine sezione dichiarazione variabili pubbliche (SP)   *
    '*******************************************************************
    '*  Comune - Inizio sezione dichiarazione eventi (SP)              *
    '*******************************************************************

    'Comune - Evento generato al cambiamento di un valore
    Public Event ValoriModificati As ValoriModificatiEventHandler

    'Comune - Evento generato in caso di richiesta disattivazione del pulsante Avanti
    Public Event DisattivaBottoneAvanti As DisattivaBottoneAvantiEventHandler

    'Comune - Evento generato in caso di richiesta attivazione del pulsante Avanti
    Public Event AttivaBottoneAvanti As AttivaBottoneAvantiEventHandler

    'Comune - Evento generato in caso di richiesta disattivazione del pulsante Indietro
    Public Event DisattivaBottoneIndietro As DisattivaBottoneIndietroEventHandler

    'Comune - Evento generato in caso di richiesta attivazione del pulsante Indietro
    Public Event AttivaBottoneIndietro As AttivaBottoneIndietroEventHandler

    'Comune - Evento generato in caso di richiesta disattivazione del pulsante Esegui
    Public Event DisattivaBottoneEsegui As DisattivaBottoneEseguiEventHandler

    'Comune - Evento generato in caso di richiesta attivazione del pulsante Esegui
    Public Event AttivaBottoneEsegui As AttivaBottoneEseguiEventHandler

    'Comune - Evento generato in caso di richiesta disattivazione del pulsante Annulla
    Public Event DisattivaBottoneAnnulla As DisattivaBottoneAnnullaEventHandler

    'Comune - Evento generato in caso di richiesta attivazione del pulsante Annulla
    Public Event AttivaBottoneAnnulla As AttivaBottoneAnnullaEventHandler

    '*******************************************************************
    '*  Comune - Fine sezione dichiarazione eventi (SP)                *
    '*******************************************************************

    Private ListaChiamateAperte_internal As List(Of OggettoChiamata350)
End Class

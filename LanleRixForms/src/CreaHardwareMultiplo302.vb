' Declares, in one part of a partial UserControl class, the child controls and the state fields
' that the class's other parts use; no logic runs here. The Friend WithEvents fields let Handles
' clauses elsewhere in the class attach handlers to these labels, text boxes, image combo boxes,
' group boxes, calendars, the button and the check boxes. The other fields hold configuration
' strings, connection settings, Guid keys, numeric values and printing state. Some are Public, so
' code outside the control can read or set them directly.
Imports Microsoft.Msagl.GraphViewerGdi

Imports LanleRix.LocalMethods
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Forms.Utility
Imports LanleRix.Forms.Utility.FormUtility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' This IContainer field stays Nothing until another part of the class assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one detaches its
    ''' Handles-bound handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents LabelIMEI As System.Windows.Forms.Label
    Friend WithEvents TextBoxIMEI As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboTipiFlag3Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag2Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag1Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelFlag3Hardware As System.Windows.Forms.Label
    Friend WithEvents LabelFlag2Hardware As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag1Hardware As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag1Hardware As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag3Hardware As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag2Hardware As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxSIM As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxTelefono As System.Windows.Forms.GroupBox
    Friend WithEvents CalendarioPersonalizzatoDataDecorrenzaGaranzia As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents CalendarioPersonalizzatoDataBolla As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents CalendarioPersonalizzatoDataBIOS As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents GroupBoxProprietario As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSfogliaPostazioneProprietario As System.Windows.Forms.Button
    Friend WithEvents ImageComboProprietario As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents CheckBoxEreditaProprietarioDaPostazione As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxNumeroCPU As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNumeroCore As System.Windows.Forms.TextBox
    Friend WithEvents LabelNumeroCPU As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroVCPU As System.Windows.Forms.TextBox
    Friend WithEvents LabelProprietario As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEreditaCentriCostoDaProprietario As System.Windows.Forms.CheckBox

#Region " Dichiarazione variabili "

    ''' <summary>
    ''' These are String fields, so they hold Nothing, not an empty string, until they are assigned.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String

    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String

    ''' <summary>
    ''' Int16 caps the timeout at 32767; assigning a larger value throws OverflowException.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Version is a reference type, so this field is Nothing until it is set.
    ''' </summary>
    Private VersioneDataBase_internal As Version

    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    Private Icone_internal As LanleRix.IconeHardware.Icone

    Private StringaSQL As String

    Private DominioWorkgroupInterno As String 'Dichiarata in questo modo per essere utilizzata in funzioni generiche come ad esempio AggiornaTextBoxSuinvio().
    Private NomeNetBIOSInterno As String 'Dichiarata in questo modo per essere utilizzata in funzioni generiche come ad esempio AggiornaTextBoxSuinvio().
    Private IndirizzoMACInterno As String 'Dichiarata in questo modo per essere utilizzata in funzioni generiche come ad esempio AggiornaTextBoxSuinvio().

    ''' <summary>
    ''' Guid is a value type, so these keys are never Nothing; an unassigned key can't be told apart
    ''' from one explicitly set to the default value.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private SIDHardware As Guid

    ''' <summary>
    ''' Public fields like this one can be written from outside the control with no validation step
    ''' in between.
    ''' </summary>
    Public SIDPostazioneProprietario As Guid

    Public SIDTipoHardware As Guid
    Private TipoIcona As Integer
    Public SIDProduttoreHardware As Guid
    Public SIDModelloHardware As Guid
    Public RAM As Long
    ''' <summary>
    ''' The CPU, core and virtual CPU counts are Int16, so each is limited to 32767.
    ''' </summary>
    Public NumeroCPU As Int16
    Public NumeroCore As Int16
    Public NumeroVCPU As Int16
    Public VelocitàCPU As Integer
    ''' <summary>
    ''' Date is a value type, so an unset last-login time holds Date's default, not Nothing.
    ''' </summary>
    Public DataUltimaLogin As Date
    ''' <summary>
    ''' Byte limits the warranty length to 0 through 255 months; a value of 256 would overflow.
    ''' </summary>
    Public DurataGaranziaMesi As Byte

    Public SIDFornitore As Guid
    ''' <summary>
    ''' These three keys are Private, while the cost-centre keys declared just below are Public.
    ''' </summary>
    Private SIDCentroCostoPostazione As Guid
    Private SIDCentroSubCostoPostazione As Guid
    Private SIDCentroSubSubCostoPostazione As Guid
    Public SIDCentroCosto As Guid
    Public SIDCentroSubCosto As Guid
    Public SIDCentroSubSubCosto As Guid
    Public SIDGruppoSupporto As Guid
    Public SIDFlag1Hardware As Guid
    Public SIDFlag2Hardware As Guid
    Public SIDFlag3Hardware As Guid
    Public SIDContratto As Guid
    Private TipoContratto As Byte
    ''' <summary>
    ''' The ticket limit and ticket usage counts are Long, giving them a wider range than Integer.
    ''' </summary>
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Public SIDPriorità As Guid
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Public SIDCopertura As Guid

    Private SIDModuloStampaHardwareSelezionato As Guid

    ''' <summary>
    ''' SortedList keeps its entries ordered by key and stores them as Object, so reads need casts,
    ''' and adding a duplicate key throws ArgumentException.
    ''' </summary>
    Private PagineDaStampare As SortedList
    Private OggettoNumeroPagina As OggettoNumeroPagina
    Private SIDUltimaPaginaStampata As Guid
    ''' <summary>
    ''' The page count and page sizes are stored as Int32 values.
    ''' </summary>
    Private NumeroPagineNelModulo As Int32
    Private PaginaWidth As Int32
    Private PaginaHeight As Int32

#End Region

End Class

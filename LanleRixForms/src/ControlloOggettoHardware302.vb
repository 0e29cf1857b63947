' Declares the state of a Windows Forms user control for one hardware record, split across partial
' class files. It holds the designer-created child controls, two argument-free events, date
' formats and connection settings, the record's location and attribute identifiers, and paging
' state for printing. Everything is instance fields shared by the other parts of the class; the
' public ones can be read and written directly by code outside the control.
#Region "Imports"
Imports System.Data.SqlTypes

Imports LanleRix.ModuliComuni.Stringhe
Imports LanleRix.ModuliComuni.Validazione

Imports LanleRix.ModuliStampa
#End Region

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ControlloOggettoHardware302
    Inherits System.Windows.Forms.UserControl

#Region "Variables"
    ''' <summary>
    ''' Container the designer pattern uses to track child components so they can be disposed with
    ''' the control.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods in this class attach to these controls through Handles clauses, and
    ''' Friend exposes them to the whole assembly.
    ''' </summary>
    Friend WithEvents CalendarioPersonalizzatoDataDecorrenzaGaranzia As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents TextBoxNumeroCPU As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNumeroCore As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxProprietario As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSfogliaPostazioneProprietario As System.Windows.Forms.Button
    Friend WithEvents ImageComboProprietario As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents CheckBoxEreditaProprietarioDaPostazione As System.Windows.Forms.CheckBox
    Friend WithEvents LabelProprietario As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEreditaCentriCostoDaProprietario As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCancellaProprietario As System.Windows.Forms.Button
    Friend WithEvents LabelGaranzia As System.Windows.Forms.Label
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents ProgressBarCaricamentoControlli As System.Windows.Forms.ProgressBar
    Friend WithEvents ControlloControlliRemoti As ControlloControlloRemoto

    ''' <summary>
    ''' Both delegates take no arguments, so a subscriber learns nothing from the event itself and
    ''' must read the control's public fields to see what changed or was saved.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()
    Public Delegate Sub ValoriSalvatiEventHandler()
    Public Event ValoriModificati As ValoriModificatiEventHandler
    Public Event ValoriSalvati As ValoriSalvatiEventHandler

    ''' <summary>
    ''' Private backing stores for date formats; the _internal suffix keeps them apart from any
    ''' members with the plain names.
    ''' </summary>
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataCorta_internal As String
    Private FormatoDataOraCorta_internal As String
    ''' <summary>
    ''' Short caps the timeout at 32,767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As System.Version
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

    Private Icone_internal As LanleRix.IconeHardware.Icone

    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    Private SIDOrganizzazione_internal As System.Guid
    Private SIDArea_internal As System.Guid
    Private SIDSito_internal As System.Guid
    Private SIDBuilding_internal As System.Guid
    Private SIDPiano_internal As System.Guid
    Private SIDRoom_internal As System.Guid
    Private SIDPostazione_internal As System.Guid
    Private SIDHardware_internal As System.Guid
    ''' <summary>
    ''' These public fields are plain fields, not properties, so assigning one from outside runs no
    ''' validation and raises neither ValoriModificati nor ValoriSalvati.
    ''' </summary>
    Public AttivaAggiornamentoAutomatico As Boolean
    Public DataUltimoAggiornamentoAutomatico As System.DateTime
    Public SIDTipoHardware As System.Guid
    Private TipoIcona As Integer
    Public SIDProduttoreHardware As System.Guid
    Public SIDModelloHardware As System.Guid
    Public DataBIOS As System.DateTime
    ''' <summary>
    ''' Long allows values beyond Integer's 2,147,483,647 limit.
    ''' </summary>
    Public RAM As Long
    ''' <summary>
    ''' Short limits CPU and core counts to 32,767.
    ''' </summary>
    Public NumeroCPU As Short
    Public NumeroCore As Short
    Public NumeroVCPU As Short
    Public VelocitàCPU As Integer
    Public DataUltimaLogin As System.DateTime
    Public DataBolla As System.DateTime
    Private UUID As System.Guid
    Public UUIDRilevato As System.Guid
    ''' <summary>
    ''' Byte holds only 0 to 255 months; converting a value such as 300 into this field would
    ''' overflow.
    ''' </summary>
    Public DurataGaranziaMesi As Byte
    Public DataDecorrenzaGaranzia As System.DateTime
    Public AttivaAssistenzaHardware As Boolean
    Private DataModifica As System.DateTime
    ''' <summary>
    ''' Unlike the other dates, this is SqlDateTime, so it can hold SqlDateTime.Null and has a
    ''' narrower range than DateTime.
    ''' </summary>
    Private DataCreazione As System.Data.SqlTypes.SqlDateTime
    Public SIDFornitore As System.Guid
    Public EreditaProprietarioDaPostazione As Boolean
    Public EreditaCentriCostoDaProprietario As Boolean
    Public SIDPostazioneProprietario As System.Guid
    Private Contenitore As TipoPostazioneLegacy
    Public SIDCentroCosto As System.Guid
    Public SIDCentroSubCosto As System.Guid
    Private DescrizioneCentroSubCosto As String
    Public SIDCentroSubSubCosto As System.Guid
    Public SIDGruppoSupporto As System.Guid
    Public SIDContratto As System.Guid
    Private TipoContratto As Byte
    Private DataScadenzaContratto As System.DateTime
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Public SIDPriorità As System.Guid
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Public SIDCopertura As System.Guid
    Public SIDFlag1Hardware As System.Guid
    Public SIDFlag2Hardware As System.Guid
    Public SIDFlag3Hardware As System.Guid
    Public NoteFlag3Hardware As String
    ''' <summary>
    ''' A second set of private identifiers that mirror public fields of the same base names, such
    ''' as SIDFlag1Hardware and SIDTipoHardware, stored separately from them.
    ''' </summary>
    Private SIDFlag1HardwareIniziale As System.Guid
    Private SIDFlag2HardwareIniziale As System.Guid
    Private SIDFlag3HardwareIniziale As System.Guid
    Private SIDTipoHardwareIniziale As System.Guid
    Private SIDProduttoreHardwareIniziale As System.Guid
    Private SIDModelloHardwareIniziale As System.Guid
    Private SIDCentroCostoIniziale As System.Guid
    Private SIDCentroSubCostoIniziale As System.Guid
    Private SIDCentroSubSubCostoIniziale As System.Guid
    Private SIDContrattoIniziale As System.Guid
    Private SIDPrioritàIniziale As System.Guid
    Private SIDCoperturaIniziale As System.Guid

    Private SIDModuloStampaHardwareSelezionato As System.Guid
    ''' <summary>
    ''' SortedList keeps its entries ordered by key, and each key must be unique and non-null.
    ''' </summary>
    Private PagineDaStampare As System.Collections.SortedList
    Private SIDUltimaPaginaStampata As System.Guid
    Private NumeroPagineNelModulo As Integer
    ''' <summary>
    ''' Page dimensions are stored as whole numbers, so any fractional size is lost.
    ''' </summary>
    Private PaginaWidth As Integer
    Private PaginaHeight As Integer

#End Region

End Class

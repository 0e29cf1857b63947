' Part of a Windows Forms form class that declares controls for choosing a format, refreshing
' printers, showing the printable area and setting the copy count and collation, plus private
' state for the form. That state covers database connection settings, a PrintDocument, page
' tracking and identifiers and values for a call and its hardware.
Imports System.Drawing.Printing

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Imports QRCoder

Imports LanleRix.IconeHardware

Imports LanleRix.Registry


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind through Handles clauses, so assigning a new control instance
    ''' moves those handlers to the new one.
    ''' </summary>
    Friend WithEvents ImageComboBoxFormatiDisponibili As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelFormatiDisponibili As System.Windows.Forms.Label
    Friend WithEvents CheckBoxMostraAreaStampabile As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonRefreshStampanti As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents NumericUpDownNumeroCopie As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelNumeroCopie As System.Windows.Forms.Label
    Friend WithEvents GroupBoxCopie As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxCopieFascicolate As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxCopieFascicolate As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCopieNonFascicolate As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonStampaAvanzata As System.Windows.Forms.Button


    Private NomeServer_internal As String

    Private NomeDatabase_internal As String

    ''' <summary>
    ''' Short caps the timeout at 32767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short

    Private VersioneDatabase_internal As Version


    'Database per esecuzione stored procedure
    Private LogiXSP_internal As StoredProcedures.SP

    'Database per modulo comune
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni


    Private ValoreRitorno_internal As Boolean

    ''' <summary>
    ''' Stays Nothing until assigned.
    ''' </summary>
    Private DocumentoAnteprima_internal As PrintDocument



    Private OggettoNumeroPagina_internal As LanleRix.ModuliStampa.OggettoNumeroPagina

    ''' <summary>
    ''' Reads Guid.Empty until assigned, which cannot be told apart from an explicitly empty
    ''' identifier.
    ''' </summary>
    Private SIDUltimaPaginaStampata_internal As Guid

    ''' <summary>
    ''' A non-generic SortedList keeps entries ordered by key, so keys must be mutually comparable,
    ''' and adding a duplicate key throws ArgumentException.
    ''' </summary>
    Private PagineDaStampare_internal As SortedList

    Private NumeroPagineNelModulo_internal As Integer

    Private PaginaWidth_internal As Integer
    Private PaginaHeight_internal As Integer

    Private SIDModuloStampa_internal As Guid

    Private SIDOrganizzazione_internal As Guid

    Private ES_SIDServizioEnterprise_internal As Guid

    Private WS_SIDPostazione_internal As Guid
    Private HO_SIDHardware_internal As Guid





    Private ST_SIDOperatoreAssegnatoStringa_internal As String


    Private ST_NumeroChiamata_internal As Integer
    Private ST_AnnoRiferimento_internal As Short






    ''' <summary>
    ''' Byte limits the warranty to 0 to 255 months.
    ''' </summary>
    Private HO_DurataGaranziaMesi_internal As Byte












    Private ST_TipoOggetto_internal As TipoOggettoChiamata



    ''' <summary>
    ''' Defaults to Date.MinValue until assigned.
    ''' </summary>
    Private ST_DataAssegnazioneCorrente_internal As Date

End Class

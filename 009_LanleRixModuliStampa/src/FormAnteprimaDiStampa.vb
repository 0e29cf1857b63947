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

    Friend WithEvents ImageComboBoxFormatiDisponibili As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelFormatiDisponibili As System.Windows.Forms.Label
    Friend WithEvents CheckBoxMostraAreaStampabile As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonRefreshStampanti As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    ''' <summary>
    ''' NumericUpDown.Value is Decimal, while PrinterSettings.Copies is Short. The value needs an
    ''' explicit conversion, and anything above 32767 cannot be passed on as a copy count.
    ''' </summary>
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
    ''' Short restricts the timeout to -32768..32767 in whatever unit the caller uses. A larger
    ''' Integer assigned here throws OverflowException under the default overflow checking.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Version is a reference type and stays Nothing until assigned. Any member access on it before
    ''' then throws NullReferenceException.
    ''' </summary>
    Private VersioneDatabase_internal As Version


    'Database per esecuzione stored procedure
    Private LogiXSP_internal As StoredProcedures.SP

    'Database per modulo comune
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni


    Private ValoreRitorno_internal As Boolean

    ''' <summary>
    ''' PrintDocument is a Component and therefore IDisposable. Replacing this field without
    ''' disposing the previous document leaves that instance to the finalizer.
    ''' </summary>
    Private DocumentoAnteprima_internal As PrintDocument



    Private OggettoNumeroPagina_internal As LanleRix.ModuliStampa.OggettoNumeroPagina

    ''' <summary>
    ''' Starts at the default Guid like every SID, and is never Nothing.
    ''' </summary>
    Private SIDUltimaPaginaStampata_internal As Guid

    ''' <summary>
    ''' SortedList is the non-generic collection. Keys must be unique and non-null, and adding an
    ''' existing key throws ArgumentException. Keys of different types that cannot be compared to
    ''' each other throw when sorted. Values come back as Object and need a cast before use.
    ''' </summary>
    Private PagineDaStampare_internal As SortedList

    ''' <summary>
    ''' Integer starts at 0 before anything assigns it. Loops bounded by it run no iterations until
    ''' then.
    ''' </summary>
    Private NumeroPagineNelModulo_internal As Integer

    Private PaginaWidth_internal As Integer
    Private PaginaHeight_internal As Integer

    Private SIDModuloStampa_internal As Guid

    Private SIDOrganizzazione_internal As Guid

    Private ES_SIDServizioEnterprise_internal As Guid

    Private WS_SIDPostazione_internal As Guid
    Private HO_SIDHardware_internal As Guid

    ''' <summary>
    ''' Each colon-joined line declares several independent fields, usually a Boolean, a Guid and a
    ''' String. Deleting, moving or commenting out the line affects all of them at once. Every other
    ''' part of the class that reads any one of them then fails to compile.
    ''' </summary>
    Private WS_SwDatiCaricati_Aree_internal As Boolean : Private WS_SIDArea_internal As Guid : Private WS_DescrizioneArea_internal As String
    Private WS_SwDatiCaricati_Siti_internal As Boolean : Private WS_SIDSito_internal As Guid : Private WS_DescrizioneSito_internal As String
    Private WS_SwDatiCaricati_Buildings_internal As Boolean : Private WS_SIDBuilding_internal As Guid : Private WS_DescrizioneBuilding_internal As String
    Private WS_SwDatiCaricati_Piani_internal As Boolean : Private WS_SIDPiano_internal As Guid : Private WS_DescrizionePiano_internal As String
    Private WS_SwDatiCaricati_Rooms_internal As Boolean : Private WS_SIDRoom_internal As Guid : Private WS_DescrizioneRoom_internal As String


    Private ST_SwDatiCaricati_TipiFlag1_internal As Boolean : Private ST_SIDFlag1_internal As Guid : Private ST_DescrizioneFlag1_internal As String : Private ST_NoteFlag1_internal As String
    Private ST_SwDatiCaricati_TipiFlag2_internal As Boolean : Private ST_SIDFlag2_internal As Guid : Private ST_DescrizioneFlag2_internal As String : Private ST_NoteFlag2_internal As String
    Private ST_SwDatiCaricati_TipiFlag3_internal As Boolean : Private ST_SIDFlag3_internal As Guid : Private ST_DescrizioneFlag3_internal As String : Private ST_NoteFlag3_internal As String

    Private ST_SwDatiCaricati_TipiProblema1_internal As Boolean : Private ST_SIDTipoProblema1_internal As Guid : Private ST_DescrizioneTipoProblema1_internal As String : Private ST_NoteProblema_internal As String
    Private ST_SwDatiCaricati_TipiSospensione_internal As Boolean : Private ST_SIDSospensione_internal As Guid : Private ST_DescrizioneSospensione_internal As String : Private ST_NoteSospensione_internal As String
    Private ST_SwDatiCaricati_TipiSoluzione1_internal As Boolean : Private ST_SIDTipoSoluzione1_internal As Guid : Private ST_DescrizioneTipoSoluzione1_internal As String : Private ST_NoteSoluzione_internal As String

    Private ST_SIDOperatoreAssegnatoStringa_internal As String

    Private ST_SwDatiCaricati_GruppiSupporto_internal As Boolean : Private ST_SIDGruppoSupporto_internal As Guid : Private ST_DescrizioneGruppoSupporto_internal As String

    ''' <summary>
    ''' Integer holds up to 2147483647. Arithmetic past that throws OverflowException under default
    ''' checking.
    ''' </summary>
    Private ST_NumeroChiamata_internal As Integer
    ''' <summary>
    ''' Short covers -32768..32767, so any four-digit year fits. Converting a value outside that
    ''' range throws OverflowException.
    ''' </summary>
    Private ST_AnnoRiferimento_internal As Short

    Private ST_SwDatiCaricati_Contratti_internal As Boolean : Private ST_SIDContratto_internal As Guid : Private ST_DescrizioneContratto_internal As String
    ''' <summary>
    ''' Priorità contains a non-ASCII letter, so the same encoding rule applies to every field on
    ''' this line.
    ''' </summary>
    Private ST_SwDatiCaricati_ContrattiTipiPriorità_internal As Boolean : Private ST_SIDPriorità_internal As Guid : Private ST_DescrizionePriorità_internal As String
    Private ST_SwDatiCaricati_ContrattiTipiCopertura_internal As Boolean : Private ST_SIDCopertura_internal As Guid : Private ST_DescrizioneCopertura_internal As String

    ''' <summary>
    ''' ST_ContrattoTicketResidui_internal is Integer and can go negative without error. No range is
    ''' enforced by the declaration.
    ''' </summary>
    Private ST_ContrattoDescrizioneTipo_internal As String : Private ST_ContrattoTicketResidui_internal As Integer
    ''' <summary>
    ''' Short limits these minute counts to 32767. That is 22 days, 18 hours and 7 minutes (32767 /
    ''' 1440 ≈ 22.75 days). Assigning a larger Integer throws OverflowException under the default
    ''' integer overflow checking instead of wrapping to a negative value.
    ''' </summary>
    Private ST_PrioritàMinutiResponse_internal As Short : Private ST_PrioritàMinutiFix_internal As Short

    Private HO_SerialNumber_internal As String : Private HO_Matricola_internal As String

    Private HO_SwDatiCaricati_TipiHardware_internal As Boolean : Private HO_SIDTipoHardware_internal As Guid : Private HO_DescrizioneTipoHardware_internal As String
    Private HO_SwDatiCaricati_ProduttoriHardware_internal As Boolean : Private HO_SIDProduttoreHardware_internal As Guid : Private HO_DescrizioneProduttoreHardware_internal As String
    Private HO_SwDatiCaricati_ModelliHardware_internal As Boolean : Private HO_SIDModelloHardware_internal As Guid : Private HO_DescrizioneModelloHardware_internal As String

    Private HO_SwDatiCaricati_CentriCosto_internal As Boolean : Private HO_SIDCentroCosto_internal As Guid : Private HO_DescrizioneCentroCosto_internal As String
    Private HO_SwDatiCaricati_CentriSubCosto_internal As Boolean : Private HO_SIDCentroSubCosto_internal As Guid : Private HO_DescrizioneCentroSubCosto_internal As String
    Private HO_SwDatiCaricati_CentriSubSubCosto_internal As Boolean : Private HO_SIDCentroSubSubCosto_internal As Guid : Private HO_DescrizioneCentroSubSubCosto_internal As String

    Private HO_SwDatiCaricati_Fornitori_Acquisto_internal As Boolean : Private HO_SIDFornitoreAcquisto_internal As Guid : Private HO_DescrizioneFornitoreAcquisto_internal As String
    ''' <summary>
    ''' Byte allows only 0 to 255. The longest warranty it can hold is 255 months, which is 21 years
    ''' and 3 months. A negative value or 256 and above throws OverflowException when converted.
    ''' </summary>
    Private HO_DurataGaranziaMesi_internal As Byte

    Private HO_IMEI_internal As String : Private HO_PUK_internal As String : Private HO_MSISDN_internal As String

    Private HO_SwDatiCaricati_TipiFlag1Hardware_internal As Boolean : Private HO_SIDFlag1Hardware_internal As Guid : Private HO_DescrizioneFlag1Hardware_internal As String : Private HO_NoteFlag1Hardware_internal As String
    Private HO_SwDatiCaricati_TipiFlag2Hardware_internal As Boolean : Private HO_SIDFlag2Hardware_internal As Guid : Private HO_DescrizioneFlag2Hardware_internal As String : Private HO_NoteFlag2Hardware_internal As String
    Private HO_SwDatiCaricati_TipiFlag3Hardware_internal As Boolean : Private HO_SIDFlag3Hardware_internal As Guid : Private HO_DescrizioneFlag3Hardware_internal As String : Private HO_NoteFlag3Hardware_internal As String
    Private WS_SwDatiCaricati_TipiFlag1Postazione_internal As Boolean : Private WS_SIDFlag1Postazione_internal As Guid : Private WS_DescrizioneFlag1_internal As String : Private WS_NoteFlag1Postazione_internal As String
    Private WS_SwDatiCaricati_TipiFlag2Postazione_internal As Boolean : Private WS_SIDFlag2Postazione_internal As Guid : Private WS_DescrizioneFlag2_internal As String : Private WS_NoteFlag2Postazione_internal As String
    Private WS_SwDatiCaricati_TipiFlag3Postazione_internal As Boolean : Private WS_SIDFlag3Postazione_internal As Guid : Private WS_DescrizioneFlag3_internal As String : Private WS_NoteFlag3Postazione_internal As String

    Private WS_SwDatiCaricati_CentriCosto_internal As Boolean : Private WS_SIDCentroCosto_internal As Guid : Private WS_DescrizioneCentroCosto_internal As String
    Private WS_SwDatiCaricati_CentriSubCosto_internal As Boolean : Private WS_SIDCentroSubCosto_internal As Guid : Private WS_DescrizioneCentroSubCosto_internal As String
    Private WS_SwDatiCaricati_CentriSubSubCosto_internal As Boolean : Private WS_SIDCentroSubSubCosto_internal As Guid : Private WS_DescrizioneCentroSubSubCosto_internal As String

    Private HOO_SwDatiCaricati_CentriCosto_internal As Boolean : Private HOO_SIDCentroCosto_internal As Guid : Private HOO_DescrizioneCentroCosto_internal As String
    Private HOO_SwDatiCaricati_CentriSubCosto_internal As Boolean : Private HOO_SIDCentroSubCosto_internal As Guid : Private HOO_DescrizioneCentroSubCosto_internal As String
    Private HOO_SwDatiCaricati_CentriSubSubCosto_internal As Boolean : Private HOO_SIDCentroSubSubCosto_internal As Guid : Private HOO_DescrizioneCentroSubSubCosto_internal As String

    Private HOO_SwDatiCaricati_Aree_internal As Boolean : Private HOO_SIDArea_internal As Guid : Private HOO_DescrizioneArea_internal As String
    Private HOO_SwDatiCaricati_Siti_internal As Boolean : Private HOO_SIDSito_internal As Guid : Private HOO_DescrizioneSito_internal As String
    Private HOO_SwDatiCaricati_Buildings_internal As Boolean : Private HOO_SIDBuilding_internal As Guid : Private HOO_DescrizioneBuilding_internal As String
    Private HOO_SwDatiCaricati_Piani_internal As Boolean : Private HOO_SIDPiano_internal As Guid : Private HOO_DescrizionePiano_internal As String
    Private HOO_SwDatiCaricati_Rooms_internal As Boolean : Private HOO_SIDRoom_internal As Guid : Private HOO_DescrizioneRoom_internal As String

    Private ES_SwDatiCaricati_CentriCosto_internal As Boolean : Private ES_SIDCentroCosto_internal As Guid : Private ES_DescrizioneCentroCosto_internal As String
    Private ES_SwDatiCaricati_CentriSubCosto_internal As Boolean : Private ES_SIDCentroSubCosto_internal As Guid : Private ES_DescrizioneCentroSubCosto_internal As String
    Private ES_SwDatiCaricati_CentriSubSubCosto_internal As Boolean : Private ES_SIDCentroSubSubCosto_internal As Guid : Private ES_DescrizioneCentroSubSubCosto_internal As String

    Private ES_SwDatiCaricati_TipiFlag1ServizioEnterprise_internal As Boolean : Private ES_SIDFlag1ServizioEnterprise_internal As Guid : Private ES_DescrizioneFlag1ServizioEnterprise_internal As String : Private ES_NoteFlag1ServizioEnterprise_internal As String
    Private ES_SwDatiCaricati_TipiFlag2ServizioEnterprise_internal As Boolean : Private ES_SIDFlag2ServizioEnterprise_internal As Guid : Private ES_DescrizioneFlag2ServizioEnterprise_internal As String : Private ES_NoteFlag2ServizioEnterprise_internal As String
    Private ES_SwDatiCaricati_TipiFlag3ServizioEnterprise_internal As Boolean : Private ES_SIDFlag3ServizioEnterprise_internal As Guid : Private ES_DescrizioneFlag3ServizioEnterprise_internal As String : Private ES_NoteFlag3ServizioEnterprise_internal As String


    Private ESO_SwDatiCaricati_CentriCosto_internal As Boolean : Private ESO_SIDCentroCosto_internal As Guid : Private ESO_DescrizioneCentroCosto_internal As String
    Private ESO_SwDatiCaricati_CentriSubCosto_internal As Boolean : Private ESO_SIDCentroSubCosto_internal As Guid : Private ESO_DescrizioneCentroSubCosto_internal As String
    Private ESO_SwDatiCaricati_CentriSubSubCosto_internal As Boolean : Private ESO_SIDCentroSubSubCosto_internal As Guid : Private ESO_DescrizioneCentroSubSubCosto_internal As String

    Private ESO_SwDatiCaricati_Aree_internal As Boolean : Private ESO_SIDArea_internal As Guid : Private ESO_DescrizioneArea_internal As String
    Private ESO_SwDatiCaricati_Siti_internal As Boolean : Private ESO_SIDSito_internal As Guid : Private ESO_DescrizioneSito_internal As String
    Private ESO_SwDatiCaricati_Buildings_internal As Boolean : Private ESO_SIDBuilding_internal As Guid : Private ESO_DescrizioneBuilding_internal As String
    Private ESO_SwDatiCaricati_Piani_internal As Boolean : Private ESO_SIDPiano_internal As Guid : Private ESO_DescrizionePiano_internal As String
    Private ESO_SwDatiCaricati_Rooms_internal As Boolean : Private ESO_SIDRoom_internal As Guid : Private ESO_DescrizioneRoom_internal As String


    ''' <summary>
    ''' Like TipoModulo_internal, this starts at underlying value 0 until assigned. A Select Case
    ''' over it needs a branch for that value.
    ''' </summary>
    Private ST_TipoOggetto_internal As TipoOggettoChiamata

    Private ST_SwDatiCaricati_TipiProblema2_internal As Boolean : Private ST_SIDTipoProblema2_internal As Guid : Private ST_DescrizioneTipoProblema2_internal As String

    Private ST_SwDatiCaricati_TipiProblema3_internal As Boolean : Private ST_SIDTipoProblema3_internal As Guid : Private ST_DescrizioneTipoProblema3_internal As String
    Private ST_SwDatiCaricati_TipiGruppoSupporto1_internal As Boolean : Private ST_SIDTipoGruppoSupporto1_internal As Guid : Private ST_DescrizioneTipoGruppoSupporto1_internal As String
    Private ST_SwDatiCaricati_TipiGruppoSupporto2_internal As Boolean : Private ST_SIDTipoGruppoSupporto2_internal As Guid : Private ST_DescrizioneTipoGruppoSupporto2_internal As String

    Private ST_SwDatiCaricati_TipiSoluzione2_internal As Boolean : Private ST_SIDTipoSoluzione2_internal As Guid : Private ST_DescrizioneTipoSoluzione2_internal As String
    Private ST_SwDatiCaricati_TipiSoluzione3_internal As Boolean : Private ST_SIDTipoSoluzione3_internal As Guid : Private ST_DescrizioneTipoSoluzione3_internal As String
    Private ST_DataAssegnazioneCorrente_internal As Date

End Class

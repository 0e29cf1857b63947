' Holds the state of a wizard user control that links a "From" operation of an operation plan to a
' "GoTo" operation. The state covers the database connection parameters, the problem and solution
' types of the From operation, the choice of a new or existing GoTo operation with its object,
' contract, priority, coverage and support group, and the display and focus flags of six panels.
' Every field starts at a fixed default. The constructor builds the designer controls, and Dispose
' releases the designer component container before handing off to the base UserControl.
Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form

    Private TipoAzioneWizard_internal As TipoAzioneControllo = TipoAzioneControllo.CREA_LIVELLO_1
    ''' <summary>
    ''' Starts False, so a newly built control is not marked as loading until other code sets the
    ''' flag.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' The error flag and its description start cleared together: False with an empty string.
    ''' </summary>
    Private SwErroreProceduraInterno As Boolean = False
    Private StringaDescrizioneErroreInterno As String = ""
    ''' <summary>
    ''' Starts True, unlike the other notice flags in this class, which all start False.
    ''' </summary>
    Private SwAvvisoModificaTipoProblemaVisualizzato_internal As Boolean = True

    ''' <summary>
    ''' One cancellation flag for each of the three problem-type combo box levels, all initially
    ''' False.
    ''' </summary>
    Private SwModificaComboBoxTipoProblema1InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema2InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema3InAnnullamento_internal As Boolean = False

    ''' <summary>
    ''' From and GoTo both start at OPERAZIONE_START, so the two operation types are equal until one
    ''' is assigned.
    ''' </summary>
    Private TipoOperazioneFrom_internal As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_START
    Private TipoOperazioneGoTo_internal As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_START

    ''' <summary>
    ''' The connection settings start empty and zero. The timeout is a Short, so it cannot exceed
    ''' 32767.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0

    ''' <summary>
    ''' Every Guid field in this class is initialised to GUID_NULLO, which serves as the "nothing
    ''' selected" value for organisation, types, object, contract and support group.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO

    Private SIDTipoProblema1OperazioneFrom_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2OperazioneFrom_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3OperazioneFrom_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione1OperazioneFrom_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione2OperazioneFrom_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione3OperazioneFrom_internal As Guid = GUID_NULLO

    Private SwAlmenoUnTipoSoluzioneVietato_internal As Boolean = False

    ''' <summary>
    ''' Both choice flags start False, so at construction neither a new nor an existing GoTo
    ''' operation is selected.
    ''' </summary>
    Private SwSceltaOperazioneOperazioneGoToNuova_internal As Boolean = False
    Private SwSceltaOperazioneOperazioneGoToEsistente_internal As Boolean = False

    ''' <summary>
    ''' Both operation codes start at 0.
    ''' </summary>
    Private CodiceNuovaOperazioneGoTo_internal As Integer = 0
    Private CodiceOperazioneGoToSelezionato_internal As Integer = 0

    Private SIDTipoProblema1OperazioneGoTo_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2OperazioneGoTo_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3OperazioneGoTo_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Both object-type fields start at OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO.
    ''' </summary>
    Private TipoOggettoGruppoOggettiPianoOperativo_internal As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
    Private SwSceltaOggettoOggettoPredefinito_internal As Boolean = False

    ''' <summary>
    ''' The authorization flags and the per-category object choice flags all start False, so no
    ''' object category counts as authorized or chosen at construction.
    ''' </summary>
    Private SwAutorizzatoPerServiziEnterprise_internal As Boolean = False
    Private SwAutorizzatoPerPostazioni_internal As Boolean = False
    Private SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal As Boolean = False
    Private SwAutorizzatoPerOggettiHardware_internal As Boolean = False
    Private SwSceltaOggettoServizioEnterprise_internal As Boolean = False
    Private SwSceltaOggettoPostazione_internal As Boolean = False
    Private SwSceltaOggettoOggettoHardware_internal As Boolean = False

    Private TipoOggettoSelezionatoOperazioneGoTo_internal As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO

    Private SIDOggettoSelezionatoOperazioneGoTo_internal As Guid = GUID_NULLO
    Private SIDServizioEnterpriseSelezionato_internal As Guid = GUID_NULLO
    Private SIDPostazioneSelezionato_internal As Guid = GUID_NULLO
    Private SIDHardwareSelezionato_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' The contract flags start False, so the control begins with no contract choice and no
    ''' contract notice shown.
    ''' </summary>
    Private SwAvvisoNessunContrattoUtilizzabileGiàVisualizzato_internal As Boolean = False
    Private SwAlmenoUnContrattoAutorizzato_internal As Boolean = False
    Private SwSceltaContrattoNessunContratto_internal As Boolean = False
    Private SwSceltaContrattoUsaContrattoPredefinitoOggetto_internal As Boolean = False
    Private SwSceltaContrattoSpecificaUnContratto_internal As Boolean = False

    Private SIDContrattoSelezionatoOperazioneGoTo_internal As Guid = GUID_NULLO
    Private SIDPrioritàSelezionatoOperazioneGoTo_internal As Guid = GUID_NULLO
    Private SIDCoperturaSelezionatoOperazioneGoTo_internal As Guid = GUID_NULLO

    Private SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal As Boolean = False
    Private SwAlmenoUnTipoGruppoSupporto1Autorizzato_internal As Boolean = False
    Private SwSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal As Boolean = False
    Private SwSceltaGruppoSupportoSpecificaUnGruppoSupporto_internal As Boolean = False

    Private SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2SelezionatoOperazioneGoTo_internal As Guid = GUID_NULLO
    Private SIDGruppoSupportoSelezionatoOperazioneGoTo_internal As Guid = GUID_NULLO

    Private SwUtilizzabileSenzaContratto_internal As Boolean = False
    Private SwUtilizzabileConContratto_internal As Boolean = False
    Private SwAutorizzaContrattoPredefinitoSuOggetto_internal As Boolean = False
    Private SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal As Boolean = False

    Private SIDTipoProblema1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3Selezionato_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' The list is created empty when each control is built and belongs to that instance alone.
    ''' </summary>
    Private ListaOperazioniGoToGiàInserite_internal As New List(Of OperazioneGoTo)

    Private SIDContrattoSelezionato_internal As Guid = GUID_NULLO
    Private SIDPrioritàSelezionato_internal As Guid = GUID_NULLO
    Private SIDCoperturaSelezionato_internal As Guid = GUID_NULLO

    Private SIDTipoGruppoSupporto1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2Selezionato_internal As Guid = GUID_NULLO
    Private SIDGruppoSupportoSelezionato_internal As Guid = GUID_NULLO

    Private FormatoDataLunga_internal As String = ""
    ''' <summary>
    ''' The icon set is created during field initialisation, once per control instance.
    ''' </summary>
    Private Icone_internal As New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' The wizard begins on the first panel, the solution-type choice.
    ''' </summary>
    Private PanelCorrente_internal As PanelVisualizzatoOperazionePianoOperativo = PanelVisualizzatoOperazionePianoOperativo.PANEL1_SCELTA_TIPO_SOLUZIONE

    ''' <summary>
    ''' The six first-focus flags start True, while the six displayed flags below start False.
    ''' </summary>
    Private Panel1_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel2_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel3_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel4_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel5_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel6_SwPrimoFocusDaSettare_internal As Boolean = True

    Private Panel1_SwVisualizzato_internal As Boolean = False
    Private Panel2_SwVisualizzato_internal As Boolean = False
    Private Panel3_SwVisualizzato_internal As Boolean = False
    Private Panel4_SwVisualizzato_internal As Boolean = False
    Private Panel5_SwVisualizzato_internal As Boolean = False
    Private Panel6_SwVisualizzato_internal As Boolean = False

    Public Sub New()
        ' In VB, field initialisers run before the constructor body, so all the defaults above are
        ' already in place when the designer controls are created here.
        Me.InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose runs even if disposing the component container
        ' throws.
        Try
            ' The container is released only on explicit disposal, when disposing is True. On the
            ' finalizer path, managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

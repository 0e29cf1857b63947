' Holds the state of a wizard user control that walks through up to ten panels and collects
' selections such as contact station, problem types, contract, priority, coverage and supplier.
' Selection identifiers start at GUID_NULLO, and text settings start as empty strings. Three
' parallel sets of per-panel flags track whether each panel's controls are loaded, whether its
' first focus still has to be set, and whether it is shown. The constructor builds the designer
' layout, and Dispose releases the designer components before the base control.
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

Partial Public Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer

#Region "Variabili per tale gestionale"
    ''' <summary>
    ''' The control starts out flagged as loading and not yet initialized, so anything that checks
    ''' these flags treats it as not ready until they are changed.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' The current panel starts at the first panel, which matches Panel01_SwVisualizzato being the
    ''' only visible flag set to True.
    ''' </summary>
    Private PanelCorrente_internal As WizardApriChiamata350PanelVisualizzato = WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO
#End Region

#Region "Variabili per il wizard"

    ''' <summary>
    ''' Both grid columns are created in their field initializers, so each instance owns its own
    ''' pair from construction.
    ''' </summary>
    Private ColonnaDescrizioneOggetto_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaErroreCompatibilità_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Each selected identifier starts at the shared GUID_NULLO constant and keeps that value until
    ''' a selection replaces it.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid = GUID_NULLO
    Private SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private SIDTipoProblema1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3Selezionato_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The error flag and its description start cleared, so a new instance reports no procedure
    ''' error.
    ''' </summary>
    Private SwErroreProcedura_internal As Boolean = False
    Private StringaDescrizioneErrore_internal As String = ""

    Private SIDContrattoSelezionato_internal As Guid = GUID_NULLO
    Private SIDPrioritàSelezionato_internal As Guid = GUID_NULLO
    Private SIDCoperturaSelezionato_internal As Guid = GUID_NULLO
    Private SIDFornitoreSelezionato_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' The warning flag starts True, while the change-in-progress flag starts False.
    ''' </summary>
    Private SwAvvisoModificaTipoProblemaVisualizzato_internal As Boolean = True
    Private SwModificaTipoProblemaInCorso_internal As Boolean = False

    ''' <summary>
    ''' One cancel flag per problem-type combo box, numbered 1 to 3 like the selected problem-type
    ''' identifiers above; all start False.
    ''' </summary>
    Private SwModificaComboBoxTipoProblema1InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema2InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema3InAnnullamento_internal As Boolean = False

    ''' <summary>
    ''' Starts False, so the warning about no usable support group counts as not yet shown.
    ''' </summary>
    Private SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal As Boolean = False

    ' Il nome del server web a SqlServer
    Private NomeServer_internal As String = ""

    ' Il nome del database con cui connettersi al server web
    Private NomeDatabase_internal As String = ""

    ' Il TimeOut da utilizzare con SqlServer
    Private ConnectionTimeOut_internal As String = ""

    ' stringa contenente il formato dei campi data breve del database
    Private FormatoDataBreve_internal As String = ""

    ' codice del tipo chiamata
    Private CodiceTipoChiamata_internal As String = ""

    ' titolo del tipo chiamata
    Private DescrizioneTipoChiamata_internal As String = ""

    ' descrizione estesa tipo chiamata
    Private DescrizioneEstesaTipoChiamata_internal As String = ""

    ' Lista degli elementi da utilizzare per il drop down dei tipi problema
    Private ListaElementiDropDownTipiProblema_internal As List(Of DropDownAutocompleteOggettoLista) = New List(Of DropDownAutocompleteOggettoLista)

    ' Lista dei tipi problema che supporta un gruppo
    Private ListaTipiProblema_internal As List(Of OggettoTipoProblema) = New List(Of OggettoTipoProblema)

    ''' <summary>
    ''' One loaded flag per panel, ten in all, and every one starts False.
    ''' </summary>
    Private Panel01_SwControlliCaricati_internal As Boolean = False
    Private Panel02_SwControlliCaricati_internal As Boolean = False
    Private Panel03_SwControlliCaricati_internal As Boolean = False

    Private Panel04_SwControlliCaricati_internal As Boolean = False
    Private Panel05_SwControlliCaricati_internal As Boolean = False
    Private Panel06_SwControlliCaricati_internal As Boolean = False
    Private Panel07_SwControlliCaricati_internal As Boolean = False
    Private Panel08_SwControlliCaricati_internal As Boolean = False
    Private Panel09_SwControlliCaricati_internal As Boolean = False
    Private Panel10_SwControlliCaricati_internal As Boolean = False


    ''' <summary>
    ''' Every panel starts with its first-focus flag set to True.
    ''' </summary>
    Private Panel01_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel02_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel03_SwPrimoFocusDaSettare_internal As Boolean = True

    Private Panel04_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel05_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel06_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel07_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel08_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel09_SwPrimoFocusDaSettare_internal As Boolean = True
    Private Panel10_SwPrimoFocusDaSettare_internal As Boolean = True


    ''' <summary>
    ''' Only panel 01 starts visible, and panels 02 to 10 start hidden.
    ''' </summary>
    Private Panel01_SwVisualizzato_internal As Boolean = True
    Private Panel02_SwVisualizzato_internal As Boolean = False
    Private Panel03_SwVisualizzato_internal As Boolean = False

    Private Panel04_SwVisualizzato_internal As Boolean = False
    Private Panel05_SwVisualizzato_internal As Boolean = False
    Private Panel06_SwVisualizzato_internal As Boolean = False
    Private Panel07_SwVisualizzato_internal As Boolean = False
    Private Panel08_SwVisualizzato_internal As Boolean = False
    Private Panel09_SwVisualizzato_internal As Boolean = False
    Private Panel10_SwVisualizzato_internal As Boolean = False

#End Region

    ''' <summary>
    ''' The field initializers above run before this body, so all state is already set when
    ''' InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit dispose and only when the container
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

' Holds the per-instance state of a wizard UserControl split across partial class files, plus its
' constructor and disposal. The fields are plain defaults that other members read and update.
' These include a loading/initialized flag pair, the currently shown panel, several GUID
' selections set to GUID_NULLO, error flags, configuration strings, and per-panel flags for ten
' panels. In VB, field initializers run before the constructor body, so every default here is
' already in place when InitializeComponent runs.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures


Partial Public Class WizardApriChiamata351
    Inherits System.Windows.Forms.UserControl

#Region "Variabili rentador"

    ''' <summary>
    ''' The control starts in the loading state and not yet initialized; these two flags begin with
    ''' opposite values.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' The starting panel is PANEL01, which agrees with Panel01_SwVisualizzato_internal being the
    ''' only visibility flag that starts True.
    ''' </summary>
    Private PanelCorrente_internal As WizardApriChiamata350PanelVisualizzato = WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO

    ''' <summary>
    ''' Both grid columns are created with the instance rather than in the designer, so each wizard
    ''' gets its own column objects.
    ''' </summary>
    Private ColonnaDescrizioneOggetto_internal As DataGridViewImageAndTextColumn = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaErroreCompatibilità_internal As DataGridViewImageAndTextColumn = New LanleRix.ImageControls.DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Every selection GUID starts at GUID_NULLO, so code comparing against that value can tell
    ''' that nothing has been chosen yet.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid = GUID_NULLO
    Private SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private SIDTipoProblema1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3Selezionato_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' The error flag and its description start cleared, with the description as an empty string
    ''' rather than Nothing.
    ''' </summary>
    Private SwErroreProcedura_internal As Boolean = False
    Private StringaDescrizioneErrore_internal As String = ""

    Private SIDContrattoSelezionato_internal As Guid = GUID_NULLO
    Private SIDPrioritàSelezionato_internal As Guid = GUID_NULLO
    Private SIDCoperturaSelezionato_internal As Guid = GUID_NULLO
    Private SIDFornitoreSelezionato_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' SwAvvisoModificaTipoProblemaVisualizzato_internal is the only one of these five flags that
    ''' starts True; the other four start False.
    ''' </summary>
    Private SwAvvisoModificaTipoProblemaVisualizzato_internal As Boolean = True
    Private SwModificaTipoProblemaInCorso_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema1InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema2InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema3InAnnullamento_internal As Boolean = False

    Private SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal As Boolean = False

#End Region

#Region "Variabili di configurazione"

    ''' <summary>
    ''' Configuration values are all held as strings, including ConnectionTimeOut_internal, and each
    ''' starts empty.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As String = ""
    Private FormatoDataBreve_internal As String = ""
    Private CodiceTipoChiamata_internal As String = ""
    Private DescrizioneTipoChiamata_internal As String = ""
    Private DescrizioneEstesaTipoChiamata_internal As String = ""

#End Region

#Region "Liste Tipi Problema"

    ''' <summary>
    ''' Both lists are created at declaration, so they are empty but never Nothing on a new
    ''' instance.
    ''' </summary>
    Private ListaElementiDropDownTipiProblema_internal As List(Of DropDownAutocompleteOggettoLista) = New List(Of LanleRix.ImageControls.DropDownAutocompleteOggettoLista)
    Private ListaTipiProblema_internal As List(Of OggettoTipoProblema) = New List(Of LanleRix.StoredProcedures.OggettoTipoProblema)

#End Region

#Region "Selezione del focus"

    ''' <summary>
    ''' The ten panels share one naming scheme across three flag groups; none starts with its
    ''' controls loaded.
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
    ''' Only panel 01 starts visible, matching the initial PanelCorrente_internal.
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

    'Richiesto da Progettazione Windows Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is released only on an explicit dispose (disposing True) and only when it
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block runs the base-class disposal even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

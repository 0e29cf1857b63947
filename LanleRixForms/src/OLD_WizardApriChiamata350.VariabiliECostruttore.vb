Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.Registro
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods

Partial Public Class OLD_WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

#Region "Variabili e Proprietà del Form"

#Region "         Proprietà e Variabili Private"
    ''' <summary>
    ''' Starts True, so the control counts as loading from construction until something clears it.
    ''' SwControlloInizializzato_internal starts False for the same span.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' The starting panel must agree with the visibility flags below, where only Panel01 is True.
    ''' </summary>
    Private PanelCorrente_internal As WizardApriChiamata350PanelVisualizzato = WizardApriChiamata350PanelVisualizzato.PANEL01_POSTAZIONE_CONTATTO
    Private ColonnaDescrizioneOggetto_internal As New DataGridViewImageAndTextColumn()
    Private ColonnaErroreCompatibilità_internal As New DataGridViewImageAndTextColumn()
    ''' <summary>
    ''' Selection identifiers start at GUID_NULLO rather than Nothing, because Guid is a value type
    ''' and cannot hold null.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid = GUID_NULLO
    Private SIDTipoProblema1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3Selezionato_internal As Guid = GUID_NULLO
    Private SwErroreProcedura_internal As Boolean = False
    Private StringaDescrizioneErrore_internal As String = ""
    Private SIDContrattoSelezionato_internal As Guid = GUID_NULLO
    Private SIDPrioritàSelezionato_internal As Guid = GUID_NULLO
    Private SIDCoperturaSelezionato_internal As Guid = GUID_NULLO
    Private SIDFornitoreSelezionato_internal As Guid = GUID_NULLO
    Private SwAvvisoModificaTipoProblemaVisualizzato_internal As Boolean = True       'Serve a mostrare all'utente il messaggio di avviso per la modifica dei dati richiesti per l'apertura della chiamata
    Private SwModificaTipoProblemaInCorso_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema1InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema2InAnnullamento_internal As Boolean = False
    Private SwModificaComboBoxTipoProblema3InAnnullamento_internal As Boolean = False
    Private SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal As Boolean = False

    'Parametri per la connessione al database di LanleRix
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As String = ""

    'Formato da utilizzare per il formato ridotto delle date
    Private FormatoDataBreve_internal As String = ""

    'Valori relativi alla sessione di lavoro
    Private CodiceTipoChiamata_internal As String = ""
    Private DescrizioneTipoChiamata_internal As String = ""
    Private DescrizioneEstesaTipoChiamata_internal As String = ""

    'Variabili che rappresentano gli elementi da inserire nelle DropDownList dei Tipi di Problema
    Private ListaElementiDropDownTipiProblema_internal As New List(Of DropDownAutocompleteOggettoLista)
    Private ListaTipiProblema_internal As New List(Of OggettoTipoProblema)

    'Variabile che rappresentano lo stato dei panel che sono stati caricati (Solo la prima volta)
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

    'Variabile che rappresentano lo stato dei panel che sono stati caricati (Solo la prima volta)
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

    'Variabili che rappresentano la visualizzazione corrente dei panel del form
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
#End Region

    'Richiesto da Progettazione Windows Form

    ''' <summary>
    ''' InitializeComponent has to run before any designer-created control is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer added no components. When disposing is
            ' False, managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal sits in the Finally block, so it still runs when disposing the
            ' components container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

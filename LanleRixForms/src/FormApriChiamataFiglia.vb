' Holds the designer part of a Windows Forms form class. It frees the form's component container
' on disposal and declares the form's controls as WithEvents fields. It also keeps private fields
' for a child call, its parent call, the hardware and location involved, and contract, priority,
' coverage and timing values. The constructor only runs InitializeComponent, so each field keeps
' its declared default until it is assigned. The Option lines require declared variables and
' explicit narrowing conversions, and turn off local type inference throughout the file.
Option Strict On
Option Explicit On
Option Infer Off
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms.MioOutLookBar
Imports LanleRix.StrutturaIP
Imports System.ServiceProcess
Imports DormeNix.RemoteMethods
Imports DormeNix.Metadata
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports DormeNix.GestioneRisorse
Imports DormeNix.Tickets
Imports Microsoft.Msagl.GraphViewerGdi

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormApriChiamataFiglia
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base-class disposal run even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, where managed objects must
            ' not be touched. The container can also be Nothing, so both conditions are checked
            ' before it is used.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last so that the base Form's own cleanup always happens, whatever the container
            ' disposal did.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new instance to a
    ''' field rewires those handlers. Friend makes the controls reachable from the rest of the
    ''' assembly, not only from this class.
    ''' </summary>
    Friend WithEvents GroupBoxFlag As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxSLA As System.Windows.Forms.GroupBox
    Friend WithEvents LabelCreazioneGuidataChiamataFiglia As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteSospensione As System.Windows.Forms.TextBox
    Friend WithEvents LabelSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelNoteSospensione As System.Windows.Forms.Label
    ''' <summary>
    ''' ImageComboBox comes from the LanleRix.ImageControls namespace, not from
    ''' System.Windows.Forms. Several selectors on this form share this type.
    ''' </summary>
    Friend WithEvents ImageComboTipiSospensione As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxEMailContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMailContatto As System.Windows.Forms.Label
    Friend WithEvents AlberoOggetto As System.Windows.Forms.TreeView
    Friend WithEvents TextBoxTelefonoContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoContatto As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeContatto As System.Windows.Forms.Label
    Friend WithEvents GroupBoxGuasto As System.Windows.Forms.GroupBox
    Friend WithEvents ImageComboTipiGuasto As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteGuasto As System.Windows.Forms.TextBox
    Friend WithEvents LabelGuasto As System.Windows.Forms.Label
    Friend WithEvents LabelNoteGuasto As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiCopertura As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiPriorità As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboContratti As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents PictureBoxGraficoNascostoVietato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix2 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxGraficoNascosto As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGrafico As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipiCopertura As System.Windows.Forms.Label
    Friend WithEvents LabelTipiPriorità As System.Windows.Forms.Label
    Friend WithEvents LabelContratti As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiFlag3 As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag2 As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag1 As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag1 As System.Windows.Forms.Label
    Friend WithEvents GridOperatori As System.Windows.Forms.DataGridView
    Friend WithEvents LabelGruppiSupporto As System.Windows.Forms.Label
    Friend WithEvents ImageComboGruppiSupporto As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelGaranzia As System.Windows.Forms.Label
    Friend WithEvents LabelNotaSospensione2 As System.Windows.Forms.Label
    Friend WithEvents LabelNotaSospensione1 As System.Windows.Forms.Label
    Friend WithEvents ButtonMostraLimiti As System.Windows.Forms.Button

    ''' <summary>
    ''' Boolean flags with the Sw prefix start as False.
    ''' </summary>
    Dim SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' Starts at the Sospensione member of the RiquadroVisualizzato enumeration.
    ''' </summary>
    Dim RiquadroVisualizzato As Global.LanleRix.Forms.RiquadroVisualizzato = Global.LanleRix.Forms.RiquadroVisualizzato.Sospensione
    'DATA BASE
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    ''' <summary>
    ''' A Short holds at most 32767 and defaults to 0 until assigned.
    ''' </summary>
    Dim ConnectionTimeOut As Short
    ''' <summary>
    ''' A System.Version is a reference type, so this field stays Nothing until it is assigned.
    ''' </summary>
    Dim VersioneDataBase As System.Version
    ''' <summary>
    ''' Typed with the SP class from the imported LanleRix.StoredProcedures namespace. It is Nothing
    ''' until assigned.
    ''' </summary>
    Dim LogiXSP As SP
    Dim ChiaviRegistro As Global.LanleRix.Registry.ChiaviRegistro
    Dim Icone As Global.LanleRix.IconeHardware.Icone
    'DATI DISPLAY
    Dim SwFinestraInCaricamento As Boolean = False
    'DATI RICEVUTI IN INPUT
    Dim SIDOrganizzazione As System.Guid
    'IDENTIFICATIVO
    Dim FormatoDataOraLunga As String
    'DATI PRELEVATI IN TABELLA
    Dim AnnoRiferimentoChiamataFiglia As Short

    ''' <summary>
    ''' The Short year field and the Integer number are stored as separate fields. Both default to
    ''' 0.
    ''' </summary>
    Dim NumeroChiamataFiglia As Integer
    Dim NomeContatto As String = ""
    Dim TelefonoContatto As String = ""
    Dim EMailContatto As String = ""
    Dim NoteGuasto As String = ""
    ''' <summary>
    ''' An unassigned Date holds 1 January 0001 at midnight. The type alone cannot tell an unset
    ''' date from that value.
    ''' </summary>
    Dim DataApertura As Date
    Dim LoginOperatoreApertura As String = ""
    Dim DataAssegnazione As Date
    Dim LoginOperatoreAssegnazione As String = ""
    Dim LoginOperatoreAssegnato As String = ""
    Dim DescrizioneOperatoreAssegnato As String = ""
    Dim NoteSospensione As String = ""
    Dim DataSospensione As Date
    Dim LoginOperatoreSospensione As String = ""
    Dim NoteRiparazione As String = ""
    Dim DataChiusura As Date
    Dim LoginOperatoreChiusura As String = ""
    ''' <summary>
    ''' Each Guid field defaults to Guid.Empty. Each flag slot pairs a Guid with a description
    ''' string and a note string.
    ''' </summary>
    Dim SIDFlag1 As Guid
    Dim DescrizioneFlag1 As String = ""
    Dim NoteFlag1 As String = ""
    Dim SIDFlag2 As Guid
    Dim DescrizioneFlag2 As String = ""
    Dim NoteFlag2 As String = ""
    Dim SIDFlag3 As Guid
    Dim DescrizioneFlag3 As String = ""
    Dim NoteFlag3 As String = ""
    Dim DataUltimaModifica As DateTime
    Dim LoginOperatoreUltimaModifica As String = ""
    Dim AnnoRiferimentoChiamataMadre As Short
    Dim NumeroChiamataMadre As Integer
    Dim SIDHardware As Guid
    Dim DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' A Byte limits the duration to 0 through 255 months.
    ''' </summary>
    Dim DurataGaranziaMesi As Byte
    Dim DescrizioneHardware As String = ""
    Dim NomeNetBIOS As String = ""
    Dim DescrizioneOrganizzazione As String = ""
    Dim SIDArea As Guid
    Dim DescrizioneArea As String = ""
    Dim SIDSito As Guid
    Dim DescrizioneSito As String = ""
    Dim SIDBuilding As Guid
    Dim DescrizioneBuilding As String = ""
    Dim SIDPiano As Guid
    Dim DescrizionePiano As String = ""
    Dim SIDRoom As Guid
    Dim DescrizioneRoom As String = ""
    ''' <summary>
    ''' These negation flags cover every level from workstation to organization. All of them start
    ''' as False.
    ''' </summary>
    Dim SwPostazioneNegata As Boolean = False
    Dim SwRoomNegata As Boolean = False
    Dim SwPianoNegato As Boolean = False
    Dim SwBuildingNegato As Boolean = False
    Dim SwSitoNegato As Boolean = False
    Dim SwAreaNegata As Boolean = False
    Dim SwOrganizzazioneNegata As Boolean = False
    Dim SIDPostazione As Guid
    Dim DescrizionePostazione As String = ""
    Dim SIDTipoHardware As Guid
    Dim SIDProduttoreHardware As Guid
    Dim SIDModelloHardware As Guid
    Dim TipoIcona As Integer
    'DATI PRELEVATI INTERROGANDO ALTRE TABELLE
    Dim SIDContrattoIniziale As Guid
    Dim SIDPrioritàIniziale As Guid
    Dim SIDCoperturaIniziale As Guid
    Dim SIDContratto As Guid
    Dim DescrizioneContratto As String = ""
    Dim TipoContratto As String = ""
    Dim DataScadenzaContratto As Date
    ''' <summary>
    ''' Both counters are Integer and start at 0 until assigned.
    ''' </summary>
    Dim NumeroTicketMax As Integer
    Dim NumeroTicketUsati As Integer
    Dim SIDPriorità As Guid
    Dim DescrizionePriorità As String = ""
    Dim MinutiResponse As Integer
    Dim MinutiFix As Integer
    Dim SIDCopertura As Guid
    Dim DescrizioneCopertura As String = ""
    ''' <summary>
    ''' In Visual Basic, System.DateTime and Date are the same type, so these fields share the same
    ''' default as the Date fields above.
    ''' </summary>
    Dim DataPartenzaTimer As System.DateTime
    Dim DataMaxResponse As DateTime
    Dim DataMaxFix As DateTime
    Dim SIDGruppoSupporto As Guid
    Dim DescrizioneGruppoSupporto As String = ""
    Dim SIDGuasto As Guid
    Dim DescrizioneGuasto As String = ""
    Dim SIDSospensione As Guid
    Dim DescrizioneSospensione As String = ""
    ''' <summary>
    ''' Declared without an initializer, so it holds the Date default until assigned.
    ''' </summary>
    Dim ScadenzaGaranziaCalcolata As Date

    ''' <summary>
    ''' InitializeComponent is the only call here. Any field not set in a declaration keeps its type
    ''' default after construction.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class

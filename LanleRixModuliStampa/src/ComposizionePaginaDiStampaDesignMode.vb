' Declares the child controls, private state and public events of a partial Windows Forms
' UserControl. The controls are a button, a horizontal and a vertical scroll bar, a background
' picture box, a page panel, and a context menu whose item fields are grouped by name into global
' elements, call data, hardware, workstation and service entries. The state covers server,
' database and timeout settings, a database version, printer settings, three identifiers, an
' element image and text, the selected object, a modified flag, eight square and four line picture
' boxes, a mouse position and a progress bar. No field has an initializer, so each holds its
' type's default until something assigns it.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.ComponentModel

Imports LanleRix.ImageControls
Imports LanleRix.Classi.ModuliComuni
Imports LanleRix.Classi.ModuliStampa
Imports LanleRix.Classi.Registry


Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control from here to the last menu item is declared WithEvents, so methods can attach
    ''' to its events through Handles clauses. Assigning a new instance to one of these fields moves
    ''' those handlers off the old instance and onto the new one, so replacing a control at run time
    ''' keeps its handlers working.
    ''' </summary>
    Friend WithEvents ButtonTappo As System.Windows.Forms.Button
    ''' <summary>
    ''' HS and VS are declared as a horizontal and a vertical scroll bar. When the user drags or
    ''' clicks one, its Value stays between Minimum and Maximum minus LargeChange plus one. A value
    ''' set from code can still reach Maximum, so any offset computed from Value must allow for both
    ''' upper limits.
    ''' </summary>
    Friend WithEvents HS As System.Windows.Forms.HScrollBar
    Friend WithEvents VS As System.Windows.Forms.VScrollBar
    Friend WithEvents PictureBoxSfondo As System.Windows.Forms.PictureBox
    Friend WithEvents PanelPagina As System.Windows.Forms.Panel
    ''' <summary>
    ''' The context menu and every item below are separate fields, but a ToolStrip shows its items
    ''' in the order of its Items collection and by the parent item that holds them. The order of
    ''' declarations in this list therefore decides neither the menu layout nor the nesting.
    ''' </summary>
    Friend WithEvents ContextMenuStripPagina As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuElementoGlobale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobaleImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobaleCasellaDiTesto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobaleCampiSpeciali As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobaleCampiSpecialiNumeroPagina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobaleCampiSpecialiDataCorrente As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite the name, ToolStripMenuItem1 is a ToolStripSeparator, as are ToolStripMenuItem2,
    ''' ToolStripMenuItem3 and ToolStripSeparator1. Code that walks the menu and casts every entry
    ''' to ToolStripMenuItem would fail on these four, so test the type before casting.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuPortaInPrimoPiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPortaInSecondoPiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataStatoChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoChiamataDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateApertura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoProblema As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoProblema1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoProblemaNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSoluzione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoSoluzione1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoSoluzioneNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSospensioneDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSospensioneNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataPosizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataPosizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataPosizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataPosizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataPosizioneRoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaIMEI2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareFoniaPIN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareAssistenzaSerialNumber2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateLavorazioneDataPrimaLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoProblemaTitolo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoFornitore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataValutazioneValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataValutazioneOperatoreValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataValutazioneNoteValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateChiusuraDataChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateChiusuraDataLimiteChiusura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateChiusuraDataChiusuraStato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateAperturaDataApertura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateSospensioneDataSospensione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoFornitoreDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoFornitoreIndirizzo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoFornitoreTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoFornitoreEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoFornitoreSitoWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoContrattoDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoContrattoTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoContrattoDataScadenza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoContrattoTicketResidui As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoFornitoreNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataDateValutazioneDataValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoContrattoNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataValutazioneGraficoValutazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManager As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerImmagine As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Server and database names are held as plain strings and start as Nothing, so code that
    ''' builds a connection from them must run after both have been assigned.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    ''' <summary>
    ''' Declared as Short, so the timeout can only hold values from -32768 to 32767. A larger value
    ''' must be rejected or clamped before it is stored here, because the conversion would overflow.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Version is a reference type and starts as Nothing. Comparing it with the relational
    ''' operators before it is assigned treats Nothing as lower than any real version, rather than
    ''' raising an error.
    ''' </summary>
    Private VersioneDataBase_internal As Version
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private SettaggiStampante_internal As System.Drawing.Printing.PrinterSettings
    Private TipoModulo_internal As TipoModulo
    ''' <summary>
    ''' The three identifiers are Guid value types and can never be Nothing, so a test against
    ''' Nothing cannot tell whether one has been set. Track assignment separately if that matters.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDModuloStampa_internal As Guid
    Private SIDPagina_internal As Guid
    ''' <summary>
    ''' The element image starts as Nothing. Code that draws it or reads its Size must check for
    ''' Nothing first.
    ''' </summary>
    Private ImmagineElemento_internal As Image
    Private TestoElemento_internal As String
    ''' <summary>
    ''' A public field typed Object, not a property. Any caller can replace it without this control
    ''' being told, and readers must test its run-time type before casting it to a specific element
    ''' type.
    ''' </summary>
    Public OggettoSelezionato As Object
    ''' <summary>
    ''' Starts as False, so a freshly created control reports no pending changes until code sets the
    ''' flag.
    ''' </summary>
    Private SwPaginaModificata_internal As Boolean
    ''' <summary>
    ''' The eight square picture boxes are not declared WithEvents, so Handles clauses cannot bind
    ''' to them. Handlers must be attached with AddHandler when each box is created, and removed
    ''' with RemoveHandler if the box is discarded, or the old instance stays referenced by its
    ''' handler.
    ''' </summary>
    Private QuadratoN_internal As PictureBox
    Private QuadratoE_internal As PictureBox
    Private QuadratoS_internal As PictureBox
    Private QuadratoW_internal As PictureBox
    Private QuadratoNE_internal As PictureBox
    Private QuadratoSE_internal As PictureBox
    Private QuadratoSW_internal As PictureBox
    Private QuadratoNW_internal As PictureBox
    ''' <summary>
    ''' The four line picture boxes follow the same rule as the squares. They are plain fields, so
    ''' their events need AddHandler rather than Handles.
    ''' </summary>
    Private LineaN_internal As PictureBox
    Private LineaE_internal As PictureBox
    Private LineaS_internal As PictureBox
    Private LineaW_internal As PictureBox
    ''' <summary>
    ''' Point is a value type, so the stored mouse position starts at (0, 0) rather than Nothing. A
    ''' delta computed before the first real position is saved is measured from the control's
    ''' origin.
    ''' </summary>
    Private PosizioneMouse_internal As Point
    ''' <summary>
    ''' Unlike the designer controls above, this progress bar is a plain field and starts as
    ''' Nothing. It appears in no Controls collection until code creates and adds it, so it must be
    ''' checked before use.
    ''' </summary>
    Private ProgressBarCaricamentoESalvataggioDati_internal As ProgressBar

    ''' <summary>
    ''' Both events are public and typed by their own delegates, so a host form can subscribe.
    ''' RaiseEvent does nothing when no handler is attached, so this control still works without a
    ''' subscriber.
    ''' </summary>
    Public Event DisabilitaControlliFormattazione As DisabilitaControlliFormattazioneEventHandler
    Public Event AbilitaControlliFormattazione As AbilitaControlliFormattazioneEventHandler

End Class

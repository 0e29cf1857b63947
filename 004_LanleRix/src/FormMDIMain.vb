Imports LanleRix.GestioneRegistro
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.GestioneFile
Imports LanleRix.ModuliComuni.Messaggi
Imports LanleRix.IconeHardware.IconeTreeImageList
Imports LanleRix.IconeHardware.IconeToolBar
Imports LanleRix.IconeHardware.Images
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.Costanti
Imports LanleRix.Struttura

Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusBarPanelOperatore As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' StatusBar and StatusBarPanel belong to the older control set, unlike the ToolStrip-based
    ''' menus and toolbars. Panels go in its Panels collection, not in Items.
    ''' </summary>
    Friend WithEvents StatusBarPrincipale As System.Windows.Forms.StatusBar
    Friend WithEvents MainMenuStripStrumentiCreaDataBase As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiFiller1 As ToolStripSeparator
    Friend WithEvents MainMenuStripStrumentiLanleRixUpdate As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiFiller3 As ToolStripSeparator
    Friend WithEvents MainMenuStripFileApri As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiGestioneConnettori As ToolStripMenuItem
    Friend WithEvents IconaControlloRemotoPredefinita As PictureBox
    ''' <summary>
    ''' Despite the name, this field holds a ToolStripSeparator. Code that expects a
    ''' ToolStripMenuItem from it would fail the cast.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents MainMenuStripFinestreChiudiTutte As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiGestioneConnettoriOpen As ToolStripMenuItem
    Friend WithEvents MainMenuStripQuery As ToolStripMenuItem
    Friend WithEvents MainMenuStripAiutoInformazioniSu As ToolStripMenuItem

#Region "Dichiarazioni Variabili e Proprieta'"

#Region "Private"
    '''<summary>In questa variabile istanziata viene referenziato l'oggetto Help35 della libreria LanleRix.StoredProcedures</summary>
    Private LanleRixHelp_internal As New Help35

    '''<summary>Indica se il bottone delle query e' in fase di pressione</summary>
    Private SwBottoneQueryChiamateInFaseDiPressione_internal As Boolean = False

    '''<summary>Stringa sulla quale viene dichiarato il parametro di chiamata (StringaIterneting) con il quale viene aperta la form mdi</summary>
    Private StringaParametroDiAvvio_internal As String = ""

    '''<summary>In questa variabile viene memorizzato il tempo di Connectiontimeout di tipo INT16 che rappresenta il tempo di attesa massimo di risposta da parte del sistema pr l'esecuzione di un comando.</summary>
    Private ConnectionTimeOut_internal As Int16

    '''<summary>In questa variabile istanziata viene referenziato l'oggetto ChiaviRegistro per accedere alle chiavi del registro.</summary>
    Private ChiaviRegistro_internal As New ChiaviRegistro

    '''<summary>Numero delle query caricate.</summary>
    Private ContaQueryCaricate_internal As Integer = 0

#End Region

#End Region

    ''' <summary>
    ''' InitializeComponent must run first. It creates every WithEvents control declared above, and
    ''' their Handles clauses attach only once those fields are assigned, so any use of a control
    ''' before this call finds Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False on the finalizer path, where other managed objects may already be
        ' finalized, so the container is released only on an explicit Dispose. components stays
        ' Nothing when the designer registered no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on both paths, even when components is Nothing, so the form's
        ' window handle and child controls are still released.
        MyBase.Dispose(disposing)
    End Sub
End Class

' Declares the fields and the one event of a Windows Forms user control for editing a mail
' message. Its controls are a subject text box, an HTML check box, a tab control with two pages,
' two more text boxes, a web browser and a context menu built from many menu item fields. Every
' control field is Friend WithEvents, so methods of this partial class can handle their events
' through Handles clauses, and other code in the assembly can reach them. Alongside the controls
' sit private state fields, and the class announces changes by raising ValoriModificati.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods
Imports DormeNix.Metadata
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Container for non-visual components of the control; like every reference field here, it is
    ''' Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method declared with Handles TextBoxOggettoMessaggio.TextChanged run on
    ''' each edit without any explicit AddHandler call.
    ''' </summary>
    Friend WithEvents TextBoxOggettoMessaggio As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Its Checked property is a plain Boolean, so only two modes can be chosen through this box.
    ''' </summary>
    Friend WithEvents CheckBoxInviaComeHTML As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOggetto As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabControl shows one TabPage at a time, and switching pages raises SelectedIndexChanged,
    ''' which this WithEvents field can handle.
    ''' </summary>
    Friend WithEvents TabControlCorpoMessaggio As System.Windows.Forms.TabControl
    Friend WithEvents TabPageSorgente As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Separate from the subject box, so subject and body can be read, validated and edited
    ''' independently.
    ''' </summary>
    Friend WithEvents TextBoxCorpoMessaggio As System.Windows.Forms.TextBox
    Friend WithEvents TabPageVisualizza As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxVisualizzaMessaggio As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The WebBrowser renders HTML given through properties such as DocumentText and must be
    ''' touched only on the UI thread that created it.
    ''' </summary>
    Friend WithEvents WebBrowserVisualizzaMessaggio As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' Each ToolStripMenuItem field below can be placed in this strip or in another item's
    ''' DropDownItems, and an item with child items opens them as a submenu instead of acting as a
    ''' leaf.
    ''' </summary>
    Friend WithEvents ContextMenuStripListaToken As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuInserisciElemento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoGlobaleDescrizioneOrganizzazione As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The field names grow by appending a segment to a shorter field's name; for example,
    ''' MenuElementoServizioEnterpriseFlagFlag1Note extends MenuElementoServizioEnterpriseFlagFlag1,
    ''' which extends MenuElementoServizioEnterpriseFlag. The nesting itself is set through
    ''' DropDownItems, not by these declarations.
    ''' </summary>
    Friend WithEvents MenuElementoServizioEnterprise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseDescrizioneServizio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseDescrizioneServizioEstesa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseStato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseStatoHealth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseStatoDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseStatoHealthThreshold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefoni As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The six Telefoni fields differ only in their last segment, so a handler telling them apart
    ''' must compare the sender with each field.
    ''' </summary>
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefoniTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioeMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the only separator among the menu fields; it draws a dividing line and is not meant
    ''' to be clicked.
    ''' </summary>
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This name has no ServizioEnterprise segment, so by the naming pattern above its children
    ''' form a branch separate from the long ServizioEnterprise chain.
    ''' </summary>
    Friend WithEvents MenuElementoPostazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTipo As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The parameters follow the ValoriModificatiEventHandler delegate. Raising the event when no
    ''' handler is attached does nothing and throws no error.
    ''' </summary>
    Public Event ValoriModificati As ValoriModificatiEventHandler

    ''' <summary>
    ''' These three fields hold the current context of the control and keep their type's default
    ''' value until they are set, so code reading them first must allow for that default.
    ''' </summary>
    Private TipoEventoCorrente As MailTipoEvento
    Private TipoOggettoCorrente As TipoOggettoChiamata
    Private TipoInvioCorrente As MailTipoInvio
    ''' <summary>
    ''' A Boolean field that starts as False. It can be raised while the controls are filled from
    ''' code, so change handlers can tell those updates apart from user edits.
    ''' </summary>
    Private SwControlloInCaricamento As Boolean

    ''' <summary>
    ''' This object of type MailToken35_Globalizzati is held for the life of the control and stays
    ''' Nothing until it is assigned.
    ''' </summary>
    Private LogiXSP_MailTokenP35_Globalizzati As MailToken35_Globalizzati

    ''' <summary>
    ''' Holds only a reference to a TextBox, not a copy of its text. Any TextBox can be stored here,
    ''' including the subject or body box, and it stays Nothing until one is assigned.
    ''' </summary>
    Private TextBoxConFocus As TextBox

End Class

Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoTicketFlagFlag2Note As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag3 As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag3Descrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketFlagFlag3Note As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents MenuTaglia As ToolStripMenuItem
    Friend WithEvents MenuCopia As ToolStripMenuItem
    Friend WithEvents MenuIncolla As ToolStripMenuItem
    Friend WithEvents MenuElimina As ToolStripMenuItem
    Friend WithEvents LabelTO As Label
    Friend WithEvents TextBoxHalfReadIndirizzoTO As LanleRix.ImageControls.TextBoxHalfReadOnly
    Friend WithEvents TextBoxIndirizzoCC As TextBox
    Friend WithEvents TextBoxIndirizzoCCN As TextBox
    Friend WithEvents LabelCC As Label
    Friend WithEvents LabelCCN As Label
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareModelloProduttoreRilevato As ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloRilevato As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazione As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripSeparator
    Friend WithEvents MenuWordWrap As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoChiamata As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoChiamataCodice As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketTipoChiamataDescrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketNote As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketNoteUltimaNotaInserita As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateApprovazione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketDateApprovazioneDataApprovazione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneDescrizione As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneTipo As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneUtenteAssociato As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneTelefoni As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneTelefoniTelefono As ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneTelefoniTelefono2 As ToolStripMenuItem
End Class

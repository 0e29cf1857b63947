Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoOggettoHardwareCreazioneOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCreazioneOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCreazioneOperatoreDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoPostazioneCreazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCreazioneData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCreazioneOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCreazioneOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneCreazioneOperatoreDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoServizioEnterpriseCreazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCreazioneData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCreazioneOperatoreLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCreazioneOperatoreImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneImmagineUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCreazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCreazioneLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCreazioneImmagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneCreazioneDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoTicketContattoImmagineUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioImmagineUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneImmagineUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerImmagineUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioImmagineUtente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloIconaTipoHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketContattoIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisionePrefisso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoTicketUltimaCondivisioneIcona As System.Windows.Forms.ToolStripMenuItem
End Class

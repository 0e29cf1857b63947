Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoPostazioneUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefoni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefoniTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefoniTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefoniTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefoniTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefoniTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneTelefoniTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneeMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoPostazioneManager As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefoni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefoniTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefoniTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefoniTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefoniTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefoniTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagereMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneManagerFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
End Class

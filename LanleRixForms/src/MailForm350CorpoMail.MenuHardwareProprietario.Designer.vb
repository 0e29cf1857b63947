Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioeMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioMatricolaAziendale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareModello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloDescrizioneTipoHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloDescrizioneProduttore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardwarePartNumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareModelloModelloHardwareNoteModello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareRete As System.Windows.Forms.ToolStripMenuItem
End Class

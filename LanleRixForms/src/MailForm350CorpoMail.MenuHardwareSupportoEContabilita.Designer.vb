Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoOggettoHardwareSupporto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSupportoDurataGaranziaMesi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSupportoScadenzaGaranzia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem77 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareSupportoSerialNumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSupportoSerialNumber2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSupportoMatricola As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareSupportoUUID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilità As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàDataDocumento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàCodiceDocumento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquisto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareProprietario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTelefoni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTelefoniTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTelefoniTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
End Class

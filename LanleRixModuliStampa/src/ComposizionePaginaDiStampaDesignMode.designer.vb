Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoChiamataFlagFlag2Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataFlagFlag3Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsterno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoPriorità As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoPrioritàDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoPrioritàMinutiFix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoCopertura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoDescrizioneCopertura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataServiziAccessori As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataServiziAccessoriIntestazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataServiziAccessoriTabella As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoInterno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoInternoGruppoSupporto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardware As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoContratto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareDescrizioneEstesa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareAssistenza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareAssistenzaMesiGaranzia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareAssistenzaSerialNumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareAssistenzaMatricola As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareAssistenzaUUID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilità As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàDataDocumento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàCodiceDocumento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareContabilitàFornitoreAcquisto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCostoPrimoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCostoSecondoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareCentriDiCostoTerzoLivello As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoOggettoHardwareModello As System.Windows.Forms.ToolStripMenuItem
End Class

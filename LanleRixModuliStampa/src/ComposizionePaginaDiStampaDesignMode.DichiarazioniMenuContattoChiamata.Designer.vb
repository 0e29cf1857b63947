Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuElementoServizioEnterpriseProprietarioTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoPostazioneListaOggetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseProprietarioListaOggetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoOggettoHardwareProprietarioListaOggetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoServizioEnterpriseIconaServizioEnterprise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoProblema2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoProblema3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoInternoTipoGruppoSupporto2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoInternoTipoGruppoSupporto1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoSoluzione2Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataTipoSoluzione3Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataDescrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataeMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataTelefono As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataTelefono2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataIcona As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataTelefonoMobile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataTelefonoFax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataTelefonoAbitazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataTelefonoAbitazione2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataSeparatore3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuElementoChiamataContattoChiamataTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataUtenteAssociato As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataDipartimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataListaOggetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataCentriDiCosto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataPosizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag1Descrizione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag1Note As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuElementoChiamataContattoChiamataFlagFlag2 As System.Windows.Forms.ToolStripMenuItem

End Class

Imports LanleRix.ImageControls

Partial Class ControlloOggettoHardware250
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ImageListBottoniGrossi As System.Windows.Forms.ImageList
    Friend WithEvents ToolTipBottoni As System.Windows.Forms.ToolTip
    Friend WithEvents TextBoxDescrizioneHardware As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneHardware As System.Windows.Forms.Label
    Friend WithEvents TabControlHardware As System.Windows.Forms.TabControl
    Friend WithEvents TabModello As System.Windows.Forms.TabPage
    Friend WithEvents TabDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents TabAssistenza As System.Windows.Forms.TabPage
    Friend WithEvents TabGenerale As System.Windows.Forms.TabPage
    Friend WithEvents TabDatiTecnici As System.Windows.Forms.TabPage
    Friend WithEvents TabSLA As System.Windows.Forms.TabPage
    Friend WithEvents TabControlloRemoto As System.Windows.Forms.TabPage
    Friend WithEvents TabContabilità As System.Windows.Forms.TabPage
    Friend WithEvents LabelDocumentiModello As System.Windows.Forms.Label
    Friend WithEvents ElencoDocumentiModelloHardware As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents ImageComboModelliHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboProduttoriHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipiHardware As System.Windows.Forms.Label
    Friend WithEvents ButtonEliminaDocumentoDaHardware As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoAHardware As System.Windows.Forms.Button
    Friend WithEvents ElencoDocumentiHardware As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents TextBoxNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelNote As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOperatoreModifica1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataModifica2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataModifica1 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOperatoreModifica2 As System.Windows.Forms.Label
    Friend WithEvents CalendarioPersonalizzatoDataDecorrenzaGaranzia As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents ImageComboGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxMatricola As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDurataGaranziaMesi As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxAttivaAssistenzaHardware As System.Windows.Forms.CheckBox
    Friend WithEvents LabelGaranzia As System.Windows.Forms.Label
    Friend WithEvents LabelDataDecorrenzaGaranzia As System.Windows.Forms.Label
    Friend WithEvents LabelDurataGaranziaMesi As System.Windows.Forms.Label
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents LabelMatricola As System.Windows.Forms.Label
    Friend WithEvents LabelGruppiSupporto As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAggiornamentoMACAddress As System.Windows.Forms.GroupBox
    Friend WithEvents LabelIndirizzoMAC As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoMAC As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxAggiornamentoNetBIOS As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNomeNetBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxDominioWorkgroup As System.Windows.Forms.TextBox
    Friend WithEvents LabelDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimoAggiornamentoAutomatico1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimoAggiornamentoAutomatico2 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAttivaAggiornamentoAutomatico As System.Windows.Forms.CheckBox
End Class

Partial Class CreaHardwareMultiplo250
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Public WithEvents UpDownNumeroOggettiDaCreare As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBoxDescrizioneHardware As System.Windows.Forms.TextBox
    Friend WithEvents TabControlHardware As System.Windows.Forms.TabControl
    Friend WithEvents TabModello As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDocumentiModello As System.Windows.Forms.Label
    Friend WithEvents ElencoDocumentiModelloHardware As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents ImageComboModelliHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboProduttoriHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipiHardware As System.Windows.Forms.Label
    Friend WithEvents TabDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelNote As System.Windows.Forms.Label
    Friend WithEvents TabAssistenza As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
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
    Friend WithEvents TabGenerale As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAggiornamentoMACAddress As System.Windows.Forms.GroupBox
    Friend WithEvents LabelIndirizzoMAC As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoMAC As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxAggiornamentoNetBIOS As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNomeNetBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxDominioWorkgroup As System.Windows.Forms.TextBox
    Friend WithEvents LabelDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAttivaAggiornamentoAutomatico As System.Windows.Forms.CheckBox
    Friend WithEvents TabDatiTecnici As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxVersioneBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelVersioneBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxRAM As System.Windows.Forms.TextBox
    Friend WithEvents LabelRAM As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroCPU As System.Windows.Forms.TextBox
    Friend WithEvents LabelVelocitàCPU As System.Windows.Forms.Label
    Friend WithEvents TextBoxTipoCPU As System.Windows.Forms.TextBox

End Class

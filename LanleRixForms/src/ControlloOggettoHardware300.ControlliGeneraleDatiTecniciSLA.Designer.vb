Partial Class ControlloOggettoHardware300
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents LabelMatricola As System.Windows.Forms.Label
    Friend WithEvents TabGenerale As System.Windows.Forms.TabPage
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
    Friend WithEvents TabDatiTecnici As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxIndirizzoIPv6 As System.Windows.Forms.TextBox
    Friend WithEvents LabelIndirizzoIPv6 As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoIPv4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNomeUtente As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLoginUtente As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDataUltimaLogin As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeUtente As System.Windows.Forms.Label
    Friend WithEvents LabelLoginUtente As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaLogin As System.Windows.Forms.Label
    Friend WithEvents TextBoxVersioneBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelVersioneBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxRAM As System.Windows.Forms.TextBox
    Friend WithEvents LabelRAM As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroCPU As System.Windows.Forms.TextBox
    Friend WithEvents LabelVelocitàCPU As System.Windows.Forms.Label
    Friend WithEvents TextBoxTipoCPU As System.Windows.Forms.TextBox
    Friend WithEvents LabelTipoCPU As System.Windows.Forms.Label
    Friend WithEvents TextBoxVelocitàCPU As System.Windows.Forms.TextBox
    Friend WithEvents LabelNumeroCPU As System.Windows.Forms.Label
    Friend WithEvents LabelIndirizzoIPv4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPasswordBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelPasswordBIOS As System.Windows.Forms.Label
    Friend WithEvents LabelDataBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxLinguaSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelLinguaSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxServicePackSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelServicePackSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxVersioneSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelVersioneSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents TabSLA As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiPriorità As LanleRix.ImageControls.ImageComboBox

End Class

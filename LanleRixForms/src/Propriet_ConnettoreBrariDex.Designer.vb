Imports LanleRix.ImageControls

Partial Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents RadioButtonTipoLogCriticiWarning As System.Windows.Forms.RadioButton
    Friend WithEvents TabPageTipoAggiornamento As System.Windows.Forms.TabPage
    Friend WithEvents UpDownLimitePostazioneCarico As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelLimitePostazioneCarico As System.Windows.Forms.Label
    Friend WithEvents ImageComboOrganizzazioni As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents CheckBoxInserisciInCarico As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxDominioWorkGroup As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLimitaContestoDominioWorkGroup As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLimitaContestoOrganizzazione As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonAggiornaMAC As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAggiornaNetBIOS As System.Windows.Forms.RadioButton
    Friend WithEvents LabelConnettore As System.Windows.Forms.Label
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents LabelVersioneConnettore As System.Windows.Forms.Label
    Friend WithEvents LabelStatoConsole As System.Windows.Forms.Label
    Friend WithEvents LabelStatoConsole2 As System.Windows.Forms.Label
    Friend WithEvents ButtonAvvia As System.Windows.Forms.Button
    Friend WithEvents ButtonSospendi As System.Windows.Forms.Button
    Friend WithEvents ButtonRiprendi As System.Windows.Forms.Button
    Friend WithEvents ButtonArresta As System.Windows.Forms.Button
    Friend WithEvents TabPageRALBETO As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxRALBETOVersioneStringa As System.Windows.Forms.TextBox
    Friend WithEvents LabelRALBETOVersione As System.Windows.Forms.Label
    Friend WithEvents LabelRALBETOSito As System.Windows.Forms.Label
    Friend WithEvents TextBoxRALBETOCodiceSito As System.Windows.Forms.TextBox
    Friend WithEvents LabelRALBETOServer As System.Windows.Forms.Label
    Friend WithEvents TextBoxRALBETOServer As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonTipoLogCritici As System.Windows.Forms.RadioButton
    Friend WithEvents LabelNomeServer As System.Windows.Forms.Label
    Friend WithEvents TabPageTipoLog As System.Windows.Forms.TabPage
    Friend WithEvents LabelAvvisoLog As System.Windows.Forms.Label
    Friend WithEvents UpDownGiorniCancellazioneLog As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGiorniDurataRighe As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRegistraApplicationLog As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxRegistraSQLServer As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxWarning2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCritical2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCritical3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCritical1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxWarning1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxInfo1 As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButtonTipoLogCriticiWarningInfo As System.Windows.Forms.RadioButton
    Friend WithEvents LabelAggiornamentoCompleto As System.Windows.Forms.Label
    Friend WithEvents LabelAggiornamentoIncrementale As System.Windows.Forms.Label
    Friend WithEvents ButtonPianificaAggiornamentoIncrementale As System.Windows.Forms.Button
    Friend WithEvents ButtonEseguiAggiornamentoIncrementale As System.Windows.Forms.Button
    Friend WithEvents ButtonEseguiAggiornamentoCompleto As System.Windows.Forms.Button
    Friend WithEvents GroupBoxAggiornamento As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonPianificaAggiornamentoCompleto As System.Windows.Forms.Button
    Friend WithEvents LabelUltimaEsecuzioneProcesso As System.Windows.Forms.Label

End Class

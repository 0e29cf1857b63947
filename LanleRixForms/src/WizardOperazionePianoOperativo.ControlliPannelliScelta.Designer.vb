Partial Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Panel3_SceltaTipoProblema As System.Windows.Forms.Panel
    Friend WithEvents LabelTitoloPanel3_TipoProblema As System.Windows.Forms.Label

    Friend WithEvents Panel1_SceltaTipoSoluzione As System.Windows.Forms.Panel
    Friend WithEvents LabelTitoloPanel1_TipoSoluzione As System.Windows.Forms.Label

    Friend WithEvents Panel2_SceltaOperazioneEsistenteONuova As System.Windows.Forms.Panel
    Friend WithEvents LabelTitoloPanel2_SceltaOperazioneEsistenteONuova As System.Windows.Forms.Label
    Friend WithEvents Panel4_SceltaOggetto As System.Windows.Forms.Panel
    Friend WithEvents LabelTitoloPanel4_SceltaOggetto As System.Windows.Forms.Label
    Friend WithEvents Panel5_SceltaContratto As System.Windows.Forms.Panel
    Friend WithEvents LabelTitoloPanel5_Contratto As System.Windows.Forms.Label
    Friend WithEvents Panel6_SceltaGruppoSupporto As System.Windows.Forms.Panel
    Friend WithEvents LabelTitoloPanel6_GruppoSupporto As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteTipoProblema3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoProblema2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoProblema1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTipoProblema2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiProblema2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoProblema1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiProblema1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoProblema3 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiProblema3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteTipoSoluzione3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoSoluzione2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoSoluzione1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTipoSoluzione2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSoluzione2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoSoluzione1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSoluzione1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoSoluzione3 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSoluzione3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelNumeroOperazione As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCodiceOperazioneGoTo As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonSceltaOperazioneOperazioneNuova As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSceltaOperazioneOperazioneEsistente As System.Windows.Forms.RadioButton
    Friend WithEvents LabelDescrizioneOggettoHardware As System.Windows.Forms.Label
    Friend WithEvents ButtonSfogliaOggettoHardware As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIconaTipoHardware As System.Windows.Forms.PictureBox
    Friend WithEvents ImageComboTipiCopertura As LanleRix.ImageControls.ImageComboBox

    Friend WithEvents ImageComboTipiPriorità As LanleRix.ImageControls.ImageComboBox

    Friend WithEvents LabelContratti As System.Windows.Forms.Label

    Friend WithEvents ImageComboContratti As LanleRix.ImageControls.ImageComboBox

    Friend WithEvents LabelTipiPriorità As System.Windows.Forms.Label

    Friend WithEvents PictureBoxGraficoNascostoVietato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipiCopertura As System.Windows.Forms.Label
    Friend WithEvents PictureBoxGraficoNascosto As System.Windows.Forms.PictureBox
    Friend WithEvents LabelDescrizioneMinutiResponse As System.Windows.Forms.Label
    Friend WithEvents PictureBoxGrafico As System.Windows.Forms.PictureBox

End Class

Partial Class OLD_WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents LabelDescrizioneNoteContattoAlternativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoContattoAlternativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneIndirizzoContattoAlternativo As System.Windows.Forms.Label
    Friend WithEvents ProgressBarControlloDipendenzeTipoProblema As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelDescrizioneDataScadenzaAttività As System.Windows.Forms.Label
    Friend WithEvents ControlloCalendarioDataScadenzaAttività As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSupportoEsternoNessunFornitoreEContratto As System.Windows.Forms.RadioButton
    Friend WithEvents ControlloSelezioneFornitoreEContratto As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
    Friend WithEvents Panel06_SupportoEsterno As System.Windows.Forms.Panel
    Friend WithEvents TextBoxTitoloProblema As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTitoloProblema As System.Windows.Forms.Label
    Friend WithEvents TextBoxCodiceChiamataEsterna As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneCodiceChiamataEsterna As System.Windows.Forms.Label
    Friend WithEvents Panel01_PanelIntestazione As System.Windows.Forms.Panel
    Friend WithEvents Panel01_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel02_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel02_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel03_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel03_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel04_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel04_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel05_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel05_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel06_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel06_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel07_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel07_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel09_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel09_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel10_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel08_PanelIntestazione_LabelSottotitoloIntestazione As System.Windows.Forms.Label
    Friend WithEvents Panel08_PanelIntestazione_LabelTitoloIntestazione As System.Windows.Forms.Label

    Public Event ValoriModificati As ValoriModificatiEventHandler
    Public Event DisattivaBottoneAvanti As DisattivaBottoneAvantiEventHandler
    Public Event AttivaBottoneAvanti As AttivaBottoneAvantiEventHandler
End Class

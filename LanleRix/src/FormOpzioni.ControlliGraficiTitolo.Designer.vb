Partial Class FormOpzioni
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelGraficiGraficoTipoBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiGraficoColoreBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiGraficoColoreBordo As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageGraficiTitolo As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxGraficiTitoloOrientamento As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiTitoloAncoraggio As System.Windows.Forms.ComboBox
    Friend WithEvents UpDownGraficiTitoloOmbraBordo As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownGraficiTitoloLarghezzaBordo As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiTitoloStile As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloStile As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloAllineamento As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloAllineamento As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloOrientamento As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiTitoloVisible As System.Windows.Forms.CheckBox
    Friend WithEvents UpDownGraficiTitoloDimensioneFont As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiTitoloDimensioneFont As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiTitoloForeColor As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloForeColor As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloNomeFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloNomeFont As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiTitoloColoreOmbra As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloLarghezzaBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloColoreBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloColoreBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiTitoloOmbraBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiTitoloMotivoSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloStileBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloSecondoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloSecondoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiTitoloMotivoSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloStileBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloGradienteSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloGradienteSfondo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiTitoloPrimoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiTitoloPrimoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiTitoloColoreOmbra As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiTitoloAncoraggio As System.Windows.Forms.Label
    Friend WithEvents TabPageGraficiSottotitolo As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxGraficiSottotitoloOrientamento As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiSottotitoloAncoraggio As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloAncoraggio As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSottotitoloOmbraBordo As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownGraficiSottotitoloLarghezzaBordo As System.Windows.Forms.NumericUpDown
End Class

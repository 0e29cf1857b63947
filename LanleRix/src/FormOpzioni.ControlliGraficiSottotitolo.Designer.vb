Partial Class FormOpzioni
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelGraficiSottotitoloStile As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloStile As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloAllineamento As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloAllineamento As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloOrientamento As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiSottotitoloVisible As System.Windows.Forms.CheckBox
    Friend WithEvents UpDownGraficiSottotitoloDimensioneFont As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSottotitoloDimensioneFont As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSottotitoloForeColor As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloForeColor As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloNomeFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloNomeFont As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiSottotitoloColoreOmbra As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloLarghezzaBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloColoreBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloColoreBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSottotitoloOmbraBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSottotitoloMotivoSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloStileBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloSecondoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloSecondoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiSottotitoloMotivoSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloStileBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloGradienteSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloGradienteSfondo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSottotitoloPrimoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSottotitoloPrimoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSottotitoloColoreOmbra As System.Windows.Forms.Label
    Friend WithEvents TabPageGraficiAreaDisegno As System.Windows.Forms.TabPage
    Friend WithEvents UpDownGraficiAreaDisegnoOmbraBordo As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownGraficiAreaDisegnoLarghezzaBordo As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownGraficiAreaDisegno3DSpessoreParete As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelAreaDisegno3DDistanzaPunti As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiAreaDisegno3DDistanzaPunti As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelAreaDisegno3DProfonditàPunti As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiAreaDisegno3DProfonditàPunti As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelAreaDisegno3DProspettiva As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiAreaDisegno3DProspettiva As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxAreaDisegno3DAngoliDiRotazioneFissi As System.Windows.Forms.CheckBox
    Friend WithEvents LabelAreaDisegno3DInclinazione As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiAreaDisegno3DInclinazione As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelAreaDisegno3DRotazione As System.Windows.Forms.Label
End Class

Partial Class FormOpzioni
    Inherits System.Windows.Forms.Form

    Friend WithEvents UpDownGraficiAreaDisegno3DRotazione As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelAreaDisegno3DSpessoreParete As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAreaDisegnoVisualizza3D As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxGraficiAreaDisegnoColoreOmbra As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAreaDisegnoLarghezzaBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAreaDisegnoColoreBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAreaDisegnoColoreBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAreaDisegnoOmbraBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAreaDisegnoMotivoSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAreaDisegnoStileBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAreaDisegnoSecondoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAreaDisegnoSecondoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiAreaDisegnoMotivoSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAreaDisegnoStileBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAreaDisegnoGradienteSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAreaDisegnoGradienteSfondo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAreaDisegnoPrimoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAreaDisegnoPrimoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAreaDisegnoColoreOmbra As System.Windows.Forms.Label
    Friend WithEvents TabPageGraficiLegenda As System.Windows.Forms.TabPage
    Friend WithEvents UpDownGraficiLegendaOmbraBordo As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownGraficiLegendaLarghezzaBordo As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiLegendaAncoraggio As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaAncoraggio As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiLegendaAllineamento As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaAllineamento As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiLegendaForeColor As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaForeColor As System.Windows.Forms.ComboBox
    Friend WithEvents UpDownGraficiLegendaDimensioneFont As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiLegendaDimensioneFont As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiLegendaNomeFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaNomeFont As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiLegendaColoreOmbra As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiLegendaLarghezzaBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaColoreBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiLegendaColoreBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiLegendaOmbraBordo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiLegendaMotivoSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaStileBordo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiLegendaSecondoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaSecondoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiLegendaMotivoSfondo As System.Windows.Forms.ComboBox
End Class

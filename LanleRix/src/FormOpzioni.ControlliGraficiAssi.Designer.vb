Partial Class FormOpzioni
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelGraficiLegendaStileBordo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaGradienteSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiLegendaGradienteSfondo As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiLegendaPrimoColoreSfondo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiLegendaPrimoColoreSfondo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiLegendaColoreOmbra As System.Windows.Forms.Label
    Friend WithEvents TabPageGraficiAsseX As System.Windows.Forms.TabPage
    Friend WithEvents UpDownGraficiAsseXFontTitoloDimensione As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiAsseXFontTitoloDimensione As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseXFontTitoloColore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAsseXFontTitoloColore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAsseXFontTitolo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAsseXFontTitolo As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxGraficiAsseXMostraTitoloAsse As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxGraficiAsseXStileGrigliaMinore As System.Windows.Forms.ComboBox
    Friend WithEvents UpDownGraficiAsseXSpessoreGrigliaMinore As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBoxGraficiAsseXColoreGrigliaMinore As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiAsseXStileGrigliaMaggiore As System.Windows.Forms.ComboBox
    Friend WithEvents UpDownGraficiAsseXSpessoreGrigliaMaggiore As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBoxGraficiAsseXColoreGrigliaMaggiore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAsseXStileGrigliaMinore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseXSpessoreGrigliaMinore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseXColoreGrigliaMinore As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiAsseXMostraGrigliaMinore As System.Windows.Forms.CheckBox
    Friend WithEvents LabelGraficiAsseXStileGrigliaMaggiore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseXSpessoreGrigliaMaggiore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseXColoreGrigliaMaggiore As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiAsseXMostraGrigliaMaggiore As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageGraficiAsseY As System.Windows.Forms.TabPage
    Friend WithEvents UpDownGraficiAsseYFontTitoloDimensione As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiAsseYFontTitoloDimensione As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseYFontTitoloColore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAsseYFontTitoloColore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAsseYFontTitolo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiAsseYFontTitolo As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxGraficiAsseYMostraTitoloAsse As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxGraficiAsseYStileGrigliaMinore As System.Windows.Forms.ComboBox
    Friend WithEvents UpDownGraficiAsseYSpessoreGrigliaMinore As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBoxGraficiAsseYColoreGrigliaMinore As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiAsseYStileGrigliaMaggiore As System.Windows.Forms.ComboBox
End Class

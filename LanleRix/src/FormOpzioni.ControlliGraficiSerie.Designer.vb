Partial Class FormOpzioni
    Inherits System.Windows.Forms.Form

    Friend WithEvents UpDownGraficiAsseYSpessoreGrigliaMaggiore As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBoxGraficiAsseYColoreGrigliaMaggiore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiAsseYStileGrigliaMinore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseYSpessoreGrigliaMinore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseYColoreGrigliaMinore As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiAsseYMostraGrigliaMinore As System.Windows.Forms.CheckBox
    Friend WithEvents LabelGraficiAsseYStileGrigliaMaggiore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseYSpessoreGrigliaMaggiore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiAsseYColoreGrigliaMaggiore As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiAsseYMostraGrigliaMaggiore As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageGraficiSerieBacklog As System.Windows.Forms.TabPage
    Friend WithEvents UpDownGraficiSerieBacklogTrasparenzaOmbra As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieBacklogTrasparenzaOmbra As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSerieBacklogColoreLineaTrasparenza As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSerieBacklogColoreLineaTrasparenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownGraficiSerieBacklogOffsetOmbra As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieBacklogOffsetOmbra As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSerieBacklogColoreOmbra As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSerieBacklogColoreOmbra As System.Windows.Forms.ComboBox
    Friend WithEvents UpDownGraficiSerieBacklogSpessoreLinea As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieBacklogSpessoreLinea As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSerieBacklogColoreLinea As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSerieBacklogColoreLinea As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageGraficiSerieSLA As System.Windows.Forms.TabPage
    Friend WithEvents LabelGraficiSerieSLADescrizioneOmbraTrasparenza As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSerieSLAOmbraTrasparenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxAreaDisegno3DRaggruppaValori As System.Windows.Forms.CheckBox
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSerieSLATicketSospesiTrasparenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSerieSLATicketSLAMinimoTrasparenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSerieSLATicketTuttiTrasparenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza As System.Windows.Forms.Label
    Friend WithEvents UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBoxGraficiSerieSLAOmbraColore As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGraficiSerieSLATicketSLAMinimoColore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore As System.Windows.Forms.Label
End Class

Partial Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAnteprimaDiStampa))
        ButtonAutoZoom = New System.Windows.Forms.Button()
        LabelNumeroPagina = New System.Windows.Forms.Label()
        ButtonPaginaIndietro = New System.Windows.Forms.Button()
        ButtonPaginaAvanti = New System.Windows.Forms.Button()
        ControlloAnteprima_internal = New System.Windows.Forms.PrintPreviewControl()
        ButtonAnnulla = New System.Windows.Forms.Button()
        ButtonZoomMeno = New System.Windows.Forms.Button()
        ButtonZoomPiù = New System.Windows.Forms.Button()
        ButtonStampaDiretta = New System.Windows.Forms.Button()
        ImageComboBoxStampanteCorrente = New LanleRix.ImageControls.ImageComboBox()
        ComboBoxAngoloRotazioneTesto = New System.Windows.Forms.ComboBox()
        RadioButtonPortrait = New System.Windows.Forms.RadioButton()
        RadioButtonLandscape = New System.Windows.Forms.RadioButton()
        LabelRotazioneTesto = New System.Windows.Forms.Label()
        LabelStampanteCorrente = New System.Windows.Forms.Label()
        GroupBoxIngrandimento = New System.Windows.Forms.GroupBox()
        GroupBoxSpostamentoPagina = New System.Windows.Forms.GroupBox()
        GroupBoxOrientamentoPagina = New System.Windows.Forms.GroupBox()
        GroupBoxAspettoDelTesto = New System.Windows.Forms.GroupBox()
        RadioButtonDuePagine = New System.Windows.Forms.RadioButton()
        RadioButtonUnaPagina = New System.Windows.Forms.RadioButton()
        ImageComboBoxFormatiDisponibili = New LanleRix.ImageControls.ImageComboBox()
        LabelFormatiDisponibili = New System.Windows.Forms.Label()
        CheckBoxMostraAreaStampabile = New System.Windows.Forms.CheckBox()
        ButtonRefreshStampanti = New System.Windows.Forms.Button()
        ImageListBottoni = New System.Windows.Forms.ImageList(components)
        NumericUpDownNumeroCopie = New System.Windows.Forms.NumericUpDown()
        LabelNumeroCopie = New System.Windows.Forms.Label()
        GroupBoxCopie = New System.Windows.Forms.GroupBox()
        CheckBoxCopieFascicolate = New System.Windows.Forms.CheckBox()
        PictureBoxCopieFascicolate = New System.Windows.Forms.PictureBox()
        PictureBoxCopieNonFascicolate = New System.Windows.Forms.PictureBox()
        ButtonStampaAvanzata = New System.Windows.Forms.Button()
        GroupBoxIngrandimento.SuspendLayout()
        GroupBoxSpostamentoPagina.SuspendLayout()
        GroupBoxOrientamentoPagina.SuspendLayout()
        GroupBoxAspettoDelTesto.SuspendLayout()
        CType(NumericUpDownNumeroCopie, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBoxCopie.SuspendLayout()
        CType(PictureBoxCopieFascicolate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBoxCopieNonFascicolate, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' ButtonAutoZoom
        ' 
        resources.ApplyResources(ButtonAutoZoom, "ButtonAutoZoom")
        ButtonAutoZoom.Name = "ButtonAutoZoom"
        ' 
        ' LabelNumeroPagina
        ' 
        LabelNumeroPagina.BackColor = System.Drawing.Color.White
        LabelNumeroPagina.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(LabelNumeroPagina, "LabelNumeroPagina")
        LabelNumeroPagina.Name = "LabelNumeroPagina"
        ' 
        ' ButtonPaginaIndietro
        ' 
        resources.ApplyResources(ButtonPaginaIndietro, "ButtonPaginaIndietro")
        ButtonPaginaIndietro.Name = "ButtonPaginaIndietro"
        ' 
        ' ButtonPaginaAvanti
        ' 
        resources.ApplyResources(ButtonPaginaAvanti, "ButtonPaginaAvanti")
        ButtonPaginaAvanti.Name = "ButtonPaginaAvanti"
        ' 
        ' ControlloAnteprima_internal
        ' 
        resources.ApplyResources(ControlloAnteprima_internal, "ControlloAnteprima_internal")
        ControlloAnteprima_internal.AutoZoom = False
        ControlloAnteprima_internal.Name = "ControlloAnteprima_internal"
        ControlloAnteprima_internal.Zoom = 0.446535500427716R
        ' 
        ' ButtonAnnulla
        ' 
        resources.ApplyResources(ButtonAnnulla, "ButtonAnnulla")
        ButtonAnnulla.Name = "ButtonAnnulla"
        ' 
        ' ButtonZoomMeno
        ' 
        resources.ApplyResources(ButtonZoomMeno, "ButtonZoomMeno")
        ButtonZoomMeno.Name = "ButtonZoomMeno"
        ' 
        ' ButtonZoomPiù
        ' 
        resources.ApplyResources(ButtonZoomPiù, "ButtonZoomPiù")
        ButtonZoomPiù.Name = "ButtonZoomPiù"
        ' 
        ' ButtonStampaDiretta
        ' 
        resources.ApplyResources(ButtonStampaDiretta, "ButtonStampaDiretta")
        ButtonStampaDiretta.Name = "ButtonStampaDiretta"
        ' 
        ' ImageComboBoxStampanteCorrente
        ' 
        resources.ApplyResources(ImageComboBoxStampanteCorrente, "ImageComboBoxStampanteCorrente")
        ImageComboBoxStampanteCorrente.Name = "ImageComboBoxStampanteCorrente"
        ImageComboBoxStampanteCorrente.SelectedIndex = -1
        ' 
        ' ComboBoxAngoloRotazioneTesto
        ' 
        ComboBoxAngoloRotazioneTesto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBoxAngoloRotazioneTesto.FormattingEnabled = True
        resources.ApplyResources(ComboBoxAngoloRotazioneTesto, "ComboBoxAngoloRotazioneTesto")
        ComboBoxAngoloRotazioneTesto.Name = "ComboBoxAngoloRotazioneTesto"
        ' 
        ' RadioButtonPortrait
        ' 
        resources.ApplyResources(RadioButtonPortrait, "RadioButtonPortrait")
        RadioButtonPortrait.Checked = True
        RadioButtonPortrait.Name = "RadioButtonPortrait"
        RadioButtonPortrait.TabStop = True
        RadioButtonPortrait.UseVisualStyleBackColor = True
        ' 
        ' RadioButtonLandscape
        ' 
        resources.ApplyResources(RadioButtonLandscape, "RadioButtonLandscape")
        RadioButtonLandscape.Name = "RadioButtonLandscape"
        RadioButtonLandscape.UseVisualStyleBackColor = True
        ' 
        ' LabelRotazioneTesto
        ' 
        LabelRotazioneTesto.BackColor = System.Drawing.Color.FromArgb(CByte(255), CByte(128), CByte(128))
        resources.ApplyResources(LabelRotazioneTesto, "LabelRotazioneTesto")
        LabelRotazioneTesto.Name = "LabelRotazioneTesto"
        ' 
        ' LabelStampanteCorrente
        ' 
        LabelStampanteCorrente.BackColor = System.Drawing.Color.FromArgb(CByte(255), CByte(128), CByte(128))
        resources.ApplyResources(LabelStampanteCorrente, "LabelStampanteCorrente")
        LabelStampanteCorrente.Name = "LabelStampanteCorrente"
        ' 
        ' GroupBoxIngrandimento
        ' 
        GroupBoxIngrandimento.Controls.Add(ButtonZoomPiù)
        GroupBoxIngrandimento.Controls.Add(ButtonAutoZoom)
        GroupBoxIngrandimento.Controls.Add(ButtonZoomMeno)
        resources.ApplyResources(GroupBoxIngrandimento, "GroupBoxIngrandimento")
        GroupBoxIngrandimento.Name = "GroupBoxIngrandimento"
        GroupBoxIngrandimento.TabStop = False
        ' 
        ' GroupBoxSpostamentoPagina
        ' 
        GroupBoxSpostamentoPagina.Controls.Add(ButtonPaginaIndietro)
        GroupBoxSpostamentoPagina.Controls.Add(LabelNumeroPagina)
        GroupBoxSpostamentoPagina.Controls.Add(ButtonPaginaAvanti)
        resources.ApplyResources(GroupBoxSpostamentoPagina, "GroupBoxSpostamentoPagina")
        GroupBoxSpostamentoPagina.Name = "GroupBoxSpostamentoPagina"
        GroupBoxSpostamentoPagina.TabStop = False
        ' 
        ' GroupBoxOrientamentoPagina
        ' 
        GroupBoxOrientamentoPagina.Controls.Add(RadioButtonPortrait)
        GroupBoxOrientamentoPagina.Controls.Add(RadioButtonLandscape)
        resources.ApplyResources(GroupBoxOrientamentoPagina, "GroupBoxOrientamentoPagina")
        GroupBoxOrientamentoPagina.Name = "GroupBoxOrientamentoPagina"
        GroupBoxOrientamentoPagina.TabStop = False
        ' 
        ' GroupBoxAspettoDelTesto
        ' 
        GroupBoxAspettoDelTesto.Controls.Add(RadioButtonDuePagine)
        GroupBoxAspettoDelTesto.Controls.Add(RadioButtonUnaPagina)
        GroupBoxAspettoDelTesto.Controls.Add(ComboBoxAngoloRotazioneTesto)
        GroupBoxAspettoDelTesto.Controls.Add(LabelRotazioneTesto)
        resources.ApplyResources(GroupBoxAspettoDelTesto, "GroupBoxAspettoDelTesto")
        GroupBoxAspettoDelTesto.Name = "GroupBoxAspettoDelTesto"
        GroupBoxAspettoDelTesto.TabStop = False
        ' 
        ' RadioButtonDuePagine
        ' 
        resources.ApplyResources(RadioButtonDuePagine, "RadioButtonDuePagine")
        RadioButtonDuePagine.Name = "RadioButtonDuePagine"
        RadioButtonDuePagine.UseVisualStyleBackColor = True
        ' 
        ' RadioButtonUnaPagina
        ' 
        resources.ApplyResources(RadioButtonUnaPagina, "RadioButtonUnaPagina")
        RadioButtonUnaPagina.Checked = True
        RadioButtonUnaPagina.Name = "RadioButtonUnaPagina"
        RadioButtonUnaPagina.TabStop = True
        RadioButtonUnaPagina.UseVisualStyleBackColor = True
        ' 
        ' ImageComboBoxFormatiDisponibili
        ' 
        resources.ApplyResources(ImageComboBoxFormatiDisponibili, "ImageComboBoxFormatiDisponibili")
        ImageComboBoxFormatiDisponibili.Name = "ImageComboBoxFormatiDisponibili"
        ImageComboBoxFormatiDisponibili.SelectedIndex = -1
        ' 
        ' LabelFormatiDisponibili
        ' 
        LabelFormatiDisponibili.BackColor = System.Drawing.Color.FromArgb(CByte(255), CByte(128), CByte(128))
        resources.ApplyResources(LabelFormatiDisponibili, "LabelFormatiDisponibili")
        LabelFormatiDisponibili.Name = "LabelFormatiDisponibili"
        ' 
        ' CheckBoxMostraAreaStampabile
        ' 
        resources.ApplyResources(CheckBoxMostraAreaStampabile, "CheckBoxMostraAreaStampabile")
        CheckBoxMostraAreaStampabile.Name = "CheckBoxMostraAreaStampabile"
        CheckBoxMostraAreaStampabile.UseVisualStyleBackColor = True
        ' 
        ' ButtonRefreshStampanti
        ' 
        resources.ApplyResources(ButtonRefreshStampanti, "ButtonRefreshStampanti")
        ButtonRefreshStampanti.ImageList = ImageListBottoni
        ButtonRefreshStampanti.Name = "ButtonRefreshStampanti"
        ' 
        ' ImageListBottoni
        ' 
        ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CByte(128), CByte(0), CByte(64))
        ImageListBottoni.Images.SetKeyName(0, "AGGIORNA")
        ImageListBottoni.Images.SetKeyName(1, "STAMPANTE")
        ' 
        ' NumericUpDownNumeroCopie
        ' 
        resources.ApplyResources(NumericUpDownNumeroCopie, "NumericUpDownNumeroCopie")
        NumericUpDownNumeroCopie.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        NumericUpDownNumeroCopie.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDownNumeroCopie.Name = "NumericUpDownNumeroCopie"
        NumericUpDownNumeroCopie.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' LabelNumeroCopie
        ' 
        LabelNumeroCopie.BackColor = System.Drawing.Color.FromArgb(CByte(255), CByte(128), CByte(128))
        resources.ApplyResources(LabelNumeroCopie, "LabelNumeroCopie")
        LabelNumeroCopie.Name = "LabelNumeroCopie"
        ' 
        ' GroupBoxCopie
        ' 
        GroupBoxCopie.Controls.Add(CheckBoxCopieFascicolate)
        GroupBoxCopie.Controls.Add(NumericUpDownNumeroCopie)
        GroupBoxCopie.Controls.Add(LabelNumeroCopie)
        GroupBoxCopie.Controls.Add(PictureBoxCopieFascicolate)
        GroupBoxCopie.Controls.Add(PictureBoxCopieNonFascicolate)
        resources.ApplyResources(GroupBoxCopie, "GroupBoxCopie")
        GroupBoxCopie.Name = "GroupBoxCopie"
        GroupBoxCopie.TabStop = False
        ' 
        ' CheckBoxCopieFascicolate
        ' 
        resources.ApplyResources(CheckBoxCopieFascicolate, "CheckBoxCopieFascicolate")
        CheckBoxCopieFascicolate.Checked = True
        CheckBoxCopieFascicolate.CheckState = System.Windows.Forms.CheckState.Checked
        CheckBoxCopieFascicolate.Name = "CheckBoxCopieFascicolate"
        CheckBoxCopieFascicolate.UseVisualStyleBackColor = True
        ' 
        ' PictureBoxCopieFascicolate
        ' 
        resources.ApplyResources(PictureBoxCopieFascicolate, "PictureBoxCopieFascicolate")
        PictureBoxCopieFascicolate.Name = "PictureBoxCopieFascicolate"
        PictureBoxCopieFascicolate.TabStop = False
        ' 
        ' PictureBoxCopieNonFascicolate
        ' 
        resources.ApplyResources(PictureBoxCopieNonFascicolate, "PictureBoxCopieNonFascicolate")
        PictureBoxCopieNonFascicolate.Name = "PictureBoxCopieNonFascicolate"
        PictureBoxCopieNonFascicolate.TabStop = False
        ' 
        ' ButtonStampaAvanzata
        ' 
        resources.ApplyResources(ButtonStampaAvanzata, "ButtonStampaAvanzata")
        ButtonStampaAvanzata.Name = "ButtonStampaAvanzata"
        ' 
        ' FormAnteprimaDiStampa
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Controls.Add(ButtonStampaAvanzata)
        Controls.Add(GroupBoxCopie)
        Controls.Add(ButtonRefreshStampanti)
        Controls.Add(CheckBoxMostraAreaStampabile)
        Controls.Add(LabelFormatiDisponibili)
        Controls.Add(ImageComboBoxFormatiDisponibili)
        Controls.Add(GroupBoxAspettoDelTesto)
        Controls.Add(GroupBoxOrientamentoPagina)
        Controls.Add(GroupBoxSpostamentoPagina)
        Controls.Add(GroupBoxIngrandimento)
        Controls.Add(LabelStampanteCorrente)
        Controls.Add(ImageComboBoxStampanteCorrente)
        Controls.Add(ButtonAnnulla)
        Controls.Add(ButtonStampaDiretta)
        Controls.Add(ControlloAnteprima_internal)
        MinimizeBox = False
        Name = "FormAnteprimaDiStampa"
        GroupBoxIngrandimento.ResumeLayout(False)
        GroupBoxSpostamentoPagina.ResumeLayout(False)
        GroupBoxOrientamentoPagina.ResumeLayout(False)
        GroupBoxOrientamentoPagina.PerformLayout()
        GroupBoxAspettoDelTesto.ResumeLayout(False)
        GroupBoxAspettoDelTesto.PerformLayout()
        CType(NumericUpDownNumeroCopie, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBoxCopie.ResumeLayout(False)
        GroupBoxCopie.PerformLayout()
        CType(PictureBoxCopieFascicolate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBoxCopieNonFascicolate, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents ButtonAutoZoom As System.Windows.Forms.Button
    Friend WithEvents LabelNumeroPagina As System.Windows.Forms.Label
    Friend WithEvents ButtonPaginaIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonPaginaAvanti As System.Windows.Forms.Button
    Friend WithEvents ControlloAnteprima_internal As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonZoomMeno As Button
    Friend WithEvents ButtonZoomPiù As Button
    Friend WithEvents ButtonStampaDiretta As Button
    Friend WithEvents ImageComboBoxStampanteCorrente As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ComboBoxAngoloRotazioneTesto As ComboBox
    Friend WithEvents RadioButtonPortrait As RadioButton
    Friend WithEvents RadioButtonLandscape As RadioButton
    Friend WithEvents LabelRotazioneTesto As Label
    Friend WithEvents LabelStampanteCorrente As Label
    Friend WithEvents GroupBoxIngrandimento As GroupBox
    Friend WithEvents GroupBoxSpostamentoPagina As GroupBox
    Friend WithEvents GroupBoxOrientamentoPagina As GroupBox
    Friend WithEvents GroupBoxAspettoDelTesto As GroupBox
    Friend WithEvents RadioButtonDuePagine As RadioButton
    Friend WithEvents RadioButtonUnaPagina As RadioButton
End Class

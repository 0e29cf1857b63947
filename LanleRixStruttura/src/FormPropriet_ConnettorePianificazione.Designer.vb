<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
             Partial Class FormProprietàConnettorePianificazione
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

    'Richiesto da Progettazione Form Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Form Windows Form
    'E' possibile modificare la procedura utilizzando Progettazione Form Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàConnettorePianificazione))
        Me.ComboBoxMinuti = New System.Windows.Forms.ComboBox()
        Me.ComboBoxOre = New System.Windows.Forms.ComboBox()
        Me.CheckBoxAggiornamentoAbilitato = New System.Windows.Forms.CheckBox()
        Me.RadioButtonTuttiIGiorni = New System.Windows.Forms.RadioButton()
        Me.RadioButtonGiorniSelezionati = New System.Windows.Forms.RadioButton()
        Me.CheckBoxSwDom = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwSab = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwVen = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwGio = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwMer = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwMar = New System.Windows.Forms.CheckBox()
        Me.UpDownRipetiOgniMinuti = New System.Windows.Forms.NumericUpDown()
        Me.LabelRipetiOgni1 = New System.Windows.Forms.Label()
        Me.CheckBoxSwLun = New System.Windows.Forms.CheckBox()
        Me.LabelOraInizio = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        CType(Me.UpDownRipetiOgniMinuti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBoxMinuti
        '
        Me.ComboBoxMinuti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxMinuti, "ComboBoxMinuti")
        Me.ComboBoxMinuti.Name = "ComboBoxMinuti"
        '
        'ComboBoxOre
        '
        Me.ComboBoxOre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxOre, "ComboBoxOre")
        Me.ComboBoxOre.Name = "ComboBoxOre"
        '
        'CheckBoxAggiornamentoAbilitato
        '
        Me.CheckBoxAggiornamentoAbilitato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxAggiornamentoAbilitato, "CheckBoxAggiornamentoAbilitato")
        Me.CheckBoxAggiornamentoAbilitato.Name = "CheckBoxAggiornamentoAbilitato"
        Me.CheckBoxAggiornamentoAbilitato.UseVisualStyleBackColor = False
        '
        'RadioButtonTuttiIGiorni
        '
        Me.RadioButtonTuttiIGiorni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.RadioButtonTuttiIGiorni, "RadioButtonTuttiIGiorni")
        Me.RadioButtonTuttiIGiorni.Name = "RadioButtonTuttiIGiorni"
        Me.RadioButtonTuttiIGiorni.UseVisualStyleBackColor = False
        '
        'RadioButtonGiorniSelezionati
        '
        Me.RadioButtonGiorniSelezionati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.RadioButtonGiorniSelezionati, "RadioButtonGiorniSelezionati")
        Me.RadioButtonGiorniSelezionati.Name = "RadioButtonGiorniSelezionati"
        Me.RadioButtonGiorniSelezionati.UseVisualStyleBackColor = False
        '
        'CheckBoxSwDom
        '
        Me.CheckBoxSwDom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSwDom, "CheckBoxSwDom")
        Me.CheckBoxSwDom.Name = "CheckBoxSwDom"
        Me.CheckBoxSwDom.UseVisualStyleBackColor = False
        '
        'CheckBoxSwSab
        '
        Me.CheckBoxSwSab.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSwSab, "CheckBoxSwSab")
        Me.CheckBoxSwSab.Name = "CheckBoxSwSab"
        Me.CheckBoxSwSab.UseVisualStyleBackColor = False
        '
        'CheckBoxSwVen
        '
        Me.CheckBoxSwVen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSwVen, "CheckBoxSwVen")
        Me.CheckBoxSwVen.Name = "CheckBoxSwVen"
        Me.CheckBoxSwVen.UseVisualStyleBackColor = False
        '
        'CheckBoxSwGio
        '
        Me.CheckBoxSwGio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSwGio, "CheckBoxSwGio")
        Me.CheckBoxSwGio.Name = "CheckBoxSwGio"
        Me.CheckBoxSwGio.UseVisualStyleBackColor = False
        '
        'CheckBoxSwMer
        '
        Me.CheckBoxSwMer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSwMer, "CheckBoxSwMer")
        Me.CheckBoxSwMer.Name = "CheckBoxSwMer"
        Me.CheckBoxSwMer.UseVisualStyleBackColor = False
        '
        'CheckBoxSwMar
        '
        Me.CheckBoxSwMar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSwMar, "CheckBoxSwMar")
        Me.CheckBoxSwMar.Name = "CheckBoxSwMar"
        Me.CheckBoxSwMar.UseVisualStyleBackColor = False
        '
        'UpDownRipetiOgniMinuti
        '
        resources.ApplyResources(Me.UpDownRipetiOgniMinuti, "UpDownRipetiOgniMinuti")
        Me.UpDownRipetiOgniMinuti.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.UpDownRipetiOgniMinuti.Name = "UpDownRipetiOgniMinuti"
        '
        'LabelRipetiOgni1
        '
        Me.LabelRipetiOgni1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelRipetiOgni1, "LabelRipetiOgni1")
        Me.LabelRipetiOgni1.Name = "LabelRipetiOgni1"
        '
        'CheckBoxSwLun
        '
        Me.CheckBoxSwLun.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSwLun, "CheckBoxSwLun")
        Me.CheckBoxSwLun.Name = "CheckBoxSwLun"
        Me.CheckBoxSwLun.UseVisualStyleBackColor = False
        '
        'LabelOraInizio
        '
        Me.LabelOraInizio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOraInizio, "LabelOraInizio")
        Me.LabelOraInizio.Name = "LabelOraInizio"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'FormProprietàConnettorePianificazione
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ComboBoxMinuti)
        Me.Controls.Add(Me.ComboBoxOre)
        Me.Controls.Add(Me.CheckBoxAggiornamentoAbilitato)
        Me.Controls.Add(Me.RadioButtonTuttiIGiorni)
        Me.Controls.Add(Me.RadioButtonGiorniSelezionati)
        Me.Controls.Add(Me.CheckBoxSwDom)
        Me.Controls.Add(Me.CheckBoxSwSab)
        Me.Controls.Add(Me.CheckBoxSwVen)
        Me.Controls.Add(Me.CheckBoxSwGio)
        Me.Controls.Add(Me.CheckBoxSwMer)
        Me.Controls.Add(Me.CheckBoxSwMar)
        Me.Controls.Add(Me.UpDownRipetiOgniMinuti)
        Me.Controls.Add(Me.LabelRipetiOgni1)
        Me.Controls.Add(Me.CheckBoxSwLun)
        Me.Controls.Add(Me.LabelOraInizio)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàConnettorePianificazione"
        Me.ShowInTaskbar = False
        CType(Me.UpDownRipetiOgniMinuti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBoxMinuti As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxOre As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxAggiornamentoAbilitato As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonTuttiIGiorni As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonGiorniSelezionati As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxSwDom As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwSab As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwVen As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwGio As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwMer As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwMar As System.Windows.Forms.CheckBox
    Friend WithEvents UpDownRipetiOgniMinuti As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelRipetiOgni1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSwLun As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOraInizio As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button

End Class

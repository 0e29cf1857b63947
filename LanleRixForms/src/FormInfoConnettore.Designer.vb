<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInfoConnettore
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è necessaria per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneMinimumDBVersion = New System.Windows.Forms.Label
        Me.LabelDescrizioneMinimumDBConfiguration = New System.Windows.Forms.Label
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.LabelMinimumDBConfiguration = New System.Windows.Forms.Label
        Me.LabelMinimumDBVersion = New System.Windows.Forms.Label
        Me.LabelDescrizioneManufacturer = New System.Windows.Forms.Label
        Me.LabelManufacturer = New System.Windows.Forms.Label
        Me.LabelDescrizioneManufacturerSite = New System.Windows.Forms.Label
        Me.LinkLabelManufacturerSite = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'LabelDescrizioneMinimumDBVersion
        '
        Me.LabelDescrizioneMinimumDBVersion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinimumDBVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinimumDBVersion.Location = New System.Drawing.Point(8, 64)
        Me.LabelDescrizioneMinimumDBVersion.Name = "LabelDescrizioneMinimumDBVersion"
        Me.LabelDescrizioneMinimumDBVersion.Size = New System.Drawing.Size(144, 16)
        Me.LabelDescrizioneMinimumDBVersion.TabIndex = 39
        Me.LabelDescrizioneMinimumDBVersion.Text = "Versione minima richiesta"
        Me.LabelDescrizioneMinimumDBVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDescrizioneMinimumDBConfiguration
        '
        Me.LabelDescrizioneMinimumDBConfiguration.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinimumDBConfiguration.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinimumDBConfiguration.Location = New System.Drawing.Point(8, 88)
        Me.LabelDescrizioneMinimumDBConfiguration.Name = "LabelDescrizioneMinimumDBConfiguration"
        Me.LabelDescrizioneMinimumDBConfiguration.Size = New System.Drawing.Size(144, 32)
        Me.LabelDescrizioneMinimumDBConfiguration.TabIndex = 40
        Me.LabelDescrizioneMinimumDBConfiguration.Text = "Configurazione minima richiesta"
        Me.LabelDescrizioneMinimumDBConfiguration.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Location = New System.Drawing.Point(264, 144)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonChiudi.TabIndex = 41
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'LabelMinimumDBConfiguration
        '
        Me.LabelMinimumDBConfiguration.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMinimumDBConfiguration.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinimumDBConfiguration.Location = New System.Drawing.Point(160, 88)
        Me.LabelMinimumDBConfiguration.Name = "LabelMinimumDBConfiguration"
        Me.LabelMinimumDBConfiguration.Size = New System.Drawing.Size(176, 32)
        Me.LabelMinimumDBConfiguration.TabIndex = 42
        Me.LabelMinimumDBConfiguration.Text = "LabelMinimumDBConfiguration"
        '
        'LabelMinimumDBVersion
        '
        Me.LabelMinimumDBVersion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMinimumDBVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinimumDBVersion.Location = New System.Drawing.Point(160, 64)
        Me.LabelMinimumDBVersion.Name = "LabelMinimumDBVersion"
        Me.LabelMinimumDBVersion.Size = New System.Drawing.Size(176, 16)
        Me.LabelMinimumDBVersion.TabIndex = 43
        Me.LabelMinimumDBVersion.Text = "LabelMinimumDBVersion"
        '
        'LabelDescrizioneManufacturer
        '
        Me.LabelDescrizioneManufacturer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneManufacturer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneManufacturer.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneManufacturer.Name = "LabelDescrizioneManufacturer"
        Me.LabelDescrizioneManufacturer.Size = New System.Drawing.Size(144, 16)
        Me.LabelDescrizioneManufacturer.TabIndex = 44
        Me.LabelDescrizioneManufacturer.Text = "Produttore"
        Me.LabelDescrizioneManufacturer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelManufacturer
        '
        Me.LabelManufacturer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelManufacturer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelManufacturer.Location = New System.Drawing.Point(160, 16)
        Me.LabelManufacturer.Name = "LabelManufacturer"
        Me.LabelManufacturer.Size = New System.Drawing.Size(176, 16)
        Me.LabelManufacturer.TabIndex = 45
        Me.LabelManufacturer.Text = "LabelManufacturer"
        '
        'LabelDescrizioneManufacturerSite
        '
        Me.LabelDescrizioneManufacturerSite.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneManufacturerSite.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneManufacturerSite.Location = New System.Drawing.Point(8, 40)
        Me.LabelDescrizioneManufacturerSite.Name = "LabelDescrizioneManufacturerSite"
        Me.LabelDescrizioneManufacturerSite.Size = New System.Drawing.Size(144, 16)
        Me.LabelDescrizioneManufacturerSite.TabIndex = 46
        Me.LabelDescrizioneManufacturerSite.Text = "Sito"
        Me.LabelDescrizioneManufacturerSite.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LinkLabelManufacturerSite
        '
        Me.LinkLabelManufacturerSite.Location = New System.Drawing.Point(160, 40)
        Me.LinkLabelManufacturerSite.Name = "LinkLabelManufacturerSite"
        Me.LinkLabelManufacturerSite.Size = New System.Drawing.Size(176, 16)
        Me.LinkLabelManufacturerSite.TabIndex = 48
        Me.LinkLabelManufacturerSite.TabStop = True
        Me.LinkLabelManufacturerSite.Text = "LinkLabelManufacturerSite"
        '
        'FormInfoConnettore
        '
        Me.AcceptButton = Me.ButtonChiudi
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(349, 177)
        Me.Controls.Add(Me.LinkLabelManufacturerSite)
        Me.Controls.Add(Me.LabelDescrizioneManufacturerSite)
        Me.Controls.Add(Me.LabelManufacturer)
        Me.Controls.Add(Me.LabelDescrizioneManufacturer)
        Me.Controls.Add(Me.LabelMinimumDBVersion)
        Me.Controls.Add(Me.LabelMinimumDBConfiguration)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.LabelDescrizioneMinimumDBConfiguration)
        Me.Controls.Add(Me.LabelDescrizioneMinimumDBVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInfoConnettore"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormInfoConnettore"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneMinimumDBVersion As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMinimumDBConfiguration As System.Windows.Forms.Label
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents LabelMinimumDBConfiguration As System.Windows.Forms.Label
    Friend WithEvents LabelMinimumDBVersion As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneManufacturer As System.Windows.Forms.Label
    Friend WithEvents LabelManufacturer As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneManufacturerSite As System.Windows.Forms.Label
    Friend WithEvents LinkLabelManufacturerSite As System.Windows.Forms.LinkLabel
End Class

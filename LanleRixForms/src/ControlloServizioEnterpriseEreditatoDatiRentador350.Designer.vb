<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloServizioEnterpriseEreditatoDatiRentador350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloServizioEnterpriseEreditatoDatiRentador350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBoxDescrizioneServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneServizioEnterprise = New System.Windows.Forms.Label()
        Me.LabelDescrizioneHealthStatus = New System.Windows.Forms.Label()
        Me.LabelHealthStatus1 = New System.Windows.Forms.Label()
        Me.TextBoxHealthDescription = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneHealthDescription = New System.Windows.Forms.Label()
        Me.LabelDescrizioneHealthTrigger = New System.Windows.Forms.Label()
        Me.LabelDescrizioneHealth = New System.Windows.Forms.Label()
        Me.TrackBarHealth = New System.Windows.Forms.TrackBar()
        Me.TrackBarHealthThreshold = New System.Windows.Forms.TrackBar()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelDisponibilitàMinima = New System.Windows.Forms.Label()
        Me.LabelDisponibilitàServizio = New System.Windows.Forms.Label()
        Me.ButtonSfogliaIcona = New System.Windows.Forms.Button()
        Me.CheckBoxSwPublic = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanelRiga1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelGenerale = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.TrackBarHealth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarHealthThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanelRiga1.SuspendLayout()
        Me.TableLayoutPanelGenerale.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "InviaMail")
        '
        'TextBoxDescrizioneServizioEnterprise
        '
        Me.TextBoxDescrizioneServizioEnterprise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxDescrizioneServizioEnterprise.Location = New System.Drawing.Point(37, 38)
        Me.TextBoxDescrizioneServizioEnterprise.MaxLength = 100
        Me.TextBoxDescrizioneServizioEnterprise.Name = "TextBoxDescrizioneServizioEnterprise"
        Me.TextBoxDescrizioneServizioEnterprise.Size = New System.Drawing.Size(576, 20)
        Me.TextBoxDescrizioneServizioEnterprise.TabIndex = 51
        Me.TextBoxDescrizioneServizioEnterprise.Text = "TextBoxDescrizioneServizioEnterprise"
        '
        'LabelDescrizioneServizioEnterprise
        '
        Me.LabelDescrizioneServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneServizioEnterprise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneServizioEnterprise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneServizioEnterprise.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneServizioEnterprise.Location = New System.Drawing.Point(37, 0)
        Me.LabelDescrizioneServizioEnterprise.Name = "LabelDescrizioneServizioEnterprise"
        Me.LabelDescrizioneServizioEnterprise.Size = New System.Drawing.Size(576, 35)
        Me.LabelDescrizioneServizioEnterprise.TabIndex = 50
        Me.LabelDescrizioneServizioEnterprise.Text = "LabelDescrizioneServizioEnterprise"
        Me.LabelDescrizioneServizioEnterprise.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneHealthStatus
        '
        Me.LabelDescrizioneHealthStatus.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneHealthStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDescrizioneHealthStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneHealthStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneHealthStatus.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneHealthStatus.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneHealthStatus.Name = "LabelDescrizioneHealthStatus"
        Me.LabelDescrizioneHealthStatus.Size = New System.Drawing.Size(156, 49)
        Me.LabelDescrizioneHealthStatus.TabIndex = 84
        Me.LabelDescrizioneHealthStatus.Text = "Health status"
        Me.LabelDescrizioneHealthStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelHealthStatus1
        '
        Me.LabelHealthStatus1.BackColor = System.Drawing.Color.White
        Me.LabelHealthStatus1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.LabelHealthStatus1, 2)
        Me.LabelHealthStatus1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelHealthStatus1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelHealthStatus1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelHealthStatus1.Location = New System.Drawing.Point(165, 0)
        Me.LabelHealthStatus1.Name = "LabelHealthStatus1"
        Me.LabelHealthStatus1.Size = New System.Drawing.Size(560, 49)
        Me.LabelHealthStatus1.TabIndex = 83
        Me.LabelHealthStatus1.Text = "Il servizio è in esecuzione"
        Me.LabelHealthStatus1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxHealthDescription
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.TextBoxHealthDescription, 4)
        Me.TextBoxHealthDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxHealthDescription.Location = New System.Drawing.Point(3, 190)
        Me.TextBoxHealthDescription.Multiline = True
        Me.TextBoxHealthDescription.Name = "TextBoxHealthDescription"
        Me.TextBoxHealthDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxHealthDescription.Size = New System.Drawing.Size(805, 186)
        Me.TextBoxHealthDescription.TabIndex = 82
        Me.TextBoxHealthDescription.Text = "TextBoxHealthDescription"
        '
        'LabelDescrizioneHealthDescription
        '
        Me.LabelDescrizioneHealthDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanel2.SetColumnSpan(Me.LabelDescrizioneHealthDescription, 4)
        Me.LabelDescrizioneHealthDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneHealthDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneHealthDescription.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneHealthDescription.Location = New System.Drawing.Point(3, 171)
        Me.LabelDescrizioneHealthDescription.Name = "LabelDescrizioneHealthDescription"
        Me.LabelDescrizioneHealthDescription.Size = New System.Drawing.Size(805, 16)
        Me.LabelDescrizioneHealthDescription.TabIndex = 81
        Me.LabelDescrizioneHealthDescription.Text = "Descrizione dello stato di salute del servizio (opzionale)"
        Me.LabelDescrizioneHealthDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneHealthTrigger
        '
        Me.LabelDescrizioneHealthTrigger.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneHealthTrigger.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneHealthTrigger.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneHealthTrigger.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneHealthTrigger.Location = New System.Drawing.Point(3, 114)
        Me.LabelDescrizioneHealthTrigger.Name = "LabelDescrizioneHealthTrigger"
        Me.LabelDescrizioneHealthTrigger.Size = New System.Drawing.Size(156, 49)
        Me.LabelDescrizioneHealthTrigger.TabIndex = 79
        Me.LabelDescrizioneHealthTrigger.Text = "Disponibilità minima"
        Me.LabelDescrizioneHealthTrigger.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneHealth
        '
        Me.LabelDescrizioneHealth.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneHealth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneHealth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneHealth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneHealth.Location = New System.Drawing.Point(3, 57)
        Me.LabelDescrizioneHealth.Name = "LabelDescrizioneHealth"
        Me.LabelDescrizioneHealth.Size = New System.Drawing.Size(156, 49)
        Me.LabelDescrizioneHealth.TabIndex = 77
        Me.LabelDescrizioneHealth.Text = "Disponibilità del servizio"
        Me.LabelDescrizioneHealth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TrackBarHealth
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.TrackBarHealth, 2)
        Me.TrackBarHealth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBarHealth.LargeChange = 10
        Me.TrackBarHealth.Location = New System.Drawing.Point(165, 60)
        Me.TrackBarHealth.Maximum = 100
        Me.TrackBarHealth.Name = "TrackBarHealth"
        Me.TrackBarHealth.Size = New System.Drawing.Size(560, 43)
        Me.TrackBarHealth.SmallChange = 5
        Me.TrackBarHealth.TabIndex = 86
        Me.TrackBarHealth.TickFrequency = 5
        '
        'TrackBarHealthThreshold
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.TrackBarHealthThreshold, 2)
        Me.TrackBarHealthThreshold.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBarHealthThreshold.LargeChange = 10
        Me.TrackBarHealthThreshold.Location = New System.Drawing.Point(165, 117)
        Me.TrackBarHealthThreshold.Maximum = 100
        Me.TrackBarHealthThreshold.Name = "TrackBarHealthThreshold"
        Me.TrackBarHealthThreshold.Size = New System.Drawing.Size(560, 43)
        Me.TrackBarHealthThreshold.SmallChange = 5
        Me.TrackBarHealthThreshold.TabIndex = 87
        Me.TrackBarHealthThreshold.TickFrequency = 5
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDisponibilitàMinima, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDisponibilitàServizio, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxHealthDescription, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDescrizioneHealthStatus, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDescrizioneHealthDescription, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelHealthStatus1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TrackBarHealth, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TrackBarHealthThreshold, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDescrizioneHealthTrigger, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDescrizioneHealth, 0, 2)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 79)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 8
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(811, 343)
        Me.TableLayoutPanel2.TabIndex = 88
        '
        'LabelDisponibilitàMinima
        '
        Me.LabelDisponibilitàMinima.BackColor = System.Drawing.Color.White
        Me.LabelDisponibilitàMinima.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDisponibilitàMinima.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDisponibilitàMinima.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDisponibilitàMinima.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDisponibilitàMinima.Location = New System.Drawing.Point(731, 114)
        Me.LabelDisponibilitàMinima.Name = "LabelDisponibilitàMinima"
        Me.LabelDisponibilitàMinima.Size = New System.Drawing.Size(77, 49)
        Me.LabelDisponibilitàMinima.TabIndex = 90
        Me.LabelDisponibilitàMinima.Text = "100%"
        Me.LabelDisponibilitàMinima.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDisponibilitàServizio
        '
        Me.LabelDisponibilitàServizio.BackColor = System.Drawing.Color.White
        Me.LabelDisponibilitàServizio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDisponibilitàServizio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDisponibilitàServizio.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDisponibilitàServizio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDisponibilitàServizio.Location = New System.Drawing.Point(731, 57)
        Me.LabelDisponibilitàServizio.Name = "LabelDisponibilitàServizio"
        Me.LabelDisponibilitàServizio.Size = New System.Drawing.Size(77, 49)
        Me.LabelDisponibilitàServizio.TabIndex = 89
        Me.LabelDisponibilitàServizio.Text = "100%"
        Me.LabelDisponibilitàServizio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonSfogliaIcona
        '
        Me.ButtonSfogliaIcona.Image = CType(resources.GetObject("ButtonSfogliaIcona.Image"), System.Drawing.Image)
        Me.ButtonSfogliaIcona.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSfogliaIcona.Location = New System.Drawing.Point(3, 3)
        Me.ButtonSfogliaIcona.Name = "ButtonSfogliaIcona"
        Me.TableLayoutPanelRiga1.SetRowSpan(Me.ButtonSfogliaIcona, 2)
        Me.ButtonSfogliaIcona.Size = New System.Drawing.Size(28, 32)
        Me.ButtonSfogliaIcona.TabIndex = 89
        '
        'CheckBoxSwPublic
        '
        Me.CheckBoxSwPublic.AutoSize = True
        Me.CheckBoxSwPublic.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxSwPublic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBoxSwPublic.Location = New System.Drawing.Point(619, 3)
        Me.CheckBoxSwPublic.Name = "CheckBoxSwPublic"
        Me.TableLayoutPanelRiga1.SetRowSpan(Me.CheckBoxSwPublic, 2)
        Me.CheckBoxSwPublic.Size = New System.Drawing.Size(189, 64)
        Me.CheckBoxSwPublic.TabIndex = 90
        Me.CheckBoxSwPublic.Text = "Questo servizio è pubblico"
        Me.CheckBoxSwPublic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxSwPublic.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelRiga1
        '
        Me.TableLayoutPanelRiga1.ColumnCount = 3
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.0!))
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanelRiga1.Controls.Add(Me.LabelDescrizioneServizioEnterprise, 1, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.TextBoxDescrizioneServizioEnterprise, 1, 1)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.ButtonSfogliaIcona, 0, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.CheckBoxSwPublic, 2, 0)
        Me.TableLayoutPanelRiga1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelRiga1.Name = "TableLayoutPanelRiga1"
        Me.TableLayoutPanelRiga1.RowCount = 2
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelRiga1.Size = New System.Drawing.Size(811, 70)
        Me.TableLayoutPanelRiga1.TabIndex = 92
        '
        'TableLayoutPanelGenerale
        '
        Me.TableLayoutPanelGenerale.ColumnCount = 1
        Me.TableLayoutPanelGenerale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelRiga1, 0, 0)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanelGenerale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelGenerale.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelGenerale.Name = "TableLayoutPanelGenerale"
        Me.TableLayoutPanelGenerale.RowCount = 2
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 82.0!))
        Me.TableLayoutPanelGenerale.Size = New System.Drawing.Size(817, 425)
        Me.TableLayoutPanelGenerale.TabIndex = 93
        '
        'ControlloServizioEnterpriseEreditatoDatiRentador350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelGenerale)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ControlloServizioEnterpriseEreditatoDatiRentador350"
        Me.Size = New System.Drawing.Size(817, 425)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelGenerale, 0)
        CType(Me.TrackBarHealth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarHealthThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanelRiga1.ResumeLayout(False)
        Me.TableLayoutPanelRiga1.PerformLayout()
        Me.TableLayoutPanelGenerale.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TextBoxDescrizioneServizioEnterprise As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneServizioEnterprise As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneHealthStatus As System.Windows.Forms.Label
    Friend WithEvents LabelHealthStatus1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxHealthDescription As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneHealthDescription As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneHealthTrigger As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneHealth As System.Windows.Forms.Label
    Friend WithEvents TrackBarHealth As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarHealthThreshold As System.Windows.Forms.TrackBar
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelDisponibilitàMinima As System.Windows.Forms.Label
    Friend WithEvents LabelDisponibilitàServizio As System.Windows.Forms.Label
    Friend WithEvents ButtonSfogliaIcona As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSwPublic As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanelRiga1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelGenerale As System.Windows.Forms.TableLayoutPanel
End Class

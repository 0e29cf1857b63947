<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoRichTextBox
    Inherits LanleRix.ModuliStampa.OggettoGrafico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoRichTextBox))
        Me.ControlloRichTextBox = New System.Windows.Forms.RichTextBox
        Me.ControlloPanelScudoInvisibile = New LanleRix.ImageControls.PanelScudoInvisibile
        Me.ControlloPictureBoxNonCompatibile = New System.Windows.Forms.PictureBox
        Me.ControlloPictureBox = New System.Windows.Forms.PictureBox
        CType(Me.ControlloPictureBoxNonCompatibile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlloPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ControlloRichTextBox
        '
        Me.ControlloRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ControlloRichTextBox.Location = New System.Drawing.Point(0, 0)
        Me.ControlloRichTextBox.Name = "ControlloRichTextBox"
        Me.ControlloRichTextBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.ControlloRichTextBox.Size = New System.Drawing.Size(100, 96)
        Me.ControlloRichTextBox.TabIndex = 0
        Me.ControlloRichTextBox.Text = ""
        '
        'ControlloPanelScudoInvisibile
        '
        Me.ControlloPanelScudoInvisibile.BackColor = System.Drawing.Color.Transparent
        Me.ControlloPanelScudoInvisibile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloPanelScudoInvisibile.Location = New System.Drawing.Point(0, 0)
        Me.ControlloPanelScudoInvisibile.Name = "ControlloPanelScudoInvisibile"
        Me.ControlloPanelScudoInvisibile.Size = New System.Drawing.Size(230, 128)
        Me.ControlloPanelScudoInvisibile.TabIndex = 4
        '
        'ControlloPictureBoxNonCompatibile
        '
        Me.ControlloPictureBoxNonCompatibile.BackColor = System.Drawing.Color.White
        Me.ControlloPictureBoxNonCompatibile.Image = CType(resources.GetObject("ControlloPictureBoxNonCompatibile.Image"), System.Drawing.Image)
        Me.ControlloPictureBoxNonCompatibile.Location = New System.Drawing.Point(120, 72)
        Me.ControlloPictureBoxNonCompatibile.Name = "ControlloPictureBoxNonCompatibile"
        Me.ControlloPictureBoxNonCompatibile.Size = New System.Drawing.Size(100, 50)
        Me.ControlloPictureBoxNonCompatibile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ControlloPictureBoxNonCompatibile.TabIndex = 6
        Me.ControlloPictureBoxNonCompatibile.TabStop = False
        Me.ControlloPictureBoxNonCompatibile.Visible = False
        '
        'ControlloPictureBox
        '
        Me.ControlloPictureBox.Image = CType(resources.GetObject("ControlloPictureBox.Image"), System.Drawing.Image)
        Me.ControlloPictureBox.Location = New System.Drawing.Point(120, 8)
        Me.ControlloPictureBox.Name = "ControlloPictureBox"
        Me.ControlloPictureBox.Size = New System.Drawing.Size(100, 50)
        Me.ControlloPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ControlloPictureBox.TabIndex = 5
        Me.ControlloPictureBox.TabStop = False
        Me.ControlloPictureBox.Visible = False
        '
        'OggettoRichTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlloPanelScudoInvisibile)
        Me.Controls.Add(Me.ControlloPictureBoxNonCompatibile)
        Me.Controls.Add(Me.ControlloPictureBox)
        Me.Controls.Add(Me.ControlloRichTextBox)
        Me.Name = "OggettoRichTextBox"
        Me.Size = New System.Drawing.Size(230, 128)
        CType(Me.ControlloPictureBoxNonCompatibile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlloPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlloRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ControlloPanelScudoInvisibile As LanleRix.ImageControls.PanelScudoInvisibile
    Friend WithEvents ControlloPictureBoxNonCompatibile As System.Windows.Forms.PictureBox
    Friend WithEvents ControlloPictureBox As System.Windows.Forms.PictureBox
End Class

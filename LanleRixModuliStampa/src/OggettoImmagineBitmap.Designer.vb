Partial Class OggettoImmagineBitmap
    Inherits OggettoGrafico

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBoxNonCompatibile As System.Windows.Forms.PictureBox

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer


    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmagineBitmap))
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNonCompatibile = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNonCompatibile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox
        '
        Me.PictureBox.BackColor = System.Drawing.Color.White
        Me.PictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(150, 112)
        Me.PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox.TabIndex = 0
        Me.PictureBox.TabStop = False
        '
        'PictureBoxNonCompatibile
        '
        Me.PictureBoxNonCompatibile.BackColor = System.Drawing.Color.White
        Me.PictureBoxNonCompatibile.Image = CType(resources.GetObject("PictureBoxNonCompatibile.Image"), System.Drawing.Image)
        Me.PictureBoxNonCompatibile.Location = New System.Drawing.Point(40, 56)
        Me.PictureBoxNonCompatibile.Name = "PictureBoxNonCompatibile"
        Me.PictureBoxNonCompatibile.Size = New System.Drawing.Size(100, 50)
        Me.PictureBoxNonCompatibile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxNonCompatibile.TabIndex = 1
        Me.PictureBoxNonCompatibile.TabStop = False
        Me.PictureBoxNonCompatibile.Visible = False
        '
        'OggettoImmagineBitmap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxNonCompatibile)
        Me.Controls.Add(Me.PictureBox)
        Me.Name = "OggettoImmagineBitmap"
        Me.Size = New System.Drawing.Size(150, 112)
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNonCompatibile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

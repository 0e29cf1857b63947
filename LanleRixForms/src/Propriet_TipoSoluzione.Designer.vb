<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàTipoSoluzione
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla qui utilizzando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàTipoSoluzione))
        Me.TextBoxNoteSoluzione = New System.Windows.Forms.TextBox()
        Me.LabelNoteSoluzione = New System.Windows.Forms.Label()
        Me.PictureBoxTipoSoluzione3 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoSoluzione2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoSoluzione1 = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizioneSoluzione = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneSoluzione = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label()
        CType(Me.PictureBoxTipoSoluzione3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoSoluzione2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoSoluzione1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxNoteSoluzione
        '
        Me.TextBoxNoteSoluzione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteSoluzione.Location = New System.Drawing.Point(8, 64)
        Me.TextBoxNoteSoluzione.Multiline = True
        Me.TextBoxNoteSoluzione.Name = "TextBoxNoteSoluzione"
        Me.TextBoxNoteSoluzione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteSoluzione.Size = New System.Drawing.Size(680, 101)
        Me.TextBoxNoteSoluzione.TabIndex = 98
        Me.TextBoxNoteSoluzione.Text = "TextBoxNoteSoluzione"
        '
        'LabelNoteSoluzione
        '
        Me.LabelNoteSoluzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNoteSoluzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteSoluzione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteSoluzione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteSoluzione.Location = New System.Drawing.Point(8, 48)
        Me.LabelNoteSoluzione.Name = "LabelNoteSoluzione"
        Me.LabelNoteSoluzione.Size = New System.Drawing.Size(680, 16)
        Me.LabelNoteSoluzione.TabIndex = 101
        Me.LabelNoteSoluzione.Text = "Note descrittive della soluzione"
        Me.LabelNoteSoluzione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxTipoSoluzione3
        '
        Me.PictureBoxTipoSoluzione3.Image = CType(resources.GetObject("PictureBoxTipoSoluzione3.Image"), System.Drawing.Image)
        Me.PictureBoxTipoSoluzione3.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoSoluzione3.Name = "PictureBoxTipoSoluzione3"
        Me.PictureBoxTipoSoluzione3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoSoluzione3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoSoluzione3.TabIndex = 122
        Me.PictureBoxTipoSoluzione3.TabStop = False
        Me.PictureBoxTipoSoluzione3.Visible = False
        '
        'PictureBoxTipoSoluzione2
        '
        Me.PictureBoxTipoSoluzione2.Image = CType(resources.GetObject("PictureBoxTipoSoluzione2.Image"), System.Drawing.Image)
        Me.PictureBoxTipoSoluzione2.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoSoluzione2.Name = "PictureBoxTipoSoluzione2"
        Me.PictureBoxTipoSoluzione2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoSoluzione2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoSoluzione2.TabIndex = 121
        Me.PictureBoxTipoSoluzione2.TabStop = False
        Me.PictureBoxTipoSoluzione2.Visible = False
        '
        'PictureBoxTipoSoluzione1
        '
        Me.PictureBoxTipoSoluzione1.Image = CType(resources.GetObject("PictureBoxTipoSoluzione1.Image"), System.Drawing.Image)
        Me.PictureBoxTipoSoluzione1.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoSoluzione1.Name = "PictureBoxTipoSoluzione1"
        Me.PictureBoxTipoSoluzione1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoSoluzione1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoSoluzione1.TabIndex = 120
        Me.PictureBoxTipoSoluzione1.TabStop = False
        Me.PictureBoxTipoSoluzione1.Visible = False
        '
        'LabelDescrizioneSoluzione
        '
        Me.LabelDescrizioneSoluzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneSoluzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneSoluzione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneSoluzione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSoluzione.Location = New System.Drawing.Point(32, 6)
        Me.LabelDescrizioneSoluzione.Name = "LabelDescrizioneSoluzione"
        Me.LabelDescrizioneSoluzione.Size = New System.Drawing.Size(656, 16)
        Me.LabelDescrizioneSoluzione.TabIndex = 96
        Me.LabelDescrizioneSoluzione.Text = "Descrizione soluzione"
        Me.LabelDescrizioneSoluzione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizioneSoluzione
        '
        Me.TextBoxDescrizioneSoluzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneSoluzione.Location = New System.Drawing.Point(32, 22)
        Me.TextBoxDescrizioneSoluzione.Name = "TextBoxDescrizioneSoluzione"
        Me.TextBoxDescrizioneSoluzione.Size = New System.Drawing.Size(656, 20)
        Me.TextBoxDescrizioneSoluzione.TabIndex = 97
        Me.TextBoxDescrizioneSoluzione.Text = "TextBoxDescrizioneSoluzione"
        '
        'LabelDescrizioneUltimaModifica
        '
        Me.LabelDescrizioneUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneUltimaModifica.Location = New System.Drawing.Point(280, 176)
        Me.LabelDescrizioneUltimaModifica.Name = "LabelDescrizioneUltimaModifica"
        Me.LabelDescrizioneUltimaModifica.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneUltimaModifica.TabIndex = 105
        Me.LabelDescrizioneUltimaModifica.Text = "Ultima modifica"
        Me.LabelDescrizioneUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelOperatoreUltimaModifica
        '
        Me.LabelOperatoreUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOperatoreUltimaModifica.BackColor = System.Drawing.Color.White
        Me.LabelOperatoreUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelOperatoreUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOperatoreUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreUltimaModifica.Location = New System.Drawing.Point(456, 200)
        Me.LabelOperatoreUltimaModifica.Name = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.Size = New System.Drawing.Size(230, 16)
        Me.LabelOperatoreUltimaModifica.TabIndex = 106
        Me.LabelOperatoreUltimaModifica.Text = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDataUltimaModifica
        '
        Me.LabelDataUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDataUltimaModifica.BackColor = System.Drawing.Color.White
        Me.LabelDataUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataUltimaModifica.Location = New System.Drawing.Point(456, 176)
        Me.LabelDataUltimaModifica.Name = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.Size = New System.Drawing.Size(230, 16)
        Me.LabelDataUltimaModifica.TabIndex = 107
        Me.LabelDataUltimaModifica.Text = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProprietàTipoSoluzione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDataUltimaModifica)
        Me.Controls.Add(Me.LabelDescrizioneUltimaModifica)
        Me.Controls.Add(Me.LabelOperatoreUltimaModifica)
        Me.Controls.Add(Me.PictureBoxTipoSoluzione3)
        Me.Controls.Add(Me.PictureBoxTipoSoluzione1)
        Me.Controls.Add(Me.LabelDescrizioneSoluzione)
        Me.Controls.Add(Me.TextBoxDescrizioneSoluzione)
        Me.Controls.Add(Me.TextBoxNoteSoluzione)
        Me.Controls.Add(Me.LabelNoteSoluzione)
        Me.Controls.Add(Me.PictureBoxTipoSoluzione2)
        Me.Name = "ProprietàTipoSoluzione"
        Me.Size = New System.Drawing.Size(695, 225)
        CType(Me.PictureBoxTipoSoluzione3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoSoluzione2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoSoluzione1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelNoteSoluzione As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteSoluzione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneSoluzione As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneSoluzione As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxTipoSoluzione1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTipoSoluzione3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTipoSoluzione2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelDescrizioneUltimaModifica As Label
    Friend WithEvents LabelOperatoreUltimaModifica As Label
    Friend WithEvents LabelDataUltimaModifica As Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàTipoPianoOperativo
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàTipoPianoOperativo))
        Me.TextBoxNoteTipoPianoOperativo = New System.Windows.Forms.TextBox()
        Me.LabelNoteTipoPianoOperativo = New System.Windows.Forms.Label()
        Me.PictureBoxTipoPianoOperativo3 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoPianoOperativo2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoPianoOperativo1 = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizioneTipoPianoOperativo = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneTipoPianoOperativo = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label()
        Me.CheckBoxConsentiAperturaAllUsers = New System.Windows.Forms.CheckBox()
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato = New System.Windows.Forms.PictureBox()
        Me.CheckBoxDisattivato = New System.Windows.Forms.CheckBox()
        Me.PictureBoxDisattivatoNonEreditato = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxTipoPianoOperativo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoPianoOperativo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoPianoOperativo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxConsentiAperturaAllUsersNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDisattivatoNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxNoteTipoPianoOperativo
        '
        Me.TextBoxNoteTipoPianoOperativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoPianoOperativo.Location = New System.Drawing.Point(32, 88)
        Me.TextBoxNoteTipoPianoOperativo.Multiline = True
        Me.TextBoxNoteTipoPianoOperativo.Name = "TextBoxNoteTipoPianoOperativo"
        Me.TextBoxNoteTipoPianoOperativo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoPianoOperativo.Size = New System.Drawing.Size(656, 77)
        Me.TextBoxNoteTipoPianoOperativo.TabIndex = 98
        Me.TextBoxNoteTipoPianoOperativo.Text = "TextBoxNoteTipoPianoOperativo"
        '
        'LabelNoteTipoPianoOperativo
        '
        Me.LabelNoteTipoPianoOperativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNoteTipoPianoOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteTipoPianoOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteTipoPianoOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteTipoPianoOperativo.Location = New System.Drawing.Point(32, 72)
        Me.LabelNoteTipoPianoOperativo.Name = "LabelNoteTipoPianoOperativo"
        Me.LabelNoteTipoPianoOperativo.Size = New System.Drawing.Size(656, 16)
        Me.LabelNoteTipoPianoOperativo.TabIndex = 101
        Me.LabelNoteTipoPianoOperativo.Text = "Note descrittive del tipo di Piano Operativo"
        Me.LabelNoteTipoPianoOperativo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxTipoPianoOperativo3
        '
        Me.PictureBoxTipoPianoOperativo3.Image = CType(resources.GetObject("PictureBoxTipoPianoOperativo3.Image"), System.Drawing.Image)
        Me.PictureBoxTipoPianoOperativo3.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoPianoOperativo3.Name = "PictureBoxTipoPianoOperativo3"
        Me.PictureBoxTipoPianoOperativo3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoPianoOperativo3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoPianoOperativo3.TabIndex = 122
        Me.PictureBoxTipoPianoOperativo3.TabStop = False
        Me.PictureBoxTipoPianoOperativo3.Visible = False
        '
        'PictureBoxTipoPianoOperativo2
        '
        Me.PictureBoxTipoPianoOperativo2.Image = CType(resources.GetObject("PictureBoxTipoPianoOperativo2.Image"), System.Drawing.Image)
        Me.PictureBoxTipoPianoOperativo2.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoPianoOperativo2.Name = "PictureBoxTipoPianoOperativo2"
        Me.PictureBoxTipoPianoOperativo2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoPianoOperativo2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoPianoOperativo2.TabIndex = 121
        Me.PictureBoxTipoPianoOperativo2.TabStop = False
        Me.PictureBoxTipoPianoOperativo2.Visible = False
        '
        'PictureBoxTipoPianoOperativo1
        '
        Me.PictureBoxTipoPianoOperativo1.Image = CType(resources.GetObject("PictureBoxTipoPianoOperativo1.Image"), System.Drawing.Image)
        Me.PictureBoxTipoPianoOperativo1.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoPianoOperativo1.Name = "PictureBoxTipoPianoOperativo1"
        Me.PictureBoxTipoPianoOperativo1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoPianoOperativo1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoPianoOperativo1.TabIndex = 120
        Me.PictureBoxTipoPianoOperativo1.TabStop = False
        Me.PictureBoxTipoPianoOperativo1.Visible = False
        '
        'LabelDescrizioneTipoPianoOperativo
        '
        Me.LabelDescrizioneTipoPianoOperativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoPianoOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoPianoOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoPianoOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoPianoOperativo.Location = New System.Drawing.Point(32, 8)
        Me.LabelDescrizioneTipoPianoOperativo.Name = "LabelDescrizioneTipoPianoOperativo"
        Me.LabelDescrizioneTipoPianoOperativo.Size = New System.Drawing.Size(656, 16)
        Me.LabelDescrizioneTipoPianoOperativo.TabIndex = 96
        Me.LabelDescrizioneTipoPianoOperativo.Text = "Descrizione del tipo di Piano Operativo"
        Me.LabelDescrizioneTipoPianoOperativo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizioneTipoPianoOperativo
        '
        Me.TextBoxDescrizioneTipoPianoOperativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneTipoPianoOperativo.Location = New System.Drawing.Point(32, 24)
        Me.TextBoxDescrizioneTipoPianoOperativo.Name = "TextBoxDescrizioneTipoPianoOperativo"
        Me.TextBoxDescrizioneTipoPianoOperativo.Size = New System.Drawing.Size(656, 20)
        Me.TextBoxDescrizioneTipoPianoOperativo.TabIndex = 97
        Me.TextBoxDescrizioneTipoPianoOperativo.Text = "TextBoxDescrizioneTipoPianoOperativo"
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
        Me.LabelOperatoreUltimaModifica.Size = New System.Drawing.Size(232, 16)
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
        Me.LabelDataUltimaModifica.Size = New System.Drawing.Size(232, 16)
        Me.LabelDataUltimaModifica.TabIndex = 107
        Me.LabelDataUltimaModifica.Text = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxConsentiAperturaAllUsers
        '
        Me.CheckBoxConsentiAperturaAllUsers.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxConsentiAperturaAllUsers.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiAperturaAllUsers.Location = New System.Drawing.Point(160, 48)
        Me.CheckBoxConsentiAperturaAllUsers.Name = "CheckBoxConsentiAperturaAllUsers"
        Me.CheckBoxConsentiAperturaAllUsers.Size = New System.Drawing.Size(224, 16)
        Me.CheckBoxConsentiAperturaAllUsers.TabIndex = 123
        Me.CheckBoxConsentiAperturaAllUsers.Text = "Consenti l'utilizzo a tutti gli utenti"
        Me.CheckBoxConsentiAperturaAllUsers.UseVisualStyleBackColor = False
        '
        'PictureBoxConsentiAperturaAllUsersNonEreditato
        '
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.Image = CType(resources.GetObject("PictureBoxConsentiAperturaAllUsersNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.Location = New System.Drawing.Point(144, 48)
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.Name = "PictureBoxConsentiAperturaAllUsersNonEreditato"
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.TabIndex = 124
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.TabStop = False
        Me.PictureBoxConsentiAperturaAllUsersNonEreditato.Visible = False
        '
        'CheckBoxDisattivato
        '
        Me.CheckBoxDisattivato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxDisattivato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxDisattivato.Location = New System.Drawing.Point(32, 48)
        Me.CheckBoxDisattivato.Name = "CheckBoxDisattivato"
        Me.CheckBoxDisattivato.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxDisattivato.TabIndex = 125
        Me.CheckBoxDisattivato.Text = "Disattivato"
        Me.CheckBoxDisattivato.UseVisualStyleBackColor = False
        '
        'PictureBoxDisattivatoNonEreditato
        '
        Me.PictureBoxDisattivatoNonEreditato.Image = CType(resources.GetObject("PictureBoxDisattivatoNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxDisattivatoNonEreditato.Location = New System.Drawing.Point(16, 48)
        Me.PictureBoxDisattivatoNonEreditato.Name = "PictureBoxDisattivatoNonEreditato"
        Me.PictureBoxDisattivatoNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxDisattivatoNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxDisattivatoNonEreditato.TabIndex = 126
        Me.PictureBoxDisattivatoNonEreditato.TabStop = False
        Me.PictureBoxDisattivatoNonEreditato.Visible = False
        '
        'ProprietàTipoPianoOperativo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckBoxDisattivato)
        Me.Controls.Add(Me.PictureBoxDisattivatoNonEreditato)
        Me.Controls.Add(Me.CheckBoxConsentiAperturaAllUsers)
        Me.Controls.Add(Me.PictureBoxConsentiAperturaAllUsersNonEreditato)
        Me.Controls.Add(Me.LabelDataUltimaModifica)
        Me.Controls.Add(Me.LabelDescrizioneUltimaModifica)
        Me.Controls.Add(Me.LabelOperatoreUltimaModifica)
        Me.Controls.Add(Me.PictureBoxTipoPianoOperativo3)
        Me.Controls.Add(Me.PictureBoxTipoPianoOperativo1)
        Me.Controls.Add(Me.LabelDescrizioneTipoPianoOperativo)
        Me.Controls.Add(Me.TextBoxDescrizioneTipoPianoOperativo)
        Me.Controls.Add(Me.TextBoxNoteTipoPianoOperativo)
        Me.Controls.Add(Me.LabelNoteTipoPianoOperativo)
        Me.Controls.Add(Me.PictureBoxTipoPianoOperativo2)
        Me.Name = "ProprietàTipoPianoOperativo"
        Me.Size = New System.Drawing.Size(695, 225)
        CType(Me.PictureBoxTipoPianoOperativo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoPianoOperativo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoPianoOperativo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxConsentiAperturaAllUsersNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDisattivatoNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelNoteTipoPianoOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteTipoPianoOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTipoPianoOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneTipoPianoOperativo As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxTipoPianoOperativo1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTipoPianoOperativo3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTipoPianoOperativo2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelDescrizioneUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents CheckBoxConsentiAperturaAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxConsentiAperturaAllUsersNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxDisattivato As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxDisattivatoNonEreditato As System.Windows.Forms.PictureBox

End Class

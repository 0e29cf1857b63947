<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoTipoSoluzione350
    Inherits _ControlloChiamataGenerico
    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizionePercentualeCompletamento = New System.Windows.Forms.Label()
        Me.LabelLoginOperatoreChiusura = New System.Windows.Forms.Label()
        Me.LabelDataChiusura = New System.Windows.Forms.Label()
        Me.ButtonChiudiChiamata = New System.Windows.Forms.Button()
        Me.Riapri = New System.Windows.Forms.Button()
        Me.LabelDescrizioneDataChiusura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoSoluzione = New System.Windows.Forms.Label()
        Me.TextBoxNoteSoluzione = New System.Windows.Forms.TextBox()
        Me.TrackBarPercentualeCompletamento = New System.Windows.Forms.TrackBar()
        Me.LabelPercentualeCompletamento = New System.Windows.Forms.Label()
        Me.ControlloSelezioneTipoSoluzione = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light()
        CType(Me.TrackBarPercentualeCompletamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelDescrizionePercentualeCompletamento
        '
        Me.LabelDescrizionePercentualeCompletamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePercentualeCompletamento.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizionePercentualeCompletamento.Name = "LabelDescrizionePercentualeCompletamento"
        Me.LabelDescrizionePercentualeCompletamento.Size = New System.Drawing.Size(136, 32)
        Me.LabelDescrizionePercentualeCompletamento.TabIndex = 157
        Me.LabelDescrizionePercentualeCompletamento.Text = "Percentuale completamento"
        Me.LabelDescrizionePercentualeCompletamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelLoginOperatoreChiusura
        '
        Me.LabelLoginOperatoreChiusura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLoginOperatoreChiusura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoginOperatoreChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLoginOperatoreChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLoginOperatoreChiusura.Location = New System.Drawing.Point(376, 312)
        Me.LabelLoginOperatoreChiusura.Name = "LabelLoginOperatoreChiusura"
        Me.LabelLoginOperatoreChiusura.Size = New System.Drawing.Size(176, 16)
        Me.LabelLoginOperatoreChiusura.TabIndex = 160
        Me.LabelLoginOperatoreChiusura.Text = "LabelLoginOperatoreChiusura"
        '
        'LabelDataChiusura
        '
        Me.LabelDataChiusura.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDataChiusura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataChiusura.Location = New System.Drawing.Point(152, 312)
        Me.LabelDataChiusura.Name = "LabelDataChiusura"
        Me.LabelDataChiusura.Size = New System.Drawing.Size(216, 16)
        Me.LabelDataChiusura.TabIndex = 159
        Me.LabelDataChiusura.Text = "LabelDataChiusura"
        '
        'ButtonChiudiChiamata
        '
        Me.ButtonChiudiChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudiChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonChiudiChiamata.Location = New System.Drawing.Point(560, 304)
        Me.ButtonChiudiChiamata.Name = "ButtonChiudiChiamata"
        Me.ButtonChiudiChiamata.Size = New System.Drawing.Size(80, 40)
        Me.ButtonChiudiChiamata.TabIndex = 162
        Me.ButtonChiudiChiamata.Text = "Chiudi"
        '
        'Riapri
        '
        Me.Riapri.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Riapri.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Riapri.Location = New System.Drawing.Point(648, 304)
        Me.Riapri.Name = "Riapri"
        Me.Riapri.Size = New System.Drawing.Size(80, 40)
        Me.Riapri.TabIndex = 164
        Me.Riapri.Text = "Riapri"
        '
        'LabelDescrizioneDataChiusura
        '
        Me.LabelDescrizioneDataChiusura.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneDataChiusura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataChiusura.Location = New System.Drawing.Point(8, 312)
        Me.LabelDescrizioneDataChiusura.Name = "LabelDescrizioneDataChiusura"
        Me.LabelDescrizioneDataChiusura.Size = New System.Drawing.Size(134, 16)
        Me.LabelDescrizioneDataChiusura.TabIndex = 161
        Me.LabelDescrizioneDataChiusura.Text = "Data chiusura"
        Me.LabelDescrizioneDataChiusura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneTipoSoluzione
        '
        Me.LabelDescrizioneTipoSoluzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneTipoSoluzione.Name = "LabelDescrizioneTipoSoluzione"
        Me.LabelDescrizioneTipoSoluzione.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneTipoSoluzione.TabIndex = 158
        Me.LabelDescrizioneTipoSoluzione.Text = "Tipo soluzione"
        Me.LabelDescrizioneTipoSoluzione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxNoteSoluzione
        '
        Me.TextBoxNoteSoluzione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteSoluzione.Location = New System.Drawing.Point(152, 160)
        Me.TextBoxNoteSoluzione.Multiline = True
        Me.TextBoxNoteSoluzione.Name = "TextBoxNoteSoluzione"
        Me.TextBoxNoteSoluzione.ReadOnly = True
        Me.TextBoxNoteSoluzione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteSoluzione.Size = New System.Drawing.Size(400, 136)
        Me.TextBoxNoteSoluzione.TabIndex = 167
        Me.TextBoxNoteSoluzione.Text = "TextBoxNoteSoluzione"
        '
        'TrackBarPercentualeCompletamento
        '
        Me.TrackBarPercentualeCompletamento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBarPercentualeCompletamento.Location = New System.Drawing.Point(152, 8)
        Me.TrackBarPercentualeCompletamento.Maximum = 100
        Me.TrackBarPercentualeCompletamento.Name = "TrackBarPercentualeCompletamento"
        Me.TrackBarPercentualeCompletamento.Size = New System.Drawing.Size(400, 45)
        Me.TrackBarPercentualeCompletamento.SmallChange = 10
        Me.TrackBarPercentualeCompletamento.TabIndex = 168
        Me.TrackBarPercentualeCompletamento.TickFrequency = 5
        '
        'LabelPercentualeCompletamento
        '
        Me.LabelPercentualeCompletamento.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelPercentualeCompletamento.BackColor = System.Drawing.Color.White
        Me.LabelPercentualeCompletamento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPercentualeCompletamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPercentualeCompletamento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPercentualeCompletamento.Location = New System.Drawing.Point(560, 8)
        Me.LabelPercentualeCompletamento.Name = "LabelPercentualeCompletamento"
        Me.LabelPercentualeCompletamento.Size = New System.Drawing.Size(64, 40)
        Me.LabelPercentualeCompletamento.TabIndex = 169
        Me.LabelPercentualeCompletamento.Text = "100%"
        Me.LabelPercentualeCompletamento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlloSelezioneTipoSoluzione
        '
        Me.ControlloSelezioneTipoSoluzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneTipoSoluzione.Location = New System.Drawing.Point(152, 64)
        Me.ControlloSelezioneTipoSoluzione.Name = "ControlloSelezioneTipoSoluzione"
        Me.ControlloSelezioneTipoSoluzione.Size = New System.Drawing.Size(400, 88)
        Me.ControlloSelezioneTipoSoluzione.TabIndex = 170
        Me.ControlloSelezioneTipoSoluzione.TipoConfigurazione = TipoConfigurazioneControllo.ENABLED
        '
        'ControlloChiamataEreditatoTipoSoluzione350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ControlloSelezioneTipoSoluzione)
        Me.Controls.Add(Me.LabelPercentualeCompletamento)
        Me.Controls.Add(Me.TrackBarPercentualeCompletamento)
        Me.Controls.Add(Me.LabelLoginOperatoreChiusura)
        Me.Controls.Add(Me.LabelDataChiusura)
        Me.Controls.Add(Me.ButtonChiudiChiamata)
        Me.Controls.Add(Me.Riapri)
        Me.Controls.Add(Me.LabelDescrizioneDataChiusura)
        Me.Controls.Add(Me.LabelDescrizioneTipoSoluzione)
        Me.Controls.Add(Me.LabelDescrizionePercentualeCompletamento)
        Me.Controls.Add(Me.TextBoxNoteSoluzione)
        Me.Name = "ControlloChiamataEreditatoTipoSoluzione350"
        Me.Size = New System.Drawing.Size(735, 351)
        Me.Controls.SetChildIndex(Me.TextBoxNoteSoluzione, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizionePercentualeCompletamento, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTipoSoluzione, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneDataChiusura, 0)
        Me.Controls.SetChildIndex(Me.Riapri, 0)
        Me.Controls.SetChildIndex(Me.ButtonChiudiChiamata, 0)
        Me.Controls.SetChildIndex(Me.LabelDataChiusura, 0)
        Me.Controls.SetChildIndex(Me.LabelLoginOperatoreChiusura, 0)
        Me.Controls.SetChildIndex(Me.TrackBarPercentualeCompletamento, 0)
        Me.Controls.SetChildIndex(Me.LabelPercentualeCompletamento, 0)
        Me.Controls.SetChildIndex(Me.ControlloSelezioneTipoSoluzione, 0)
        CType(Me.TrackBarPercentualeCompletamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDescrizionePercentualeCompletamento As Label
    Friend WithEvents LabelLoginOperatoreChiusura As Label
    Friend WithEvents LabelDataChiusura As Label
    Friend WithEvents ButtonChiudiChiamata As Button
    Friend WithEvents Riapri As Button
    Friend WithEvents LabelDescrizioneDataChiusura As Label
    Friend WithEvents LabelDescrizioneTipoSoluzione As Label
    Friend WithEvents TextBoxNoteSoluzione As TextBox
    Friend WithEvents TrackBarPercentualeCompletamento As TrackBar
    Friend WithEvents LabelPercentualeCompletamento As Label
    Friend WithEvents ControlloSelezioneTipoSoluzione As ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light
End Class

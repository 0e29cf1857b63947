<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàTipoHardwareModello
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàTipoHardwareModello))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxDescrizioneModello = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneModello = New System.Windows.Forms.Label()
        Me.LabelTipoHardwareProduttore = New System.Windows.Forms.Label()
        Me.PictureBoxIcona = New System.Windows.Forms.PictureBox()
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox()
        Me.LabelPartNumber = New System.Windows.Forms.Label()
        Me.TextBoxNoteModello = New System.Windows.Forms.TextBox()
        Me.LabelNoteModello = New System.Windows.Forms.Label()
        Me.LabelRiquadro = New System.Windows.Forms.Label()
        CType(Me.PictureBoxIcona, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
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
        'TextBoxDescrizioneModello
        '
        resources.ApplyResources(Me.TextBoxDescrizioneModello, "TextBoxDescrizioneModello")
        Me.TextBoxDescrizioneModello.Name = "TextBoxDescrizioneModello"
        '
        'LabelDescrizioneModello
        '
        Me.LabelDescrizioneModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneModello, "LabelDescrizioneModello")
        Me.LabelDescrizioneModello.Name = "LabelDescrizioneModello"
        '
        'LabelTipoHardwareProduttore
        '
        Me.LabelTipoHardwareProduttore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoHardwareProduttore, "LabelTipoHardwareProduttore")
        Me.LabelTipoHardwareProduttore.Name = "LabelTipoHardwareProduttore"
        '
        'PictureBoxIcona
        '
        resources.ApplyResources(Me.PictureBoxIcona, "PictureBoxIcona")
        Me.PictureBoxIcona.Name = "PictureBoxIcona"
        Me.PictureBoxIcona.TabStop = False
        '
        'TextBoxPartNumber
        '
        resources.ApplyResources(Me.TextBoxPartNumber, "TextBoxPartNumber")
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        '
        'LabelPartNumber
        '
        Me.LabelPartNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPartNumber, "LabelPartNumber")
        Me.LabelPartNumber.Name = "LabelPartNumber"
        '
        'TextBoxNoteModello
        '
        resources.ApplyResources(Me.TextBoxNoteModello, "TextBoxNoteModello")
        Me.TextBoxNoteModello.Name = "TextBoxNoteModello"
        '
        'LabelNoteModello
        '
        Me.LabelNoteModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteModello, "LabelNoteModello")
        Me.LabelNoteModello.Name = "LabelNoteModello"
        '
        'LabelRiquadro
        '
        Me.LabelRiquadro.BackColor = System.Drawing.SystemColors.Window
        Me.LabelRiquadro.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelRiquadro, "LabelRiquadro")
        Me.LabelRiquadro.Name = "LabelRiquadro"
        '
        'FormProprietàTipoHardwareModello
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.TextBoxNoteModello)
        Me.Controls.Add(Me.LabelNoteModello)
        Me.Controls.Add(Me.TextBoxPartNumber)
        Me.Controls.Add(Me.LabelPartNumber)
        Me.Controls.Add(Me.PictureBoxIcona)
        Me.Controls.Add(Me.LabelTipoHardwareProduttore)
        Me.Controls.Add(Me.TextBoxDescrizioneModello)
        Me.Controls.Add(Me.LabelDescrizioneModello)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelRiquadro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàTipoHardwareModello"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxIcona, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxDescrizioneModello As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneModello As System.Windows.Forms.Label
    Friend WithEvents LabelTipoHardwareProduttore As System.Windows.Forms.Label
    Friend WithEvents PictureBoxIcona As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelPartNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteModello As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteModello As System.Windows.Forms.Label
    Friend WithEvents LabelRiquadro As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssociaAccessori
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAssociaAccessori))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox()
        Me.LabelPartNumber = New System.Windows.Forms.Label()
        Me.TextBoxNoteModello = New System.Windows.Forms.TextBox()
        Me.LabelNoteModello = New System.Windows.Forms.Label()
        Me.ImageComboModelliHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboProduttoriHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipiHardware = New System.Windows.Forms.Label()
        Me.ButtonDigitaPartNumber = New System.Windows.Forms.Button()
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
        'TextBoxPartNumber
        '
        resources.ApplyResources(Me.TextBoxPartNumber, "TextBoxPartNumber")
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        Me.TextBoxPartNumber.ReadOnly = True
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
        Me.TextBoxNoteModello.ReadOnly = True
        '
        'LabelNoteModello
        '
        Me.LabelNoteModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteModello, "LabelNoteModello")
        Me.LabelNoteModello.Name = "LabelNoteModello"
        '
        'ImageComboModelliHardware
        '
        resources.ApplyResources(Me.ImageComboModelliHardware, "ImageComboModelliHardware")
        Me.ImageComboModelliHardware.Name = "ImageComboModelliHardware"
        Me.ImageComboModelliHardware.SelectedIndex = -1
        '
        'ImageComboProduttoriHardware
        '
        resources.ApplyResources(Me.ImageComboProduttoriHardware, "ImageComboProduttoriHardware")
        Me.ImageComboProduttoriHardware.Name = "ImageComboProduttoriHardware"
        Me.ImageComboProduttoriHardware.SelectedIndex = -1
        '
        'ImageComboTipiHardware
        '
        resources.ApplyResources(Me.ImageComboTipiHardware, "ImageComboTipiHardware")
        Me.ImageComboTipiHardware.Name = "ImageComboTipiHardware"
        Me.ImageComboTipiHardware.SelectedIndex = -1
        '
        'LabelTipiHardware
        '
        Me.LabelTipiHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiHardware, "LabelTipiHardware")
        Me.LabelTipiHardware.Name = "LabelTipiHardware"
        '
        'ButtonDigitaPartNumber
        '
        resources.ApplyResources(Me.ButtonDigitaPartNumber, "ButtonDigitaPartNumber")
        Me.ButtonDigitaPartNumber.Name = "ButtonDigitaPartNumber"
        '
        'FormAssociaAccessori
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonDigitaPartNumber)
        Me.Controls.Add(Me.TextBoxPartNumber)
        Me.Controls.Add(Me.LabelPartNumber)
        Me.Controls.Add(Me.TextBoxNoteModello)
        Me.Controls.Add(Me.LabelNoteModello)
        Me.Controls.Add(Me.ImageComboModelliHardware)
        Me.Controls.Add(Me.ImageComboProduttoriHardware)
        Me.Controls.Add(Me.ImageComboTipiHardware)
        Me.Controls.Add(Me.LabelTipiHardware)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssociaAccessori"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelPartNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteModello As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteModello As System.Windows.Forms.Label
    Friend WithEvents ImageComboModelliHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboProduttoriHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipiHardware As System.Windows.Forms.Label
    Friend WithEvents ButtonDigitaPartNumber As System.Windows.Forms.Button
End Class

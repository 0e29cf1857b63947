<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàTipoCoperturaPeriodo250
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàTipoCoperturaPeriodo250))
        Me.LabelOraFine = New System.Windows.Forms.Label
        Me.LabelOraInizio = New System.Windows.Forms.Label
        Me.ComboBoxMinutiFine = New System.Windows.Forms.ComboBox
        Me.ComboBoxOraFine = New System.Windows.Forms.ComboBox
        Me.ComboBoxMinutiInizio = New System.Windows.Forms.ComboBox
        Me.ComboBoxOraInizio = New System.Windows.Forms.ComboBox
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelOraFine
        '
        Me.LabelOraFine.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOraFine, "LabelOraFine")
        Me.LabelOraFine.Name = "LabelOraFine"
        '
        'LabelOraInizio
        '
        Me.LabelOraInizio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOraInizio, "LabelOraInizio")
        Me.LabelOraInizio.Name = "LabelOraInizio"
        '
        'ComboBoxMinutiFine
        '
        Me.ComboBoxMinutiFine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxMinutiFine, "ComboBoxMinutiFine")
        Me.ComboBoxMinutiFine.Name = "ComboBoxMinutiFine"
        '
        'ComboBoxOraFine
        '
        Me.ComboBoxOraFine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxOraFine, "ComboBoxOraFine")
        Me.ComboBoxOraFine.Name = "ComboBoxOraFine"
        '
        'ComboBoxMinutiInizio
        '
        Me.ComboBoxMinutiInizio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxMinutiInizio, "ComboBoxMinutiInizio")
        Me.ComboBoxMinutiInizio.Name = "ComboBoxMinutiInizio"
        '
        'ComboBoxOraInizio
        '
        Me.ComboBoxOraInizio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxOraInizio, "ComboBoxOraInizio")
        Me.ComboBoxOraInizio.Name = "ComboBoxOraInizio"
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
        'FormProprietàTipoCoperturaPeriodo
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelOraFine)
        Me.Controls.Add(Me.LabelOraInizio)
        Me.Controls.Add(Me.ComboBoxMinutiFine)
        Me.Controls.Add(Me.ComboBoxOraFine)
        Me.Controls.Add(Me.ComboBoxMinutiInizio)
        Me.Controls.Add(Me.ComboBoxOraInizio)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàTipoCoperturaPeriodo"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelOraFine As System.Windows.Forms.Label
    Friend WithEvents LabelOraInizio As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMinutiFine As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxOraFine As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxMinutiInizio As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxOraInizio As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
End Class

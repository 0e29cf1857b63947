<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VersionEditor
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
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
    Me.NumericUpDownMajorVersion = New System.Windows.Forms.NumericUpDown
    Me.NumericUpDownMinorVersion = New System.Windows.Forms.NumericUpDown
    Me.NumericUpDownBuildVersion = New System.Windows.Forms.NumericUpDown
    CType(Me.NumericUpDownMajorVersion, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.NumericUpDownMinorVersion, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.NumericUpDownBuildVersion, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'NumericUpDownMajorVersion
    '
    Me.NumericUpDownMajorVersion.Location = New System.Drawing.Point(0, 0)
    Me.NumericUpDownMajorVersion.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.NumericUpDownMajorVersion.Name = "NumericUpDownMajorVersion"
    Me.NumericUpDownMajorVersion.Size = New System.Drawing.Size(56, 20)
    Me.NumericUpDownMajorVersion.TabIndex = 0
    '
    'NumericUpDownMinorVersion
    '
    Me.NumericUpDownMinorVersion.Location = New System.Drawing.Point(64, 0)
    Me.NumericUpDownMinorVersion.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.NumericUpDownMinorVersion.Name = "NumericUpDownMinorVersion"
    Me.NumericUpDownMinorVersion.Size = New System.Drawing.Size(56, 20)
    Me.NumericUpDownMinorVersion.TabIndex = 1
    '
    'NumericUpDownBuildVersion
    '
    Me.NumericUpDownBuildVersion.Location = New System.Drawing.Point(128, 0)
    Me.NumericUpDownBuildVersion.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.NumericUpDownBuildVersion.Name = "NumericUpDownBuildVersion"
    Me.NumericUpDownBuildVersion.Size = New System.Drawing.Size(56, 20)
    Me.NumericUpDownBuildVersion.TabIndex = 2
    '
    'VersionEditor
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.NumericUpDownBuildVersion)
    Me.Controls.Add(Me.NumericUpDownMinorVersion)
    Me.Controls.Add(Me.NumericUpDownMajorVersion)
    Me.Name = "VersionEditor"
    Me.Size = New System.Drawing.Size(187, 20)
    CType(Me.NumericUpDownMajorVersion, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.NumericUpDownMinorVersion, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.NumericUpDownBuildVersion, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents NumericUpDownMajorVersion As System.Windows.Forms.NumericUpDown
  Friend WithEvents NumericUpDownMinorVersion As System.Windows.Forms.NumericUpDown
  Friend WithEvents NumericUpDownBuildVersion As System.Windows.Forms.NumericUpDown

End Class

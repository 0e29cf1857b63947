<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OggettoTextBoxPostazioneDescrizioneCentroCosto
    Inherits OggettoTextBox

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OggettoTextBoxHardwareDescrizioneCentroCosto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxHardwareDescrizioneCentroCosto"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OggettoTextBoxPostazioneDescrizioneCentroSubCosto
    Inherits OggettoTextBox

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OggettoTextBoxHardwareDescrizioneCentroSubCosto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxHardwareDescrizioneCentroSubCosto"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OggettoTextBoxPostazioneDescrizioneCentroSubSubCosto
    Inherits OggettoTextBox

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OggettoTextBoxHardwareDescrizioneCentroSubSubCosto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxHardwareDescrizioneCentroSubSubCosto"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

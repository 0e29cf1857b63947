Partial Class OggettoTextBoxServizioEnterpriseProprietarioDescrizioneCentroSubCosto

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' OggettoTextBoxHardwareDescrizioneCentroSubCosto
        ' 
        AutoScaleMode = AutoScaleMode.Font
        Name = "OggettoTextBoxHardwareDescrizioneCentroSubCosto"
        Size = New Size(100, 150)
        ResumeLayout(False)
    End Sub

End Class

Partial Class OggettoTextBoxOggettoHardwareDescrizioneFlag1Hardware
    Inherits OggettoTextBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

#Region " Codice generato da Progettazione componenti "

    'Il componente è richiesto da Progettazione componenti.
    'Può essere modificato cliccando due volte su di esso
    'nell'editor di layout. Eventuali modifiche manuali apportate
    'a questo metodo potrebbero impedire all'editor di modificarlo.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OggettoTextBoxDescrizioneFlag1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxDescrizioneFlag1"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

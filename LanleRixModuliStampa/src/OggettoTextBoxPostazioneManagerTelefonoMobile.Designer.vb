<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoTextBoxPostazioneManagerTelefonoMobile

#Region " Codice generato da Progettazione componenti "

    'Il metodo di sostituzione Dispose esegue la pulitura dell'elenco dei componenti.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Richiesto da Progettazione componenti.
    Private components As System.ComponentModel.IContainer

    ' NOTA: la procedura che segue è richiesta da Progettazione componenti.
    ' E' possibile modificarla utilizzando Progettazione componenti. 
    ' Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OggettoTextBoxDescrizionePostazione
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxDescrizionePostazione"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

''' <summary>
''' Panel meant to be see-through: it adds an extended window style and skips background painting
''' when its back color is Transparent.
''' </summary>
Public Class PanelScudoInvisibile

    Private Sub PanelScudoInvisibile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Public Sub paint()

    End Sub

    'Imposta lo stile estensible richiesto per il transparent
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim CP As CreateParams = MyBase.CreateParams
            CP.ExStyle = CP.ExStyle Or &H20
            Return CP
        End Get
    End Property
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Skipping the base call leaves whatever lies beneath visible instead of filling the area.
        If Me.BackColor <> Color.Transparent Then
            MyBase.OnPaintBackground(e)
        End If
    End Sub

End Class

Namespace LanleRixCon.MetodiRemoti
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IconaConnettore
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IconaConnettore))
    Me.PictureBoxIconaConnettore = New System.Windows.Forms.PictureBox()
    CType(Me.PictureBoxIconaConnettore, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PictureBoxIconaConnettore
    '
    Me.PictureBoxIconaConnettore.Image = CType(resources.GetObject("PictureBoxIconaConnettore.Image"), System.Drawing.Image)
    Me.PictureBoxIconaConnettore.Location = New System.Drawing.Point(8, 8)
    Me.PictureBoxIconaConnettore.Name = "PictureBoxIconaConnettore"
    Me.PictureBoxIconaConnettore.Size = New System.Drawing.Size(16, 16)
    Me.PictureBoxIconaConnettore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictureBoxIconaConnettore.TabIndex = 0
    Me.PictureBoxIconaConnettore.TabStop = False
    '
    'IconaConnettore
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.PictureBoxIconaConnettore)
    Me.Name = "IconaConnettore"
    CType(Me.PictureBoxIconaConnettore, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Public WithEvents PictureBoxIconaConnettore As System.Windows.Forms.PictureBox

End Class
End Namespace

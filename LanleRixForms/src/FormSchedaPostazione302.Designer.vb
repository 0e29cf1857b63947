<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSchedaPostazione302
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSchedaPostazione302))
        Me.ButtonSalva = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonInviaA = New System.Windows.Forms.Button
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.OggettoProprietàPostazione302 = New LanleRix.Forms.ModificaPostazione302
        Me.SuspendLayout()
        '
        'ButtonSalva
        '
        resources.ApplyResources(Me.ButtonSalva, "ButtonSalva")
        Me.ButtonSalva.ImageList = Me.ImageListBottoni
        Me.ButtonSalva.Name = "ButtonSalva"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "AllegaEInvia")
        Me.ImageListBottoni.Images.SetKeyName(1, "Salva")
        Me.ImageListBottoni.Images.SetKeyName(2, "Stampa")
        Me.ImageListBottoni.Images.SetKeyName(3, "Trova")
        '
        'ButtonInviaA
        '
        resources.ApplyResources(Me.ButtonInviaA, "ButtonInviaA")
        Me.ButtonInviaA.ImageList = Me.ImageListBottoni
        Me.ButtonInviaA.Name = "ButtonInviaA"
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
        'OggettoProprietàPostazione302
        '
        resources.ApplyResources(Me.OggettoProprietàPostazione302, "OggettoProprietàPostazione302")
        Me.OggettoProprietàPostazione302.Name = "OggettoProprietàPostazione302"
        '
        'FormSchedaPostazione302
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.OggettoProprietàPostazione302)
        Me.Controls.Add(Me.ButtonSalva)
        Me.Controls.Add(Me.ButtonInviaA)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSchedaPostazione302"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents ButtonInviaA As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents OggettoProprietàPostazione302 As LanleRix.Forms.ModificaPostazione302
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàSfondo
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàSfondo))
        Me.LabelAltezzaGriglia = New System.Windows.Forms.Label()
        Me.LabelLarghezzaGriglia = New System.Windows.Forms.Label()
        Me.TextBoxGrigliaY = New System.Windows.Forms.TextBox()
        Me.TextBoxGrigliaX = New System.Windows.Forms.TextBox()
        Me.CheckBoxAllineaGriglia = New System.Windows.Forms.CheckBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.CheckBoxDisegnaGriglia = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LabelAltezzaGriglia
        '
        resources.ApplyResources(Me.LabelAltezzaGriglia, "LabelAltezzaGriglia")
        Me.LabelAltezzaGriglia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAltezzaGriglia.Name = "LabelAltezzaGriglia"
        '
        'LabelLarghezzaGriglia
        '
        resources.ApplyResources(Me.LabelLarghezzaGriglia, "LabelLarghezzaGriglia")
        Me.LabelLarghezzaGriglia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelLarghezzaGriglia.Name = "LabelLarghezzaGriglia"
        '
        'TextBoxGrigliaY
        '
        resources.ApplyResources(Me.TextBoxGrigliaY, "TextBoxGrigliaY")
        Me.TextBoxGrigliaY.Name = "TextBoxGrigliaY"
        '
        'TextBoxGrigliaX
        '
        resources.ApplyResources(Me.TextBoxGrigliaX, "TextBoxGrigliaX")
        Me.TextBoxGrigliaX.Name = "TextBoxGrigliaX"
        '
        'CheckBoxAllineaGriglia
        '
        resources.ApplyResources(Me.CheckBoxAllineaGriglia, "CheckBoxAllineaGriglia")
        Me.CheckBoxAllineaGriglia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAllineaGriglia.Name = "CheckBoxAllineaGriglia"
        Me.CheckBoxAllineaGriglia.UseVisualStyleBackColor = False
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'CheckBoxDisegnaGriglia
        '
        resources.ApplyResources(Me.CheckBoxDisegnaGriglia, "CheckBoxDisegnaGriglia")
        Me.CheckBoxDisegnaGriglia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxDisegnaGriglia.Name = "CheckBoxDisegnaGriglia"
        Me.CheckBoxDisegnaGriglia.UseVisualStyleBackColor = False
        '
        'FormProprietàSfondo
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.CheckBoxDisegnaGriglia)
        Me.Controls.Add(Me.LabelAltezzaGriglia)
        Me.Controls.Add(Me.LabelLarghezzaGriglia)
        Me.Controls.Add(Me.TextBoxGrigliaY)
        Me.Controls.Add(Me.TextBoxGrigliaX)
        Me.Controls.Add(Me.CheckBoxAllineaGriglia)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàSfondo"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelAltezzaGriglia As System.Windows.Forms.Label
    Friend WithEvents LabelLarghezzaGriglia As System.Windows.Forms.Label
    Friend WithEvents TextBoxGrigliaY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxGrigliaX As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxAllineaGriglia As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents CheckBoxDisegnaGriglia As System.Windows.Forms.CheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàConnettoreLanleRixShareDati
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàConnettoreLanleRixShareDati))
        Me.CheckBoxDefaultDataShare = New System.Windows.Forms.CheckBox()
        Me.ButtonApri = New System.Windows.Forms.Button()
        Me.ButtonSfoglia = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelDataShare = New System.Windows.Forms.Label()
        Me.TextBoxDataShare = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'CheckBoxDefaultDataShare
        '
        resources.ApplyResources(Me.CheckBoxDefaultDataShare, "CheckBoxDefaultDataShare")
        Me.CheckBoxDefaultDataShare.Name = "CheckBoxDefaultDataShare"
        Me.CheckBoxDefaultDataShare.UseVisualStyleBackColor = True
        '
        'ButtonApri
        '
        resources.ApplyResources(Me.ButtonApri, "ButtonApri")
        Me.ButtonApri.Name = "ButtonApri"
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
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
        'LabelDataShare
        '
        resources.ApplyResources(Me.LabelDataShare, "LabelDataShare")
        Me.LabelDataShare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDataShare.Name = "LabelDataShare"
        '
        'TextBoxDataShare
        '
        resources.ApplyResources(Me.TextBoxDataShare, "TextBoxDataShare")
        Me.TextBoxDataShare.Name = "TextBoxDataShare"
        '
        'FormProprietàConnettoreLanleRixShareDati
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.CheckBoxDefaultDataShare)
        Me.Controls.Add(Me.ButtonApri)
        Me.Controls.Add(Me.ButtonSfoglia)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDataShare)
        Me.Controls.Add(Me.TextBoxDataShare)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàConnettoreLanleRixShareDati"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxDefaultDataShare As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonApri As System.Windows.Forms.Button
    Friend WithEvents ButtonSfoglia As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelDataShare As System.Windows.Forms.Label
    Friend WithEvents TextBoxDataShare As System.Windows.Forms.TextBox
End Class

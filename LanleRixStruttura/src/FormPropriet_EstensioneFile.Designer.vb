<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàEstensioneFile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàEstensioneFile))
        Me.ButtonSfoglia = New System.Windows.Forms.Button()
        Me.TextBoxEstensioneFile = New System.Windows.Forms.TextBox()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelEstensione = New System.Windows.Forms.Label()
        Me.TextBoxNoteEstensione = New System.Windows.Forms.TextBox()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
        '
        'TextBoxEstensioneFile
        '
        resources.ApplyResources(Me.TextBoxEstensioneFile, "TextBoxEstensioneFile")
        Me.TextBoxEstensioneFile.Name = "TextBoxEstensioneFile"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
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
        'LabelEstensione
        '
        resources.ApplyResources(Me.LabelEstensione, "LabelEstensione")
        Me.LabelEstensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelEstensione.Name = "LabelEstensione"
        '
        'TextBoxNoteEstensione
        '
        resources.ApplyResources(Me.TextBoxNoteEstensione, "TextBoxNoteEstensione")
        Me.TextBoxNoteEstensione.Name = "TextBoxNoteEstensione"
        '
        'LabelNote
        '
        resources.ApplyResources(Me.LabelNote, "LabelNote")
        Me.LabelNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNote.Name = "LabelNote"
        '
        'FormProprietàEstensioneFile
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelNote)
        Me.Controls.Add(Me.TextBoxNoteEstensione)
        Me.Controls.Add(Me.TextBoxEstensioneFile)
        Me.Controls.Add(Me.ButtonSfoglia)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelEstensione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàEstensioneFile"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonSfoglia As Button
    Friend WithEvents TextBoxEstensioneFile As TextBox
    Friend WithEvents ButtonHelp As Button
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents LabelEstensione As Label
    Friend WithEvents TextBoxNoteEstensione As TextBox
    Friend WithEvents LabelNote As Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOpzioniControlloRemoto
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOpzioniControlloRemoto))
        Me.TextBoxParametri = New System.Windows.Forms.TextBox
        Me.ButtonSfoglia = New System.Windows.Forms.Button
        Me.TextBoxPercorso = New System.Windows.Forms.TextBox
        Me.ButtonIcona = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.TextBoxTitolo = New System.Windows.Forms.TextBox
        Me.LabelTitoloProgramma = New System.Windows.Forms.Label
        Me.LabelPercorso = New System.Windows.Forms.Label
        Me.LabelParametri = New System.Windows.Forms.Label
        Me.LabelParametriSendKeys = New System.Windows.Forms.Label
        Me.TextBoxParametriSendKeys = New System.Windows.Forms.TextBox
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.PictureBoxIconaStandard = New System.Windows.Forms.PictureBox
        CType(Me.PictureBoxIconaStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxParametri
        '
        resources.ApplyResources(Me.TextBoxParametri, "TextBoxParametri")
        Me.TextBoxParametri.Name = "TextBoxParametri"
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
        Me.ButtonSfoglia.UseVisualStyleBackColor = True
        '
        'TextBoxPercorso
        '
        resources.ApplyResources(Me.TextBoxPercorso, "TextBoxPercorso")
        Me.TextBoxPercorso.Name = "TextBoxPercorso"
        Me.TextBoxPercorso.ReadOnly = True
        '
        'ButtonIcona
        '
        resources.ApplyResources(Me.ButtonIcona, "ButtonIcona")
        Me.ButtonIcona.Name = "ButtonIcona"
        Me.ButtonIcona.UseVisualStyleBackColor = True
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
        'TextBoxTitolo
        '
        resources.ApplyResources(Me.TextBoxTitolo, "TextBoxTitolo")
        Me.TextBoxTitolo.Name = "TextBoxTitolo"
        '
        'LabelTitoloProgramma
        '
        Me.LabelTitoloProgramma.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTitoloProgramma, "LabelTitoloProgramma")
        Me.LabelTitoloProgramma.Name = "LabelTitoloProgramma"
        '
        'LabelPercorso
        '
        Me.LabelPercorso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPercorso, "LabelPercorso")
        Me.LabelPercorso.Name = "LabelPercorso"
        '
        'LabelParametri
        '
        Me.LabelParametri.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelParametri, "LabelParametri")
        Me.LabelParametri.Name = "LabelParametri"
        '
        'LabelParametriSendKeys
        '
        Me.LabelParametriSendKeys.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelParametriSendKeys, "LabelParametriSendKeys")
        Me.LabelParametriSendKeys.Name = "LabelParametriSendKeys"
        '
        'TextBoxParametriSendKeys
        '
        resources.ApplyResources(Me.TextBoxParametriSendKeys, "TextBoxParametriSendKeys")
        Me.TextBoxParametriSendKeys.Name = "TextBoxParametriSendKeys"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'PictureBoxIconaStandard
        '
        resources.ApplyResources(Me.PictureBoxIconaStandard, "PictureBoxIconaStandard")
        Me.PictureBoxIconaStandard.Name = "PictureBoxIconaStandard"
        Me.PictureBoxIconaStandard.TabStop = False
        '
        'FormOpzioniControlloRemoto
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBoxIconaStandard)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.TextBoxTitolo)
        Me.Controls.Add(Me.TextBoxPercorso)
        Me.Controls.Add(Me.TextBoxParametri)
        Me.Controls.Add(Me.TextBoxParametriSendKeys)
        Me.Controls.Add(Me.LabelParametriSendKeys)
        Me.Controls.Add(Me.LabelParametri)
        Me.Controls.Add(Me.LabelPercorso)
        Me.Controls.Add(Me.LabelTitoloProgramma)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonSfoglia)
        Me.Controls.Add(Me.ButtonIcona)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormOpzioniControlloRemoto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxIconaStandard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxParametri As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSfoglia As System.Windows.Forms.Button
    Friend WithEvents TextBoxPercorso As System.Windows.Forms.TextBox
    Friend WithEvents ButtonIcona As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxTitolo As System.Windows.Forms.TextBox
    Friend WithEvents LabelTitoloProgramma As System.Windows.Forms.Label
    Friend WithEvents LabelPercorso As System.Windows.Forms.Label
    Friend WithEvents LabelParametri As System.Windows.Forms.Label
    Friend WithEvents LabelParametriSendKeys As System.Windows.Forms.Label
    Friend WithEvents TextBoxParametriSendKeys As System.Windows.Forms.TextBox
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIconaStandard As System.Windows.Forms.PictureBox
End Class

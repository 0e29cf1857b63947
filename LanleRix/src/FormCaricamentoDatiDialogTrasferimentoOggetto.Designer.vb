<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCaricamentoDatiDialogTrasferimentoOggetto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiDialogTrasferimentoOggetto))
        Me.PictureBoxQuestion = New System.Windows.Forms.PictureBox()
        Me.PictureBoxExclamation = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCritical = New System.Windows.Forms.PictureBox()
        Me.LabelDomanda = New System.Windows.Forms.Label()
        Me.CheckBoxNonMostrarePiù = New System.Windows.Forms.CheckBox()
        Me.TextBoxCausaleTrasferimento = New System.Windows.Forms.TextBox()
        Me.LabelCausaleTrasferimento = New System.Windows.Forms.Label()
        Me.ButtonNonTrasferire = New System.Windows.Forms.Button()
        Me.ButtonTrasferisci = New System.Windows.Forms.Button()
        CType(Me.PictureBoxQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxExclamation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxQuestion
        '
        resources.ApplyResources(Me.PictureBoxQuestion, "PictureBoxQuestion")
        Me.PictureBoxQuestion.Name = "PictureBoxQuestion"
        Me.PictureBoxQuestion.TabStop = False
        '
        'PictureBoxExclamation
        '
        resources.ApplyResources(Me.PictureBoxExclamation, "PictureBoxExclamation")
        Me.PictureBoxExclamation.Name = "PictureBoxExclamation"
        Me.PictureBoxExclamation.TabStop = False
        '
        'PictureBoxCritical
        '
        resources.ApplyResources(Me.PictureBoxCritical, "PictureBoxCritical")
        Me.PictureBoxCritical.Name = "PictureBoxCritical"
        Me.PictureBoxCritical.TabStop = False
        '
        'LabelDomanda
        '
        Me.LabelDomanda.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDomanda, "LabelDomanda")
        Me.LabelDomanda.Name = "LabelDomanda"
        '
        'CheckBoxNonMostrarePiù
        '
        Me.CheckBoxNonMostrarePiù.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxNonMostrarePiù, "CheckBoxNonMostrarePiù")
        Me.CheckBoxNonMostrarePiù.Name = "CheckBoxNonMostrarePiù"
        Me.CheckBoxNonMostrarePiù.UseVisualStyleBackColor = False
        '
        'TextBoxCausaleTrasferimento
        '
        resources.ApplyResources(Me.TextBoxCausaleTrasferimento, "TextBoxCausaleTrasferimento")
        Me.TextBoxCausaleTrasferimento.Name = "TextBoxCausaleTrasferimento"
        '
        'LabelCausaleTrasferimento
        '
        Me.LabelCausaleTrasferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCausaleTrasferimento, "LabelCausaleTrasferimento")
        Me.LabelCausaleTrasferimento.Name = "LabelCausaleTrasferimento"
        '
        'ButtonNonTrasferire
        '
        Me.ButtonNonTrasferire.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonNonTrasferire, "ButtonNonTrasferire")
        Me.ButtonNonTrasferire.Name = "ButtonNonTrasferire"
        '
        'ButtonTrasferisci
        '
        resources.ApplyResources(Me.ButtonTrasferisci, "ButtonTrasferisci")
        Me.ButtonTrasferisci.Name = "ButtonTrasferisci"
        '
        'FormCaricamentoDatiDialogTrasferimentoOggetto
        '
        Me.AcceptButton = Me.ButtonTrasferisci
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonNonTrasferire
        Me.ControlBox = False
        Me.Controls.Add(Me.TextBoxCausaleTrasferimento)
        Me.Controls.Add(Me.PictureBoxQuestion)
        Me.Controls.Add(Me.PictureBoxExclamation)
        Me.Controls.Add(Me.PictureBoxCritical)
        Me.Controls.Add(Me.LabelDomanda)
        Me.Controls.Add(Me.CheckBoxNonMostrarePiù)
        Me.Controls.Add(Me.LabelCausaleTrasferimento)
        Me.Controls.Add(Me.ButtonNonTrasferire)
        Me.Controls.Add(Me.ButtonTrasferisci)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCaricamentoDatiDialogTrasferimentoOggetto"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxExclamation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBoxQuestion As Windows.Forms.PictureBox
    Friend WithEvents PictureBoxExclamation As Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCritical As Windows.Forms.PictureBox
    Friend WithEvents LabelDomanda As Windows.Forms.Label
    Friend WithEvents CheckBoxNonMostrarePiù As Windows.Forms.CheckBox
    Friend WithEvents TextBoxCausaleTrasferimento As Windows.Forms.TextBox
    Friend WithEvents LabelCausaleTrasferimento As Windows.Forms.Label
    Friend WithEvents ButtonNonTrasferire As Windows.Forms.Button
    Friend WithEvents ButtonTrasferisci As Windows.Forms.Button
End Class

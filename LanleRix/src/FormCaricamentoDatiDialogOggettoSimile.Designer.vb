<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCaricamentoDatiDialogOggettoSimile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiDialogOggettoSimile))
        Me.CheckBoxNonMostrarePiù = New System.Windows.Forms.CheckBox()
        Me.ButtonSalta = New System.Windows.Forms.Button()
        Me.PictureBoxQuestion = New System.Windows.Forms.PictureBox()
        Me.ButtonAggiorna = New System.Windows.Forms.Button()
        Me.ButtonCrea = New System.Windows.Forms.Button()
        Me.PictureBoxCritical = New System.Windows.Forms.PictureBox()
        Me.LabelDomanda = New System.Windows.Forms.Label()
        Me.PictureBoxExclamation = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxExclamation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBoxNonMostrarePiù
        '
        Me.CheckBoxNonMostrarePiù.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxNonMostrarePiù, "CheckBoxNonMostrarePiù")
        Me.CheckBoxNonMostrarePiù.Name = "CheckBoxNonMostrarePiù"
        Me.CheckBoxNonMostrarePiù.UseVisualStyleBackColor = False
        '
        'ButtonSalta
        '
        resources.ApplyResources(Me.ButtonSalta, "ButtonSalta")
        Me.ButtonSalta.Name = "ButtonSalta"
        '
        'PictureBoxQuestion
        '
        resources.ApplyResources(Me.PictureBoxQuestion, "PictureBoxQuestion")
        Me.PictureBoxQuestion.Name = "PictureBoxQuestion"
        Me.PictureBoxQuestion.TabStop = False
        '
        'ButtonAggiorna
        '
        resources.ApplyResources(Me.ButtonAggiorna, "ButtonAggiorna")
        Me.ButtonAggiorna.Name = "ButtonAggiorna"
        '
        'ButtonCrea
        '
        resources.ApplyResources(Me.ButtonCrea, "ButtonCrea")
        Me.ButtonCrea.Name = "ButtonCrea"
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
        'PictureBoxExclamation
        '
        resources.ApplyResources(Me.PictureBoxExclamation, "PictureBoxExclamation")
        Me.PictureBoxExclamation.Name = "PictureBoxExclamation"
        Me.PictureBoxExclamation.TabStop = False
        '
        'FormCaricamentoDatiDialogOggettoSimile
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBoxNonMostrarePiù)
        Me.Controls.Add(Me.ButtonSalta)
        Me.Controls.Add(Me.PictureBoxQuestion)
        Me.Controls.Add(Me.ButtonAggiorna)
        Me.Controls.Add(Me.ButtonCrea)
        Me.Controls.Add(Me.PictureBoxCritical)
        Me.Controls.Add(Me.LabelDomanda)
        Me.Controls.Add(Me.PictureBoxExclamation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCaricamentoDatiDialogOggettoSimile"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxExclamation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckBoxNonMostrarePiù As Windows.Forms.CheckBox
    Friend WithEvents ButtonSalta As Windows.Forms.Button
    Friend WithEvents PictureBoxQuestion As Windows.Forms.PictureBox
    Friend WithEvents ButtonAggiorna As Windows.Forms.Button
    Friend WithEvents ButtonCrea As Windows.Forms.Button
    Friend WithEvents PictureBoxCritical As Windows.Forms.PictureBox
    Friend WithEvents LabelDomanda As Windows.Forms.Label
    Friend WithEvents PictureBoxExclamation As Windows.Forms.PictureBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàEmailServer350Test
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàEmailServer350Test))
        Me.TextBoxTestoMail = New System.Windows.Forms.TextBox()
        Me.TextBoxOggettoMail = New System.Windows.Forms.TextBox()
        Me.LabelOggetto = New System.Windows.Forms.Label()
        Me.LabelInviaA = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoA = New System.Windows.Forms.TextBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonInvia = New System.Windows.Forms.Button()
        Me.LabelInviaCC = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoCC = New System.Windows.Forms.TextBox()
        Me.LabelInviaCCN = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoCCN = New System.Windows.Forms.TextBox()
        Me.CheckBoxTentaInvioSubito = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'TextBoxTestoMail
        '
        resources.ApplyResources(Me.TextBoxTestoMail, "TextBoxTestoMail")
        Me.TextBoxTestoMail.Name = "TextBoxTestoMail"
        '
        'TextBoxOggettoMail
        '
        resources.ApplyResources(Me.TextBoxOggettoMail, "TextBoxOggettoMail")
        Me.TextBoxOggettoMail.Name = "TextBoxOggettoMail"
        '
        'LabelOggetto
        '
        Me.LabelOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOggetto, "LabelOggetto")
        Me.LabelOggetto.Name = "LabelOggetto"
        '
        'LabelInviaA
        '
        Me.LabelInviaA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelInviaA, "LabelInviaA")
        Me.LabelInviaA.Name = "LabelInviaA"
        '
        'TextBoxIndirizzoA
        '
        resources.ApplyResources(Me.TextBoxIndirizzoA, "TextBoxIndirizzoA")
        Me.TextBoxIndirizzoA.Name = "TextBoxIndirizzoA"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonInvia
        '
        resources.ApplyResources(Me.ButtonInvia, "ButtonInvia")
        Me.ButtonInvia.Name = "ButtonInvia"
        Me.ButtonInvia.UseVisualStyleBackColor = True
        '
        'LabelInviaCC
        '
        Me.LabelInviaCC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelInviaCC, "LabelInviaCC")
        Me.LabelInviaCC.Name = "LabelInviaCC"
        '
        'TextBoxIndirizzoCC
        '
        resources.ApplyResources(Me.TextBoxIndirizzoCC, "TextBoxIndirizzoCC")
        Me.TextBoxIndirizzoCC.Name = "TextBoxIndirizzoCC"
        '
        'LabelInviaCCN
        '
        Me.LabelInviaCCN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelInviaCCN, "LabelInviaCCN")
        Me.LabelInviaCCN.Name = "LabelInviaCCN"
        '
        'TextBoxIndirizzoCCN
        '
        resources.ApplyResources(Me.TextBoxIndirizzoCCN, "TextBoxIndirizzoCCN")
        Me.TextBoxIndirizzoCCN.Name = "TextBoxIndirizzoCCN"
        '
        'CheckBoxTentaInvioSubito
        '
        resources.ApplyResources(Me.CheckBoxTentaInvioSubito, "CheckBoxTentaInvioSubito")
        Me.CheckBoxTentaInvioSubito.Checked = True
        Me.CheckBoxTentaInvioSubito.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTentaInvioSubito.Name = "CheckBoxTentaInvioSubito"
        Me.CheckBoxTentaInvioSubito.UseVisualStyleBackColor = True
        '
        'FormProprietàEmailServer350Test
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.CheckBoxTentaInvioSubito)
        Me.Controls.Add(Me.TextBoxTestoMail)
        Me.Controls.Add(Me.LabelInviaCCN)
        Me.Controls.Add(Me.TextBoxIndirizzoCCN)
        Me.Controls.Add(Me.LabelInviaCC)
        Me.Controls.Add(Me.TextBoxIndirizzoCC)
        Me.Controls.Add(Me.TextBoxOggettoMail)
        Me.Controls.Add(Me.LabelOggetto)
        Me.Controls.Add(Me.LabelInviaA)
        Me.Controls.Add(Me.TextBoxIndirizzoA)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonInvia)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàEmailServer350Test"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxTestoMail As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOggettoMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelInviaA As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoA As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonInvia As System.Windows.Forms.Button
    Friend WithEvents LabelInviaCC As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoCC As System.Windows.Forms.TextBox
    Friend WithEvents LabelInviaCCN As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoCCN As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxTentaInvioSubito As System.Windows.Forms.CheckBox
End Class

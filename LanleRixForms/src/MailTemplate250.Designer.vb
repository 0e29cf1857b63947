<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MailTemplate250
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.LabelCCN = New System.Windows.Forms.Label()
        Me.LabelCC = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoCCN = New System.Windows.Forms.TextBox()
        Me.TextBoxIndirizzoCC = New System.Windows.Forms.TextBox()
        Me.TabControlCorpoMessaggio = New System.Windows.Forms.TabControl()
        Me.TabPageSorgente = New System.Windows.Forms.TabPage()
        Me.TextBoxTestoMail = New System.Windows.Forms.TextBox()
        Me.TabPageVisualizza = New System.Windows.Forms.TabPage()
        Me.TextBoxVisualizzaMessaggio = New System.Windows.Forms.TextBox()
        Me.WebBrowserVisualizzaMessaggio = New System.Windows.Forms.WebBrowser()
        Me.LabelDescrizioneTipoAvvisoMail = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoTO = New System.Windows.Forms.TextBox()
        Me.LabelTO = New System.Windows.Forms.Label()
        Me.CheckBoxInviaComeHTML = New System.Windows.Forms.CheckBox()
        Me.LabelOggetto = New System.Windows.Forms.Label()
        Me.TextBoxOggettoMail = New System.Windows.Forms.TextBox()
        Me.TabControlCorpoMessaggio.SuspendLayout()
        Me.TabPageSorgente.SuspendLayout()
        Me.TabPageVisualizza.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelCCN
        '
        Me.LabelCCN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCCN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCCN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCCN.Location = New System.Drawing.Point(8, 88)
        Me.LabelCCN.Name = "LabelCCN"
        Me.LabelCCN.Size = New System.Drawing.Size(64, 16)
        Me.LabelCCN.TabIndex = 61
        Me.LabelCCN.Text = "CCN"
        Me.LabelCCN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCC
        '
        Me.LabelCC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCC.Location = New System.Drawing.Point(8, 64)
        Me.LabelCC.Name = "LabelCC"
        Me.LabelCC.Size = New System.Drawing.Size(64, 16)
        Me.LabelCC.TabIndex = 60
        Me.LabelCC.Text = "CC"
        Me.LabelCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxIndirizzoCCN
        '
        Me.TextBoxIndirizzoCCN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoCCN.Location = New System.Drawing.Point(80, 88)
        Me.TextBoxIndirizzoCCN.Name = "TextBoxIndirizzoCCN"
        Me.TextBoxIndirizzoCCN.Size = New System.Drawing.Size(704, 20)
        Me.TextBoxIndirizzoCCN.TabIndex = 59
        Me.TextBoxIndirizzoCCN.Text = "TextBoxIndirizzoCCN"
        '
        'TextBoxIndirizzoCC
        '
        Me.TextBoxIndirizzoCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoCC.Location = New System.Drawing.Point(80, 64)
        Me.TextBoxIndirizzoCC.Name = "TextBoxIndirizzoCC"
        Me.TextBoxIndirizzoCC.Size = New System.Drawing.Size(704, 20)
        Me.TextBoxIndirizzoCC.TabIndex = 58
        Me.TextBoxIndirizzoCC.Text = "TextBoxIndirizzoCC"
        '
        'TabControlCorpoMessaggio
        '
        Me.TabControlCorpoMessaggio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlCorpoMessaggio.Controls.Add(Me.TabPageSorgente)
        Me.TabControlCorpoMessaggio.Controls.Add(Me.TabPageVisualizza)
        Me.TabControlCorpoMessaggio.Location = New System.Drawing.Point(8, 176)
        Me.TabControlCorpoMessaggio.Name = "TabControlCorpoMessaggio"
        Me.TabControlCorpoMessaggio.SelectedIndex = 0
        Me.TabControlCorpoMessaggio.Size = New System.Drawing.Size(776, 216)
        Me.TabControlCorpoMessaggio.TabIndex = 57
        '
        'TabPageSorgente
        '
        Me.TabPageSorgente.Controls.Add(Me.TextBoxTestoMail)
        Me.TabPageSorgente.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSorgente.Name = "TabPageSorgente"
        Me.TabPageSorgente.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSorgente.Size = New System.Drawing.Size(768, 190)
        Me.TabPageSorgente.TabIndex = 0
        Me.TabPageSorgente.Text = "Sorgente"
        Me.TabPageSorgente.UseVisualStyleBackColor = True
        '
        'TextBoxTestoMail
        '
        Me.TextBoxTestoMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTestoMail.Location = New System.Drawing.Point(3, 3)
        Me.TextBoxTestoMail.Multiline = True
        Me.TextBoxTestoMail.Name = "TextBoxTestoMail"
        Me.TextBoxTestoMail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxTestoMail.Size = New System.Drawing.Size(762, 184)
        Me.TextBoxTestoMail.TabIndex = 37
        Me.TextBoxTestoMail.Text = "TextBoxTestoMail"
        '
        'TabPageVisualizza
        '
        Me.TabPageVisualizza.Controls.Add(Me.TextBoxVisualizzaMessaggio)
        Me.TabPageVisualizza.Controls.Add(Me.WebBrowserVisualizzaMessaggio)
        Me.TabPageVisualizza.Location = New System.Drawing.Point(4, 22)
        Me.TabPageVisualizza.Name = "TabPageVisualizza"
        Me.TabPageVisualizza.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageVisualizza.Size = New System.Drawing.Size(768, 190)
        Me.TabPageVisualizza.TabIndex = 1
        Me.TabPageVisualizza.Text = "Visualizza"
        Me.TabPageVisualizza.UseVisualStyleBackColor = True
        '
        'TextBoxVisualizzaMessaggio
        '
        Me.TextBoxVisualizzaMessaggio.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxVisualizzaMessaggio.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxVisualizzaMessaggio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxVisualizzaMessaggio.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.TextBoxVisualizzaMessaggio.Location = New System.Drawing.Point(3, 3)
        Me.TextBoxVisualizzaMessaggio.Multiline = True
        Me.TextBoxVisualizzaMessaggio.Name = "TextBoxVisualizzaMessaggio"
        Me.TextBoxVisualizzaMessaggio.ReadOnly = True
        Me.TextBoxVisualizzaMessaggio.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxVisualizzaMessaggio.Size = New System.Drawing.Size(762, 184)
        Me.TextBoxVisualizzaMessaggio.TabIndex = 39
        Me.TextBoxVisualizzaMessaggio.Text = "TextBoxVisualizzaMessaggio"
        '
        'WebBrowserVisualizzaMessaggio
        '
        Me.WebBrowserVisualizzaMessaggio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserVisualizzaMessaggio.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserVisualizzaMessaggio.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserVisualizzaMessaggio.Name = "WebBrowserVisualizzaMessaggio"
        Me.WebBrowserVisualizzaMessaggio.Size = New System.Drawing.Size(762, 184)
        Me.WebBrowserVisualizzaMessaggio.TabIndex = 0
        '
        'LabelDescrizioneTipoAvvisoMail
        '
        Me.LabelDescrizioneTipoAvvisoMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoAvvisoMail.BackColor = System.Drawing.SystemColors.Window
        Me.LabelDescrizioneTipoAvvisoMail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDescrizioneTipoAvvisoMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneTipoAvvisoMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoAvvisoMail.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTipoAvvisoMail.Name = "LabelDescrizioneTipoAvvisoMail"
        Me.LabelDescrizioneTipoAvvisoMail.Size = New System.Drawing.Size(776, 16)
        Me.LabelDescrizioneTipoAvvisoMail.TabIndex = 56
        Me.LabelDescrizioneTipoAvvisoMail.Text = "LabelDescrizioneTipoAvvisoMail"
        Me.LabelDescrizioneTipoAvvisoMail.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxIndirizzoTO
        '
        Me.TextBoxIndirizzoTO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoTO.Location = New System.Drawing.Point(80, 40)
        Me.TextBoxIndirizzoTO.Name = "TextBoxIndirizzoTO"
        Me.TextBoxIndirizzoTO.Size = New System.Drawing.Size(704, 20)
        Me.TextBoxIndirizzoTO.TabIndex = 51
        Me.TextBoxIndirizzoTO.Text = "TextBoxIndirizzoTO"
        '
        'LabelTO
        '
        Me.LabelTO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTO.Location = New System.Drawing.Point(8, 40)
        Me.LabelTO.Name = "LabelTO"
        Me.LabelTO.Size = New System.Drawing.Size(64, 16)
        Me.LabelTO.TabIndex = 52
        Me.LabelTO.Text = "TO"
        Me.LabelTO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxInviaComeHTML
        '
        Me.CheckBoxInviaComeHTML.AutoSize = True
        Me.CheckBoxInviaComeHTML.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxInviaComeHTML.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaComeHTML.Location = New System.Drawing.Point(8, 152)
        Me.CheckBoxInviaComeHTML.Name = "CheckBoxInviaComeHTML"
        Me.CheckBoxInviaComeHTML.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxInviaComeHTML.TabIndex = 55
        Me.CheckBoxInviaComeHTML.Text = "Invia come HTML"
        Me.CheckBoxInviaComeHTML.UseVisualStyleBackColor = False
        '
        'LabelOggetto
        '
        Me.LabelOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOggetto.Location = New System.Drawing.Point(8, 120)
        Me.LabelOggetto.Name = "LabelOggetto"
        Me.LabelOggetto.Size = New System.Drawing.Size(64, 16)
        Me.LabelOggetto.TabIndex = 53
        Me.LabelOggetto.Text = "Oggetto"
        Me.LabelOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxOggettoMail
        '
        Me.TextBoxOggettoMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOggettoMail.Location = New System.Drawing.Point(80, 120)
        Me.TextBoxOggettoMail.Name = "TextBoxOggettoMail"
        Me.TextBoxOggettoMail.Size = New System.Drawing.Size(704, 20)
        Me.TextBoxOggettoMail.TabIndex = 54
        Me.TextBoxOggettoMail.Text = "TextBoxOggettoMail"
        '
        'MailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelCCN)
        Me.Controls.Add(Me.LabelCC)
        Me.Controls.Add(Me.TextBoxIndirizzoCCN)
        Me.Controls.Add(Me.TextBoxIndirizzoCC)
        Me.Controls.Add(Me.TabControlCorpoMessaggio)
        Me.Controls.Add(Me.LabelDescrizioneTipoAvvisoMail)
        Me.Controls.Add(Me.TextBoxIndirizzoTO)
        Me.Controls.Add(Me.LabelTO)
        Me.Controls.Add(Me.CheckBoxInviaComeHTML)
        Me.Controls.Add(Me.LabelOggetto)
        Me.Controls.Add(Me.TextBoxOggettoMail)
        Me.Name = "MailForm"
        Me.Size = New System.Drawing.Size(794, 401)
        Me.TabControlCorpoMessaggio.ResumeLayout(False)
        Me.TabPageSorgente.ResumeLayout(False)
        Me.TabPageSorgente.PerformLayout()
        Me.TabPageVisualizza.ResumeLayout(False)
        Me.TabPageVisualizza.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelCCN As System.Windows.Forms.Label
    Friend WithEvents LabelCC As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoCCN As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIndirizzoCC As System.Windows.Forms.TextBox
    Friend WithEvents TabControlCorpoMessaggio As System.Windows.Forms.TabControl
    Friend WithEvents TabPageSorgente As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxTestoMail As System.Windows.Forms.TextBox
    Friend WithEvents TabPageVisualizza As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxVisualizzaMessaggio As System.Windows.Forms.TextBox
    Friend WithEvents WebBrowserVisualizzaMessaggio As System.Windows.Forms.WebBrowser
    Friend WithEvents LabelDescrizioneTipoAvvisoMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoTO As System.Windows.Forms.TextBox
    Friend WithEvents LabelTO As System.Windows.Forms.Label
    Friend WithEvents CheckBoxInviaComeHTML As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOggetto As System.Windows.Forms.Label
    Friend WithEvents TextBoxOggettoMail As System.Windows.Forms.TextBox
End Class

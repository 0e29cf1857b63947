<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MailForm350CorpoMailSolaLettura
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxOggettoMessaggio = New System.Windows.Forms.TextBox()
        Me.CheckBoxInviaComeHTML = New System.Windows.Forms.CheckBox()
        Me.LabelOggetto = New System.Windows.Forms.Label()
        Me.LabelTO = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoCC = New System.Windows.Forms.TextBox()
        Me.TextBoxIndirizzoCCN = New System.Windows.Forms.TextBox()
        Me.LabelCC = New System.Windows.Forms.Label()
        Me.LabelCCN = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoTO = New System.Windows.Forms.TextBox()
        Me.WebBrowserCorpoMessaggioHTML = New System.Windows.Forms.WebBrowser()
        Me.TextBoxCorpoMessaggioTXT = New System.Windows.Forms.TextBox()
        Me.LabelStatoMessaggio = New System.Windows.Forms.Label()
        Me.ButtonProprietàAvanzate = New System.Windows.Forms.Button()
        Me.TextBoxIndirizzoFrom = New System.Windows.Forms.TextBox()
        Me.LabelFROM = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBoxOggettoMessaggio
        '
        Me.TextBoxOggettoMessaggio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOggettoMessaggio.Location = New System.Drawing.Point(80, 146)
        Me.TextBoxOggettoMessaggio.Name = "TextBoxOggettoMessaggio"
        Me.TextBoxOggettoMessaggio.ReadOnly = True
        Me.TextBoxOggettoMessaggio.Size = New System.Drawing.Size(425, 20)
        Me.TextBoxOggettoMessaggio.TabIndex = 57
        Me.TextBoxOggettoMessaggio.Text = "TextBoxOggettoMessaggio"
        '
        'CheckBoxInviaComeHTML
        '
        Me.CheckBoxInviaComeHTML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxInviaComeHTML.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxInviaComeHTML.Enabled = False
        Me.CheckBoxInviaComeHTML.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaComeHTML.Location = New System.Drawing.Point(513, 146)
        Me.CheckBoxInviaComeHTML.Name = "CheckBoxInviaComeHTML"
        Me.CheckBoxInviaComeHTML.Size = New System.Drawing.Size(119, 17)
        Me.CheckBoxInviaComeHTML.TabIndex = 58
        Me.CheckBoxInviaComeHTML.Text = "Invia come HTML"
        Me.CheckBoxInviaComeHTML.UseVisualStyleBackColor = False
        '
        'LabelOggetto
        '
        Me.LabelOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOggetto.Location = New System.Drawing.Point(8, 146)
        Me.LabelOggetto.Name = "LabelOggetto"
        Me.LabelOggetto.Size = New System.Drawing.Size(64, 16)
        Me.LabelOggetto.TabIndex = 56
        Me.LabelOggetto.Text = "Oggetto"
        Me.LabelOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTO
        '
        Me.LabelTO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTO.Location = New System.Drawing.Point(8, 72)
        Me.LabelTO.Name = "LabelTO"
        Me.LabelTO.Size = New System.Drawing.Size(64, 16)
        Me.LabelTO.TabIndex = 73
        Me.LabelTO.Text = "TO"
        Me.LabelTO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxIndirizzoCC
        '
        Me.TextBoxIndirizzoCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoCC.Location = New System.Drawing.Point(80, 96)
        Me.TextBoxIndirizzoCC.Name = "TextBoxIndirizzoCC"
        Me.TextBoxIndirizzoCC.ReadOnly = True
        Me.TextBoxIndirizzoCC.Size = New System.Drawing.Size(556, 20)
        Me.TextBoxIndirizzoCC.TabIndex = 74
        Me.TextBoxIndirizzoCC.Text = "TextBoxIndirizzoCC"
        '
        'TextBoxIndirizzoCCN
        '
        Me.TextBoxIndirizzoCCN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoCCN.Location = New System.Drawing.Point(80, 120)
        Me.TextBoxIndirizzoCCN.Name = "TextBoxIndirizzoCCN"
        Me.TextBoxIndirizzoCCN.ReadOnly = True
        Me.TextBoxIndirizzoCCN.Size = New System.Drawing.Size(556, 20)
        Me.TextBoxIndirizzoCCN.TabIndex = 75
        Me.TextBoxIndirizzoCCN.Text = "TextBoxIndirizzoCCN"
        '
        'LabelCC
        '
        Me.LabelCC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCC.Location = New System.Drawing.Point(8, 96)
        Me.LabelCC.Name = "LabelCC"
        Me.LabelCC.Size = New System.Drawing.Size(64, 16)
        Me.LabelCC.TabIndex = 76
        Me.LabelCC.Text = "CC"
        Me.LabelCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCCN
        '
        Me.LabelCCN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCCN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCCN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCCN.Location = New System.Drawing.Point(8, 120)
        Me.LabelCCN.Name = "LabelCCN"
        Me.LabelCCN.Size = New System.Drawing.Size(64, 16)
        Me.LabelCCN.TabIndex = 77
        Me.LabelCCN.Text = "CCN"
        Me.LabelCCN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxIndirizzoTO
        '
        Me.TextBoxIndirizzoTO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoTO.Location = New System.Drawing.Point(80, 72)
        Me.TextBoxIndirizzoTO.Name = "TextBoxIndirizzoTO"
        Me.TextBoxIndirizzoTO.ReadOnly = True
        Me.TextBoxIndirizzoTO.Size = New System.Drawing.Size(556, 20)
        Me.TextBoxIndirizzoTO.TabIndex = 78
        Me.TextBoxIndirizzoTO.Text = "TextBoxIndirizzoTO"
        '
        'WebBrowserCorpoMessaggioHTML
        '
        Me.WebBrowserCorpoMessaggioHTML.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowserCorpoMessaggioHTML.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowserCorpoMessaggioHTML.Location = New System.Drawing.Point(8, 176)
        Me.WebBrowserCorpoMessaggioHTML.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserCorpoMessaggioHTML.Name = "WebBrowserCorpoMessaggioHTML"
        Me.WebBrowserCorpoMessaggioHTML.Size = New System.Drawing.Size(625, 209)
        Me.WebBrowserCorpoMessaggioHTML.TabIndex = 79
        '
        'TextBoxCorpoMessaggioTXT
        '
        Me.TextBoxCorpoMessaggioTXT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxCorpoMessaggioTXT.Location = New System.Drawing.Point(8, 176)
        Me.TextBoxCorpoMessaggioTXT.Multiline = True
        Me.TextBoxCorpoMessaggioTXT.Name = "TextBoxCorpoMessaggioTXT"
        Me.TextBoxCorpoMessaggioTXT.ReadOnly = True
        Me.TextBoxCorpoMessaggioTXT.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxCorpoMessaggioTXT.Size = New System.Drawing.Size(625, 209)
        Me.TextBoxCorpoMessaggioTXT.TabIndex = 80
        Me.TextBoxCorpoMessaggioTXT.Text = "TextBoxCorpoMessaggioTXT"
        Me.TextBoxCorpoMessaggioTXT.WordWrap = False
        '
        'LabelStatoMessaggio
        '
        Me.LabelStatoMessaggio.BackColor = System.Drawing.Color.White
        Me.LabelStatoMessaggio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoMessaggio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoMessaggio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoMessaggio.Location = New System.Drawing.Point(8, 8)
        Me.LabelStatoMessaggio.Name = "LabelStatoMessaggio"
        Me.LabelStatoMessaggio.Size = New System.Drawing.Size(336, 32)
        Me.LabelStatoMessaggio.TabIndex = 81
        Me.LabelStatoMessaggio.Text = "LabelStatoMessaggio"
        Me.LabelStatoMessaggio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonProprietàAvanzate
        '
        Me.ButtonProprietàAvanzate.Location = New System.Drawing.Point(352, 8)
        Me.ButtonProprietàAvanzate.Name = "ButtonProprietàAvanzate"
        Me.ButtonProprietàAvanzate.Size = New System.Drawing.Size(128, 32)
        Me.ButtonProprietàAvanzate.TabIndex = 82
        Me.ButtonProprietàAvanzate.Text = "Proprietà avanzate"
        Me.ButtonProprietàAvanzate.UseVisualStyleBackColor = True
        '
        'TextBoxIndirizzoFrom
        '
        Me.TextBoxIndirizzoFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoFrom.Location = New System.Drawing.Point(80, 48)
        Me.TextBoxIndirizzoFrom.Name = "TextBoxIndirizzoFrom"
        Me.TextBoxIndirizzoFrom.ReadOnly = True
        Me.TextBoxIndirizzoFrom.Size = New System.Drawing.Size(556, 20)
        Me.TextBoxIndirizzoFrom.TabIndex = 84
        Me.TextBoxIndirizzoFrom.Text = "TextBoxIndirizzoFrom"
        '
        'LabelFROM
        '
        Me.LabelFROM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFROM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFROM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFROM.Location = New System.Drawing.Point(8, 48)
        Me.LabelFROM.Name = "LabelFROM"
        Me.LabelFROM.Size = New System.Drawing.Size(64, 16)
        Me.LabelFROM.TabIndex = 83
        Me.LabelFROM.Text = "From"
        Me.LabelFROM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MailForm350CorpoMailSolaLettura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBoxIndirizzoFrom)
        Me.Controls.Add(Me.LabelFROM)
        Me.Controls.Add(Me.ButtonProprietàAvanzate)
        Me.Controls.Add(Me.LabelStatoMessaggio)
        Me.Controls.Add(Me.TextBoxCorpoMessaggioTXT)
        Me.Controls.Add(Me.WebBrowserCorpoMessaggioHTML)
        Me.Controls.Add(Me.TextBoxIndirizzoTO)
        Me.Controls.Add(Me.LabelTO)
        Me.Controls.Add(Me.TextBoxIndirizzoCC)
        Me.Controls.Add(Me.TextBoxIndirizzoCCN)
        Me.Controls.Add(Me.LabelCC)
        Me.Controls.Add(Me.LabelCCN)
        Me.Controls.Add(Me.TextBoxOggettoMessaggio)
        Me.Controls.Add(Me.CheckBoxInviaComeHTML)
        Me.Controls.Add(Me.LabelOggetto)
        Me.Name = "MailForm350CorpoMailSolaLettura"
        Me.Size = New System.Drawing.Size(639, 394)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxOggettoMessaggio As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxInviaComeHTML As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelTO As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoCC As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIndirizzoCCN As System.Windows.Forms.TextBox
    Friend WithEvents LabelCC As System.Windows.Forms.Label
    Friend WithEvents LabelCCN As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoTO As System.Windows.Forms.TextBox
    Friend WithEvents WebBrowserCorpoMessaggioHTML As System.Windows.Forms.WebBrowser
    Friend WithEvents TextBoxCorpoMessaggioTXT As System.Windows.Forms.TextBox
    Friend WithEvents LabelStatoMessaggio As System.Windows.Forms.Label
    Friend WithEvents LabelStringaErrore As System.Windows.Forms.Label
    Friend WithEvents ButtonProprietàAvanzate As System.Windows.Forms.Button
    Friend WithEvents TextBoxIndirizzoFrom As System.Windows.Forms.TextBox
    Friend WithEvents LabelFROM As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCercaOggettiInListaApprovazione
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelMSISDN = New System.Windows.Forms.Label()
        Me.TextBoxMSISDN = New System.Windows.Forms.TextBox()
        Me.LabelIMEI = New System.Windows.Forms.Label()
        Me.TextBoxIMEI = New System.Windows.Forms.TextBox()
        Me.LabelMatricola = New System.Windows.Forms.Label()
        Me.TextBoxMatricola = New System.Windows.Forms.TextBox()
        Me.LabelSerialNumber = New System.Windows.Forms.Label()
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox()
        Me.LabelUUID = New System.Windows.Forms.Label()
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label()
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label()
        Me.TextBoxUUID = New System.Windows.Forms.TextBox()
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox()
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox()
        Me.LabelTipoDiApprovazione = New System.Windows.Forms.Label()
        Me.ComboBoxTipoDiApprovazione = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(392, 160)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(472, 160)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 2
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelMSISDN
        '
        Me.LabelMSISDN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMSISDN.ImageKey = "(none)"
        Me.LabelMSISDN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMSISDN.Location = New System.Drawing.Point(184, 104)
        Me.LabelMSISDN.Name = "LabelMSISDN"
        Me.LabelMSISDN.Size = New System.Drawing.Size(168, 16)
        Me.LabelMSISDN.TabIndex = 59
        Me.LabelMSISDN.Text = "LabelMSISDN"
        Me.LabelMSISDN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMSISDN
        '
        Me.TextBoxMSISDN.Location = New System.Drawing.Point(184, 120)
        Me.TextBoxMSISDN.Name = "TextBoxMSISDN"
        Me.TextBoxMSISDN.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxMSISDN.TabIndex = 58
        Me.TextBoxMSISDN.Text = "TextBoxMSISDN"
        '
        'LabelIMEI
        '
        Me.LabelIMEI.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelIMEI.ImageKey = "(none)"
        Me.LabelIMEI.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelIMEI.Location = New System.Drawing.Point(8, 104)
        Me.LabelIMEI.Name = "LabelIMEI"
        Me.LabelIMEI.Size = New System.Drawing.Size(168, 16)
        Me.LabelIMEI.TabIndex = 57
        Me.LabelIMEI.Text = "IMEI"
        Me.LabelIMEI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxIMEI
        '
        Me.TextBoxIMEI.Location = New System.Drawing.Point(8, 120)
        Me.TextBoxIMEI.Name = "TextBoxIMEI"
        Me.TextBoxIMEI.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxIMEI.TabIndex = 56
        Me.TextBoxIMEI.Text = "TextBoxIMEI"
        '
        'LabelMatricola
        '
        Me.LabelMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMatricola.ImageKey = "(none)"
        Me.LabelMatricola.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMatricola.Location = New System.Drawing.Point(376, 56)
        Me.LabelMatricola.Name = "LabelMatricola"
        Me.LabelMatricola.Size = New System.Drawing.Size(168, 16)
        Me.LabelMatricola.TabIndex = 55
        Me.LabelMatricola.Text = "Matricola"
        Me.LabelMatricola.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMatricola
        '
        Me.TextBoxMatricola.Location = New System.Drawing.Point(376, 72)
        Me.TextBoxMatricola.Name = "TextBoxMatricola"
        Me.TextBoxMatricola.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxMatricola.TabIndex = 54
        Me.TextBoxMatricola.Text = "TextBoxMatricola"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSerialNumber.ImageKey = "(none)"
        Me.LabelSerialNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSerialNumber.Location = New System.Drawing.Point(200, 56)
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        Me.LabelSerialNumber.Size = New System.Drawing.Size(168, 16)
        Me.LabelSerialNumber.TabIndex = 53
        Me.LabelSerialNumber.Text = "Serial number"
        Me.LabelSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxSerialNumber
        '
        Me.TextBoxSerialNumber.Location = New System.Drawing.Point(200, 72)
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        Me.TextBoxSerialNumber.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxSerialNumber.TabIndex = 52
        Me.TextBoxSerialNumber.Text = "TextBoxSerialNumber"
        '
        'LabelUUID
        '
        Me.LabelUUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelUUID.ImageKey = "(none)"
        Me.LabelUUID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelUUID.Location = New System.Drawing.Point(8, 56)
        Me.LabelUUID.Name = "LabelUUID"
        Me.LabelUUID.Size = New System.Drawing.Size(184, 16)
        Me.LabelUUID.TabIndex = 51
        Me.LabelUUID.Text = "UUID"
        Me.LabelUUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDominioWorkgroup
        '
        Me.LabelDominioWorkgroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDominioWorkgroup.ImageKey = "(none)"
        Me.LabelDominioWorkgroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDominioWorkgroup.Location = New System.Drawing.Point(376, 8)
        Me.LabelDominioWorkgroup.Name = "LabelDominioWorkgroup"
        Me.LabelDominioWorkgroup.Size = New System.Drawing.Size(168, 16)
        Me.LabelDominioWorkgroup.TabIndex = 50
        Me.LabelDominioWorkgroup.Text = "Dominio o workgroup"
        Me.LabelDominioWorkgroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNomeNetBIOS
        '
        Me.LabelNomeNetBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeNetBIOS.ImageKey = "(none)"
        Me.LabelNomeNetBIOS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeNetBIOS.Location = New System.Drawing.Point(200, 8)
        Me.LabelNomeNetBIOS.Name = "LabelNomeNetBIOS"
        Me.LabelNomeNetBIOS.Size = New System.Drawing.Size(168, 16)
        Me.LabelNomeNetBIOS.TabIndex = 49
        Me.LabelNomeNetBIOS.Text = "Nome host"
        Me.LabelNomeNetBIOS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxUUID
        '
        Me.TextBoxUUID.Location = New System.Drawing.Point(8, 72)
        Me.TextBoxUUID.Name = "TextBoxUUID"
        Me.TextBoxUUID.Size = New System.Drawing.Size(184, 20)
        Me.TextBoxUUID.TabIndex = 48
        Me.TextBoxUUID.Text = "TextBoxUUID"
        '
        'TextBoxDominioWorkgroup
        '
        Me.TextBoxDominioWorkgroup.Location = New System.Drawing.Point(376, 24)
        Me.TextBoxDominioWorkgroup.Name = "TextBoxDominioWorkgroup"
        Me.TextBoxDominioWorkgroup.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxDominioWorkgroup.TabIndex = 47
        Me.TextBoxDominioWorkgroup.Text = "TextBoxDominioWorkgroup"
        '
        'TextBoxNomeNetBIOS
        '
        Me.TextBoxNomeNetBIOS.Location = New System.Drawing.Point(200, 24)
        Me.TextBoxNomeNetBIOS.Name = "TextBoxNomeNetBIOS"
        Me.TextBoxNomeNetBIOS.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxNomeNetBIOS.TabIndex = 46
        Me.TextBoxNomeNetBIOS.Text = "TextBoxNomeNetBIOS"
        '
        'LabelTipoDiApprovazione
        '
        Me.LabelTipoDiApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoDiApprovazione.ImageKey = "(none)"
        Me.LabelTipoDiApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoDiApprovazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelTipoDiApprovazione.Name = "LabelTipoDiApprovazione"
        Me.LabelTipoDiApprovazione.Size = New System.Drawing.Size(184, 16)
        Me.LabelTipoDiApprovazione.TabIndex = 45
        Me.LabelTipoDiApprovazione.Text = "Tipo di approvazione"
        Me.LabelTipoDiApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxTipoDiApprovazione
        '
        Me.ComboBoxTipoDiApprovazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipoDiApprovazione.FormattingEnabled = True
        Me.ComboBoxTipoDiApprovazione.Location = New System.Drawing.Point(8, 24)
        Me.ComboBoxTipoDiApprovazione.Name = "ComboBoxTipoDiApprovazione"
        Me.ComboBoxTipoDiApprovazione.Size = New System.Drawing.Size(184, 21)
        Me.ComboBoxTipoDiApprovazione.TabIndex = 44
        '
        'FormCercaOggettiInListaApprovazione
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(554, 191)
        Me.Controls.Add(Me.LabelMSISDN)
        Me.Controls.Add(Me.TextBoxMSISDN)
        Me.Controls.Add(Me.LabelIMEI)
        Me.Controls.Add(Me.TextBoxIMEI)
        Me.Controls.Add(Me.LabelMatricola)
        Me.Controls.Add(Me.TextBoxMatricola)
        Me.Controls.Add(Me.LabelSerialNumber)
        Me.Controls.Add(Me.TextBoxSerialNumber)
        Me.Controls.Add(Me.LabelUUID)
        Me.Controls.Add(Me.LabelDominioWorkgroup)
        Me.Controls.Add(Me.LabelNomeNetBIOS)
        Me.Controls.Add(Me.TextBoxUUID)
        Me.Controls.Add(Me.TextBoxDominioWorkgroup)
        Me.Controls.Add(Me.TextBoxNomeNetBIOS)
        Me.Controls.Add(Me.LabelTipoDiApprovazione)
        Me.Controls.Add(Me.ComboBoxTipoDiApprovazione)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCercaOggettiInListaApprovazione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormCercaOggettiInListaApprovazione"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelMSISDN As System.Windows.Forms.Label
    Friend WithEvents TextBoxMSISDN As System.Windows.Forms.TextBox
    Friend WithEvents LabelIMEI As System.Windows.Forms.Label
    Friend WithEvents TextBoxIMEI As System.Windows.Forms.TextBox
    Friend WithEvents LabelMatricola As System.Windows.Forms.Label
    Friend WithEvents TextBoxMatricola As System.Windows.Forms.TextBox
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelUUID As System.Windows.Forms.Label
    Friend WithEvents LabelDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents LabelNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxUUID As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDominioWorkgroup As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNomeNetBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelTipoDiApprovazione As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoDiApprovazione As System.Windows.Forms.ComboBox
End Class

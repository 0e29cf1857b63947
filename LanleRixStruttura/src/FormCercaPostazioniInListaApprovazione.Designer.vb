<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCercaPostazioniInListaApprovazione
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
        Me.LabelNomeUtente = New System.Windows.Forms.Label()
        Me.LabelDominioUtente = New System.Windows.Forms.Label()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.TextBoxNomeUtente = New System.Windows.Forms.TextBox()
        Me.TextBoxDominio = New System.Windows.Forms.TextBox()
        Me.TextBoxDescrizionePostazione = New System.Windows.Forms.TextBox()
        Me.LabelTipoDiApprovazione = New System.Windows.Forms.Label()
        Me.ComboBoxTipoDiApprovazione = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelNomeUtente
        '
        Me.LabelNomeUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeUtente.ImageKey = "(none)"
        Me.LabelNomeUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeUtente.Location = New System.Drawing.Point(200, 56)
        Me.LabelNomeUtente.Name = "LabelNomeUtente"
        Me.LabelNomeUtente.Size = New System.Drawing.Size(192, 16)
        Me.LabelNomeUtente.TabIndex = 29
        Me.LabelNomeUtente.Text = "Nome utente"
        Me.LabelNomeUtente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDominioUtente
        '
        Me.LabelDominioUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDominioUtente.ImageKey = "(none)"
        Me.LabelDominioUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDominioUtente.Location = New System.Drawing.Point(8, 56)
        Me.LabelDominioUtente.Name = "LabelDominioUtente"
        Me.LabelDominioUtente.Size = New System.Drawing.Size(184, 16)
        Me.LabelDominioUtente.TabIndex = 28
        Me.LabelDominioUtente.Text = "Dominio"
        Me.LabelDominioUtente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizionePostazione
        '
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePostazione.ImageKey = "(none)"
        Me.LabelDescrizionePostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePostazione.Location = New System.Drawing.Point(200, 8)
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        Me.LabelDescrizionePostazione.Size = New System.Drawing.Size(264, 16)
        Me.LabelDescrizionePostazione.TabIndex = 27
        Me.LabelDescrizionePostazione.Text = "Descrizione postazione"
        Me.LabelDescrizionePostazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNomeUtente
        '
        Me.TextBoxNomeUtente.Location = New System.Drawing.Point(200, 72)
        Me.TextBoxNomeUtente.Name = "TextBoxNomeUtente"
        Me.TextBoxNomeUtente.Size = New System.Drawing.Size(192, 20)
        Me.TextBoxNomeUtente.TabIndex = 26
        Me.TextBoxNomeUtente.Text = "TextBoxNomeUtente"
        '
        'TextBoxDominio
        '
        Me.TextBoxDominio.Location = New System.Drawing.Point(8, 72)
        Me.TextBoxDominio.Name = "TextBoxDominio"
        Me.TextBoxDominio.Size = New System.Drawing.Size(184, 20)
        Me.TextBoxDominio.TabIndex = 25
        Me.TextBoxDominio.Text = "TextBoxDominio"
        '
        'TextBoxDescrizionePostazione
        '
        Me.TextBoxDescrizionePostazione.Location = New System.Drawing.Point(200, 24)
        Me.TextBoxDescrizionePostazione.Name = "TextBoxDescrizionePostazione"
        Me.TextBoxDescrizionePostazione.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxDescrizionePostazione.TabIndex = 24
        Me.TextBoxDescrizionePostazione.Text = "TextBoxDescrizionePostazione"
        '
        'LabelTipoDiApprovazione
        '
        Me.LabelTipoDiApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoDiApprovazione.ImageKey = "(none)"
        Me.LabelTipoDiApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoDiApprovazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelTipoDiApprovazione.Name = "LabelTipoDiApprovazione"
        Me.LabelTipoDiApprovazione.Size = New System.Drawing.Size(184, 16)
        Me.LabelTipoDiApprovazione.TabIndex = 23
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
        Me.ComboBoxTipoDiApprovazione.TabIndex = 1
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(312, 104)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(392, 104)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 2
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FormCercaPostazioniInListaApprovazione
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(473, 136)
        Me.Controls.Add(Me.LabelNomeUtente)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.LabelDominioUtente)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizionePostazione)
        Me.Controls.Add(Me.TextBoxNomeUtente)
        Me.Controls.Add(Me.LabelTipoDiApprovazione)
        Me.Controls.Add(Me.TextBoxDominio)
        Me.Controls.Add(Me.ComboBoxTipoDiApprovazione)
        Me.Controls.Add(Me.TextBoxDescrizionePostazione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCercaPostazioniInListaApprovazione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormCercaPostazioniInListaApprovazione"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxTipoDiApprovazione As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelNomeUtente As System.Windows.Forms.Label
    Friend WithEvents LabelDominioUtente As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeUtente As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDominio As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelTipoDiApprovazione As System.Windows.Forms.Label
End Class

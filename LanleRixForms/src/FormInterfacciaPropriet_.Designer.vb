<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInterfacciaProprietà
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
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxMACAddress = New System.Windows.Forms.TextBox()
        Me.LabelMACAddress = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneInterfaccia = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneInterfaccia = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(432, 64)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 64
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(352, 64)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 63
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'TextBoxMACAddress
        '
        Me.TextBoxMACAddress.Location = New System.Drawing.Point(376, 24)
        Me.TextBoxMACAddress.Name = "TextBoxMACAddress"
        Me.TextBoxMACAddress.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxMACAddress.TabIndex = 66
        Me.TextBoxMACAddress.Text = "TextBoxMACAddress"
        '
        'LabelMACAddress
        '
        Me.LabelMACAddress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMACAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMACAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMACAddress.Location = New System.Drawing.Point(376, 8)
        Me.LabelMACAddress.Name = "LabelMACAddress"
        Me.LabelMACAddress.Size = New System.Drawing.Size(128, 16)
        Me.LabelMACAddress.TabIndex = 65
        Me.LabelMACAddress.Text = "MAC address"
        Me.LabelMACAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizioneInterfaccia
        '
        Me.TextBoxDescrizioneInterfaccia.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxDescrizioneInterfaccia.Name = "TextBoxDescrizioneInterfaccia"
        Me.TextBoxDescrizioneInterfaccia.Size = New System.Drawing.Size(360, 20)
        Me.TextBoxDescrizioneInterfaccia.TabIndex = 68
        Me.TextBoxDescrizioneInterfaccia.Text = "TextBoxDescrizioneInterfaccia"
        '
        'LabelDescrizioneInterfaccia
        '
        Me.LabelDescrizioneInterfaccia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneInterfaccia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneInterfaccia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneInterfaccia.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneInterfaccia.Name = "LabelDescrizioneInterfaccia"
        Me.LabelDescrizioneInterfaccia.Size = New System.Drawing.Size(360, 16)
        Me.LabelDescrizioneInterfaccia.TabIndex = 67
        Me.LabelDescrizioneInterfaccia.Text = "Descrizione interfaccia"
        Me.LabelDescrizioneInterfaccia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormInterfacciaProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(511, 97)
        Me.Controls.Add(Me.TextBoxDescrizioneInterfaccia)
        Me.Controls.Add(Me.LabelDescrizioneInterfaccia)
        Me.Controls.Add(Me.TextBoxMACAddress)
        Me.Controls.Add(Me.LabelMACAddress)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInterfacciaProprietà"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormInterfacciaProprietà"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxMACAddress As System.Windows.Forms.TextBox
    Friend WithEvents LabelMACAddress As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneInterfaccia As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneInterfaccia As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàContratto250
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
   'Risulta possibile utilizzare Progettazione Windows Form per modificarla.
   'Non modificarla nell'editor del codice.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàContratto250))
      Me.TabControlContratto = New System.Windows.Forms.TabControl()
      Me.TabPageGenerale = New System.Windows.Forms.TabPage()
      Me.CalendarioPersonalizzatoDataScadenzaContratto = New LanleRix.ImageControls.CalendarioPersonalizzato()
      Me.RadioButtonContrattoIndeterminato = New System.Windows.Forms.RadioButton()
      Me.RadioButtonContrattoAScadenza = New System.Windows.Forms.RadioButton()
      Me.RadioButtonContrattoPerTicket = New System.Windows.Forms.RadioButton()
      Me.LabelNumeroTicketUsati2 = New System.Windows.Forms.Label()
      Me.TextBoxNumeroTicketMax = New System.Windows.Forms.TextBox()
      Me.LabelNumeroTicketUsati1 = New System.Windows.Forms.Label()
      Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
      Me.LabelDescrizioneContratto = New System.Windows.Forms.Label()
      Me.TextBoxDescrizioneContratto = New System.Windows.Forms.TextBox()
      Me.TabControlContratto.SuspendLayout()
      Me.TabPageGenerale.SuspendLayout()
      Me.SuspendLayout()
      '
      'TabControlContratto
      '
      Me.TabControlContratto.Controls.Add(Me.TabPageGenerale)
      Me.TabControlContratto.Location = New System.Drawing.Point(8, 32)
      Me.TabControlContratto.Name = "TabControlContratto"
      Me.TabControlContratto.SelectedIndex = 0
      Me.TabControlContratto.Size = New System.Drawing.Size(456, 120)
      Me.TabControlContratto.TabIndex = 86
      '
      'TabPageGenerale
      '
      Me.TabPageGenerale.Controls.Add(Me.CalendarioPersonalizzatoDataScadenzaContratto)
      Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoIndeterminato)
      Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoAScadenza)
      Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoPerTicket)
      Me.TabPageGenerale.Controls.Add(Me.LabelNumeroTicketUsati2)
      Me.TabPageGenerale.Controls.Add(Me.TextBoxNumeroTicketMax)
      Me.TabPageGenerale.Controls.Add(Me.LabelNumeroTicketUsati1)
      Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
      Me.TabPageGenerale.Name = "TabPageGenerale"
      Me.TabPageGenerale.Padding = New System.Windows.Forms.Padding(3)
      Me.TabPageGenerale.Size = New System.Drawing.Size(448, 94)
      Me.TabPageGenerale.TabIndex = 0
      Me.TabPageGenerale.Text = "TabPageGenerale"
      Me.TabPageGenerale.UseVisualStyleBackColor = True
      '
      'CalendarioPersonalizzatoDataScadenzaContratto
      '
      Me.CalendarioPersonalizzatoDataScadenzaContratto.Location = New System.Drawing.Point(160, 40)
      Me.CalendarioPersonalizzatoDataScadenzaContratto.Name = "CalendarioPersonalizzatoDataScadenzaContratto"
      Me.CalendarioPersonalizzatoDataScadenzaContratto.ShowCheckBox = True
      Me.CalendarioPersonalizzatoDataScadenzaContratto.Size = New System.Drawing.Size(120, 24)
      Me.CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = 87
      '
      'RadioButtonContrattoIndeterminato
      '
      Me.RadioButtonContrattoIndeterminato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.RadioButtonContrattoIndeterminato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      Me.RadioButtonContrattoIndeterminato.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.RadioButtonContrattoIndeterminato.Location = New System.Drawing.Point(16, 16)
      Me.RadioButtonContrattoIndeterminato.Name = "RadioButtonContrattoIndeterminato"
      Me.RadioButtonContrattoIndeterminato.Size = New System.Drawing.Size(136, 16)
      Me.RadioButtonContrattoIndeterminato.TabIndex = 39
      Me.RadioButtonContrattoIndeterminato.Text = "RadioButtonContrattoIndeterminato"
      Me.RadioButtonContrattoIndeterminato.UseVisualStyleBackColor = False
      '
      'RadioButtonContrattoAScadenza
      '
      Me.RadioButtonContrattoAScadenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.RadioButtonContrattoAScadenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      Me.RadioButtonContrattoAScadenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.RadioButtonContrattoAScadenza.Location = New System.Drawing.Point(16, 40)
      Me.RadioButtonContrattoAScadenza.Name = "RadioButtonContrattoAScadenza"
      Me.RadioButtonContrattoAScadenza.Size = New System.Drawing.Size(136, 16)
      Me.RadioButtonContrattoAScadenza.TabIndex = 40
      Me.RadioButtonContrattoAScadenza.Text = "RadioButtonContrattoAScadenza"
      Me.RadioButtonContrattoAScadenza.UseVisualStyleBackColor = False
      '
      'RadioButtonContrattoPerTicket
      '
      Me.RadioButtonContrattoPerTicket.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.RadioButtonContrattoPerTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      Me.RadioButtonContrattoPerTicket.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.RadioButtonContrattoPerTicket.Location = New System.Drawing.Point(16, 64)
      Me.RadioButtonContrattoPerTicket.Name = "RadioButtonContrattoPerTicket"
      Me.RadioButtonContrattoPerTicket.Size = New System.Drawing.Size(136, 16)
      Me.RadioButtonContrattoPerTicket.TabIndex = 41
      Me.RadioButtonContrattoPerTicket.Text = "RadioButtonContrattoPerTicket"
      Me.RadioButtonContrattoPerTicket.UseVisualStyleBackColor = False
      '
      'LabelNumeroTicketUsati2
      '
      Me.LabelNumeroTicketUsati2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelNumeroTicketUsati2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelNumeroTicketUsati2.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelNumeroTicketUsati2.Location = New System.Drawing.Point(352, 64)
      Me.LabelNumeroTicketUsati2.Name = "LabelNumeroTicketUsati2"
      Me.LabelNumeroTicketUsati2.Size = New System.Drawing.Size(88, 16)
      Me.LabelNumeroTicketUsati2.TabIndex = 38
      Me.LabelNumeroTicketUsati2.Text = "LabelNumeroTicketUsati2"
      Me.LabelNumeroTicketUsati2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'TextBoxNumeroTicketMax
      '
      Me.TextBoxNumeroTicketMax.Location = New System.Drawing.Point(160, 64)
      Me.TextBoxNumeroTicketMax.MaxLength = 5
      Me.TextBoxNumeroTicketMax.Name = "TextBoxNumeroTicketMax"
      Me.TextBoxNumeroTicketMax.Size = New System.Drawing.Size(88, 20)
      Me.TextBoxNumeroTicketMax.TabIndex = 35
      Me.TextBoxNumeroTicketMax.Text = "TextBoxNumeroTicketMax"
      '
      'LabelNumeroTicketUsati1
      '
      Me.LabelNumeroTicketUsati1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelNumeroTicketUsati1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      Me.LabelNumeroTicketUsati1.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelNumeroTicketUsati1.Location = New System.Drawing.Point(260, 64)
      Me.LabelNumeroTicketUsati1.Name = "LabelNumeroTicketUsati1"
      Me.LabelNumeroTicketUsati1.Size = New System.Drawing.Size(88, 16)
      Me.LabelNumeroTicketUsati1.TabIndex = 34
      Me.LabelNumeroTicketUsati1.Text = "LabelNumeroTicketUsati1"
      Me.LabelNumeroTicketUsati1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'ImageListBottoni
      '
      Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
      Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
      Me.ImageListBottoni.Images.SetKeyName(2, "Allega.png")
      '
      'LabelDescrizioneContratto
      '
      Me.LabelDescrizioneContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelDescrizioneContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      Me.LabelDescrizioneContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelDescrizioneContratto.Location = New System.Drawing.Point(8, 8)
      Me.LabelDescrizioneContratto.Name = "LabelDescrizioneContratto"
      Me.LabelDescrizioneContratto.Size = New System.Drawing.Size(164, 16)
      Me.LabelDescrizioneContratto.TabIndex = 84
      Me.LabelDescrizioneContratto.Text = "LabelDescrizioneContratto"
      Me.LabelDescrizioneContratto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'TextBoxDescrizioneContratto
      '
      Me.TextBoxDescrizioneContratto.Location = New System.Drawing.Point(176, 8)
      Me.TextBoxDescrizioneContratto.MaxLength = 100
      Me.TextBoxDescrizioneContratto.Name = "TextBoxDescrizioneContratto"
      Me.TextBoxDescrizioneContratto.Size = New System.Drawing.Size(288, 20)
      Me.TextBoxDescrizioneContratto.TabIndex = 85
      Me.TextBoxDescrizioneContratto.Text = "TextBoxDescrizioneContratto"
      '
      'ProprietàContratto250
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.TabControlContratto)
      Me.Controls.Add(Me.LabelDescrizioneContratto)
      Me.Controls.Add(Me.TextBoxDescrizioneContratto)
      Me.Name = "ProprietàContratto250"
      Me.Size = New System.Drawing.Size(472, 161)
      Me.TabControlContratto.ResumeLayout(False)
      Me.TabPageGenerale.ResumeLayout(False)
      Me.TabPageGenerale.PerformLayout()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents TabControlContratto As System.Windows.Forms.TabControl
   Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
   Friend WithEvents CalendarioPersonalizzatoDataScadenzaContratto As ImageControls.CalendarioPersonalizzato
   Friend WithEvents RadioButtonContrattoIndeterminato As System.Windows.Forms.RadioButton
   Friend WithEvents RadioButtonContrattoAScadenza As System.Windows.Forms.RadioButton
   Friend WithEvents RadioButtonContrattoPerTicket As System.Windows.Forms.RadioButton
   Friend WithEvents LabelNumeroTicketUsati2 As System.Windows.Forms.Label
   Friend WithEvents TextBoxNumeroTicketMax As System.Windows.Forms.TextBox
   Friend WithEvents LabelNumeroTicketUsati1 As System.Windows.Forms.Label
   Friend WithEvents LabelDescrizioneContratto As System.Windows.Forms.Label
   Friend WithEvents TextBoxDescrizioneContratto As System.Windows.Forms.TextBox
   Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList

End Class

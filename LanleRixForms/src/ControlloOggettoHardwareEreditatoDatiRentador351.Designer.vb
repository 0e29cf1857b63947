<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardwareEreditatoDatiRentador351
    Inherits _ControlloOggettoGenerico350

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxAggiornamentoNetBIOS = New System.Windows.Forms.GroupBox()
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneNomeNetBIOS = New System.Windows.Forms.Label()
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneDominioWorkgroup = New System.Windows.Forms.Label()
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox()
        Me.CalendarioPersonalizzatoDataScadenzaElemento = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.LabelDescrizioneDataScadenzaElemento = New System.Windows.Forms.Label()
        Me.GroupBoxAggiornamentoNetBIOS.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxAggiornamentoNetBIOS
        '
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.TextBoxNomeNetBIOS)
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.LabelDescrizioneNomeNetBIOS)
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.TextBoxDominioWorkgroup)
        Me.GroupBoxAggiornamentoNetBIOS.Controls.Add(Me.LabelDescrizioneDominioWorkgroup)
        Me.GroupBoxAggiornamentoNetBIOS.Location = New System.Drawing.Point(8, 40)
        Me.GroupBoxAggiornamentoNetBIOS.Name = "GroupBoxAggiornamentoNetBIOS"
        Me.GroupBoxAggiornamentoNetBIOS.Size = New System.Drawing.Size(344, 72)
        Me.GroupBoxAggiornamentoNetBIOS.TabIndex = 65
        Me.GroupBoxAggiornamentoNetBIOS.TabStop = False
        Me.GroupBoxAggiornamentoNetBIOS.Text = "GroupBoxAggiornamentoNetBIOS"
        '
        'TextBoxNomeNetBIOS
        '
        Me.TextBoxNomeNetBIOS.Location = New System.Drawing.Point(184, 40)
        Me.TextBoxNomeNetBIOS.MaxLength = 15
        Me.TextBoxNomeNetBIOS.Name = "TextBoxNomeNetBIOS"
        Me.TextBoxNomeNetBIOS.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxNomeNetBIOS.TabIndex = 59
        Me.TextBoxNomeNetBIOS.Text = "TextBoxNomeNetBIOS"
        '
        'LabelDescrizioneNomeNetBIOS
        '
        Me.LabelDescrizioneNomeNetBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeNetBIOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeNetBIOS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeNetBIOS.Location = New System.Drawing.Point(184, 24)
        Me.LabelDescrizioneNomeNetBIOS.Name = "LabelDescrizioneNomeNetBIOS"
        Me.LabelDescrizioneNomeNetBIOS.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneNomeNetBIOS.TabIndex = 58
        Me.LabelDescrizioneNomeNetBIOS.Text = "LabelDescrizioneNomeNetBIOS"
        Me.LabelDescrizioneNomeNetBIOS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDominioWorkgroup
        '
        Me.TextBoxDominioWorkgroup.Location = New System.Drawing.Point(8, 40)
        Me.TextBoxDominioWorkgroup.MaxLength = 15
        Me.TextBoxDominioWorkgroup.Name = "TextBoxDominioWorkgroup"
        Me.TextBoxDominioWorkgroup.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxDominioWorkgroup.TabIndex = 57
        Me.TextBoxDominioWorkgroup.Text = "TextBoxDominioWorkgroup"
        '
        'LabelDescrizioneDominioWorkgroup
        '
        Me.LabelDescrizioneDominioWorkgroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDominioWorkgroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDominioWorkgroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDominioWorkgroup.Location = New System.Drawing.Point(8, 24)
        Me.LabelDescrizioneDominioWorkgroup.Name = "LabelDescrizioneDominioWorkgroup"
        Me.LabelDescrizioneDominioWorkgroup.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneDominioWorkgroup.TabIndex = 56
        Me.LabelDescrizioneDominioWorkgroup.Text = "LabelDescrizioneDominioWorkgroup"
        Me.LabelDescrizioneDominioWorkgroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxAttivaAggiornamentoAutomatico
        '
        Me.CheckBoxAttivaAggiornamentoAutomatico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAttivaAggiornamentoAutomatico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxAttivaAggiornamentoAutomatico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAttivaAggiornamentoAutomatico.Location = New System.Drawing.Point(8, 8)
        Me.CheckBoxAttivaAggiornamentoAutomatico.Name = "CheckBoxAttivaAggiornamentoAutomatico"
        Me.CheckBoxAttivaAggiornamentoAutomatico.Size = New System.Drawing.Size(304, 16)
        Me.CheckBoxAttivaAggiornamentoAutomatico.TabIndex = 64
        Me.CheckBoxAttivaAggiornamentoAutomatico.Text = "CheckBoxAttivaAggiornamentoAutomatico"
        Me.CheckBoxAttivaAggiornamentoAutomatico.UseVisualStyleBackColor = False
        '
        'CalendarioPersonalizzatoDataScadenzaElemento
        '
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalendarioPersonalizzatoDataScadenzaElemento.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Location = New System.Drawing.Point(424, 240)
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Name = "CalendarioPersonalizzatoDataScadenzaElemento"
        Me.CalendarioPersonalizzatoDataScadenzaElemento.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Size = New System.Drawing.Size(138, 18)
        Me.CalendarioPersonalizzatoDataScadenzaElemento.TabIndex = 129
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'LabelDescrizioneDataScadenzaElemento
        '
        Me.LabelDescrizioneDataScadenzaElemento.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneDataScadenzaElemento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataScadenzaElemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataScadenzaElemento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataScadenzaElemento.Location = New System.Drawing.Point(264, 240)
        Me.LabelDescrizioneDataScadenzaElemento.Name = "LabelDescrizioneDataScadenzaElemento"
        Me.LabelDescrizioneDataScadenzaElemento.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneDataScadenzaElemento.TabIndex = 130
        Me.LabelDescrizioneDataScadenzaElemento.Text = "LabelDescrizioneDataScadenzaElemento"
        Me.LabelDescrizioneDataScadenzaElemento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControlloOggettoHardwareEreditatoDatiRentador351
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.LabelDescrizioneDataScadenzaElemento)
        Me.Controls.Add(Me.CalendarioPersonalizzatoDataScadenzaElemento)
        Me.Controls.Add(Me.GroupBoxAggiornamentoNetBIOS)
        Me.Controls.Add(Me.CheckBoxAttivaAggiornamentoAutomatico)
        Me.Name = "ControlloOggettoHardwareEreditatoDatiRentador351"
        Me.Size = New System.Drawing.Size(571, 270)
        Me.Controls.SetChildIndex(Me.CheckBoxAttivaAggiornamentoAutomatico, 0)
        Me.Controls.SetChildIndex(Me.GroupBoxAggiornamentoNetBIOS, 0)
        Me.Controls.SetChildIndex(Me.CalendarioPersonalizzatoDataScadenzaElemento, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneDataScadenzaElemento, 0)
        Me.GroupBoxAggiornamentoNetBIOS.ResumeLayout(False)
        Me.GroupBoxAggiornamentoNetBIOS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxAggiornamentoNetBIOS As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNomeNetBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxDominioWorkgroup As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAttivaAggiornamentoAutomatico As System.Windows.Forms.CheckBox
    Friend WithEvents CalendarioPersonalizzatoDataScadenzaElemento As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents LabelDescrizioneDataScadenzaElemento As System.Windows.Forms.Label

End Class

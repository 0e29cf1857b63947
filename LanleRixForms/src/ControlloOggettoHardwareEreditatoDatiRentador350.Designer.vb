<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardwareEreditatoDatiRentador350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Descrive lo stato della form Designer (utilizzata per modificare la form WinForm).
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloOggettoHardwareEreditatoDatiRentador350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBoxAggiornamentoNetBIOS = New System.Windows.Forms.GroupBox
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneNomeNetBIOS = New System.Windows.Forms.Label
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneDominioWorkgroup = New System.Windows.Forms.Label
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox
        Me.GroupBoxAggiornamentoNetBIOS.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "InviaMail")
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
        'ControlloOggettoHardwareEreditatoDatiRentador350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.GroupBoxAggiornamentoNetBIOS)
        Me.Controls.Add(Me.CheckBoxAttivaAggiornamentoAutomatico)
        Me.Name = "ControlloOggettoHardwareEreditatoDatiRentador350"
        Me.Size = New System.Drawing.Size(571, 270)
        Me.Controls.SetChildIndex(Me.CheckBoxAttivaAggiornamentoAutomatico, 0)
        Me.Controls.SetChildIndex(Me.GroupBoxAggiornamentoNetBIOS, 0)
        Me.GroupBoxAggiornamentoNetBIOS.ResumeLayout(False)
        Me.GroupBoxAggiornamentoNetBIOS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents GroupBoxAggiornamentoNetBIOS As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNomeNetBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxDominioWorkgroup As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAttivaAggiornamentoAutomatico As System.Windows.Forms.CheckBox

End Class

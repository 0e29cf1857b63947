<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardCreaNuovoModelloMail
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1_Filtro = New System.Windows.Forms.Panel()
        Me.ControlloSelezioneEventoMail = New LanleRix.Forms.ControlloSelezioneEventoMail350()
        Me.LabelPanel1TitoloFiltro = New System.Windows.Forms.Label()
        Me.Panel2_Messaggio = New System.Windows.Forms.Panel()
        Me.LabelFormatoData = New System.Windows.Forms.Label()
        Me.LabelFormatoNumerico = New System.Windows.Forms.Label()
        Me.TextBoxFormatoData = New System.Windows.Forms.TextBox()
        Me.TextBoxFormatoNumerico = New System.Windows.Forms.TextBox()
        Me.CheckBoxOpzioniSwSovrascriviInferiori = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpzioniSwNonInviare = New System.Windows.Forms.CheckBox()
        Me.LabelPanel2TitoloMessaggio = New System.Windows.Forms.Label()
        Me.ControlloCorpoMail = New LanleRix.Forms.MailForm350CorpoMail()
        Me.Panel1_Filtro.SuspendLayout()
        Me.Panel2_Messaggio.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1_Filtro
        '
        Me.Panel1_Filtro.Controls.Add(Me.ControlloSelezioneEventoMail)
        Me.Panel1_Filtro.Controls.Add(Me.LabelPanel1TitoloFiltro)
        Me.Panel1_Filtro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1_Filtro.Location = New System.Drawing.Point(0, 0)
        Me.Panel1_Filtro.Name = "Panel1_Filtro"
        Me.Panel1_Filtro.Size = New System.Drawing.Size(704, 496)
        Me.Panel1_Filtro.TabIndex = 6
        '
        'ControlloSelezioneEventoMail
        '
        Me.ControlloSelezioneEventoMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneEventoMail.Location = New System.Drawing.Point(56, 120)
        Me.ControlloSelezioneEventoMail.Name = "ControlloSelezioneEventoMail"
        Me.ControlloSelezioneEventoMail.Size = New System.Drawing.Size(592, 267)
        Me.ControlloSelezioneEventoMail.TabIndex = 127
        '
        'LabelPanel1TitoloFiltro
        '
        Me.LabelPanel1TitoloFiltro.BackColor = System.Drawing.Color.White
        Me.LabelPanel1TitoloFiltro.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel1TitoloFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel1TitoloFiltro.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel1TitoloFiltro.Name = "LabelPanel1TitoloFiltro"
        Me.LabelPanel1TitoloFiltro.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel1TitoloFiltro.Size = New System.Drawing.Size(704, 48)
        Me.LabelPanel1TitoloFiltro.TabIndex = 126
        Me.LabelPanel1TitoloFiltro.Text = "Panel 1 Tipo di messaggio"
        Me.LabelPanel1TitoloFiltro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2_Messaggio
        '
        Me.Panel2_Messaggio.Controls.Add(Me.LabelFormatoData)
        Me.Panel2_Messaggio.Controls.Add(Me.LabelFormatoNumerico)
        Me.Panel2_Messaggio.Controls.Add(Me.TextBoxFormatoData)
        Me.Panel2_Messaggio.Controls.Add(Me.TextBoxFormatoNumerico)
        Me.Panel2_Messaggio.Controls.Add(Me.CheckBoxOpzioniSwSovrascriviInferiori)
        Me.Panel2_Messaggio.Controls.Add(Me.CheckBoxOpzioniSwNonInviare)
        Me.Panel2_Messaggio.Controls.Add(Me.LabelPanel2TitoloMessaggio)
        Me.Panel2_Messaggio.Controls.Add(Me.ControlloCorpoMail)
        Me.Panel2_Messaggio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2_Messaggio.Location = New System.Drawing.Point(0, 0)
        Me.Panel2_Messaggio.Name = "Panel2_Messaggio"
        Me.Panel2_Messaggio.Size = New System.Drawing.Size(704, 496)
        Me.Panel2_Messaggio.TabIndex = 8
        '
        'LabelFormatoData
        '
        Me.LabelFormatoData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelFormatoData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFormatoData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFormatoData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFormatoData.Location = New System.Drawing.Point(8, 446)
        Me.LabelFormatoData.Name = "LabelFormatoData"
        Me.LabelFormatoData.Size = New System.Drawing.Size(192, 16)
        Me.LabelFormatoData.TabIndex = 63
        Me.LabelFormatoData.Text = "Formato data"
        '
        'LabelFormatoNumerico
        '
        Me.LabelFormatoNumerico.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelFormatoNumerico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFormatoNumerico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFormatoNumerico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFormatoNumerico.Location = New System.Drawing.Point(208, 446)
        Me.LabelFormatoNumerico.Name = "LabelFormatoNumerico"
        Me.LabelFormatoNumerico.Size = New System.Drawing.Size(192, 16)
        Me.LabelFormatoNumerico.TabIndex = 64
        Me.LabelFormatoNumerico.Text = "Formato numerico"
        '
        'TextBoxFormatoData
        '
        Me.TextBoxFormatoData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFormatoData.Location = New System.Drawing.Point(8, 462)
        Me.TextBoxFormatoData.Name = "TextBoxFormatoData"
        Me.TextBoxFormatoData.Size = New System.Drawing.Size(192, 20)
        Me.TextBoxFormatoData.TabIndex = 65
        Me.TextBoxFormatoData.Text = "TextBoxFormatoData"
        '
        'TextBoxFormatoNumerico
        '
        Me.TextBoxFormatoNumerico.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFormatoNumerico.Location = New System.Drawing.Point(208, 462)
        Me.TextBoxFormatoNumerico.Name = "TextBoxFormatoNumerico"
        Me.TextBoxFormatoNumerico.Size = New System.Drawing.Size(192, 20)
        Me.TextBoxFormatoNumerico.TabIndex = 66
        Me.TextBoxFormatoNumerico.Text = "TextBoxFormatoNumerico"
        '
        'CheckBoxOpzioniSwSovrascriviInferiori
        '
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOpzioniSwSovrascriviInferiori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxOpzioniSwSovrascriviInferiori.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Location = New System.Drawing.Point(408, 448)
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Name = "CheckBoxOpzioniSwSovrascriviInferiori"
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Size = New System.Drawing.Size(284, 17)
        Me.CheckBoxOpzioniSwSovrascriviInferiori.TabIndex = 130
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Text = "Il modello ha la precedenza"
        Me.CheckBoxOpzioniSwSovrascriviInferiori.UseVisualStyleBackColor = False
        '
        'CheckBoxOpzioniSwNonInviare
        '
        Me.CheckBoxOpzioniSwNonInviare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOpzioniSwNonInviare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxOpzioniSwNonInviare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxOpzioniSwNonInviare.Location = New System.Drawing.Point(408, 472)
        Me.CheckBoxOpzioniSwNonInviare.Name = "CheckBoxOpzioniSwNonInviare"
        Me.CheckBoxOpzioniSwNonInviare.Size = New System.Drawing.Size(284, 17)
        Me.CheckBoxOpzioniSwNonInviare.TabIndex = 129
        Me.CheckBoxOpzioniSwNonInviare.Text = "Non inviare messaggi"
        Me.CheckBoxOpzioniSwNonInviare.UseVisualStyleBackColor = False
        '
        'LabelPanel2TitoloMessaggio
        '
        Me.LabelPanel2TitoloMessaggio.BackColor = System.Drawing.Color.White
        Me.LabelPanel2TitoloMessaggio.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel2TitoloMessaggio.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel2TitoloMessaggio.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel2TitoloMessaggio.Name = "LabelPanel2TitoloMessaggio"
        Me.LabelPanel2TitoloMessaggio.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel2TitoloMessaggio.Size = New System.Drawing.Size(704, 48)
        Me.LabelPanel2TitoloMessaggio.TabIndex = 126
        Me.LabelPanel2TitoloMessaggio.Text = "Panel 2 Messaggio"
        Me.LabelPanel2TitoloMessaggio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloCorpoMail
        '
        Me.ControlloCorpoMail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloCorpoMail.Location = New System.Drawing.Point(8, 56)
        Me.ControlloCorpoMail.Name = "ControlloCorpoMail"
        Me.ControlloCorpoMail.Size = New System.Drawing.Size(688, 382)
        Me.ControlloCorpoMail.TabIndex = 131
        '
        'WizardCreaNuovoModelloMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2_Messaggio)
        Me.Controls.Add(Me.Panel1_Filtro)
        Me.Name = "WizardCreaNuovoModelloMail"
        Me.Size = New System.Drawing.Size(704, 496)
        Me.Panel1_Filtro.ResumeLayout(False)
        Me.Panel2_Messaggio.ResumeLayout(False)
        Me.Panel2_Messaggio.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1_Filtro As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel1TitoloFiltro As System.Windows.Forms.Label
    Friend WithEvents Panel2_Messaggio As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel2TitoloMessaggio As System.Windows.Forms.Label
    Friend WithEvents TextBoxFormatoNumerico As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFormatoData As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatoNumerico As System.Windows.Forms.Label
    Friend WithEvents LabelFormatoData As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOpzioniSwSovrascriviInferiori As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpzioniSwNonInviare As System.Windows.Forms.CheckBox
    Friend WithEvents ControlloCorpoMail As LanleRix.Forms.MailForm350CorpoMail
    Friend WithEvents ControlloSelezioneEventoMail As LanleRix.Forms.ControlloSelezioneEventoMail350
End Class

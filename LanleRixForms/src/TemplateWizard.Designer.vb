<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateWizard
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
        Me.Panel1_Introduzione = New System.Windows.Forms.Panel()
        Me.LabelPanel1TitoloIntroduzione = New System.Windows.Forms.Label()
        Me.Panel2_DatiVari = New System.Windows.Forms.Panel()
        Me.LabelPanel2TitoloDatiVari = New System.Windows.Forms.Label()
        Me.Panel3_DatiVari = New System.Windows.Forms.Panel()
        Me.LabelPanel3TitoloDatiVari = New System.Windows.Forms.Label()
        Me.Panel4_RiepilogoPrimaDiEsegui = New System.Windows.Forms.Panel()
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui = New System.Windows.Forms.Label()
        Me.Panel5_EsecuzioneComando = New System.Windows.Forms.Panel()
        Me.LabelPanel5ProgressBar = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LabelPanel5TitoloEsecuzioneComando = New System.Windows.Forms.Label()
        Me.Panel6_Conclusione = New System.Windows.Forms.Panel()
        Me.LabelPanel6TitoloConclusione = New System.Windows.Forms.Label()
        Me.Panel1_Introduzione.SuspendLayout()
        Me.Panel2_DatiVari.SuspendLayout()
        Me.Panel3_DatiVari.SuspendLayout()
        Me.Panel4_RiepilogoPrimaDiEsegui.SuspendLayout()
        Me.Panel5_EsecuzioneComando.SuspendLayout()
        Me.Panel6_Conclusione.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1_Introduzione
        '
        Me.Panel1_Introduzione.Controls.Add(Me.LabelPanel1TitoloIntroduzione)
        Me.Panel1_Introduzione.Location = New System.Drawing.Point(8, 280)
        Me.Panel1_Introduzione.Name = "Panel1_Introduzione"
        Me.Panel1_Introduzione.Size = New System.Drawing.Size(712, 304)
        Me.Panel1_Introduzione.TabIndex = 6
        '
        'LabelPanel1TitoloIntroduzione
        '
        Me.LabelPanel1TitoloIntroduzione.BackColor = System.Drawing.Color.White
        Me.LabelPanel1TitoloIntroduzione.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel1TitoloIntroduzione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel1TitoloIntroduzione.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel1TitoloIntroduzione.Name = "LabelPanel1TitoloIntroduzione"
        Me.LabelPanel1TitoloIntroduzione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel1TitoloIntroduzione.Size = New System.Drawing.Size(712, 48)
        Me.LabelPanel1TitoloIntroduzione.TabIndex = 126
        Me.LabelPanel1TitoloIntroduzione.Text = "Panel 1 introduzione"
        Me.LabelPanel1TitoloIntroduzione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2_DatiVari
        '
        Me.Panel2_DatiVari.Controls.Add(Me.LabelPanel2TitoloDatiVari)
        Me.Panel2_DatiVari.Location = New System.Drawing.Point(48, 240)
        Me.Panel2_DatiVari.Name = "Panel2_DatiVari"
        Me.Panel2_DatiVari.Size = New System.Drawing.Size(712, 304)
        Me.Panel2_DatiVari.TabIndex = 8
        '
        'LabelPanel2TitoloDatiVari
        '
        Me.LabelPanel2TitoloDatiVari.BackColor = System.Drawing.Color.White
        Me.LabelPanel2TitoloDatiVari.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel2TitoloDatiVari.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel2TitoloDatiVari.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel2TitoloDatiVari.Name = "LabelPanel2TitoloDatiVari"
        Me.LabelPanel2TitoloDatiVari.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel2TitoloDatiVari.Size = New System.Drawing.Size(712, 48)
        Me.LabelPanel2TitoloDatiVari.TabIndex = 126
        Me.LabelPanel2TitoloDatiVari.Text = "Panel 2 Dati vari"
        Me.LabelPanel2TitoloDatiVari.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3_DatiVari
        '
        Me.Panel3_DatiVari.Controls.Add(Me.LabelPanel3TitoloDatiVari)
        Me.Panel3_DatiVari.Location = New System.Drawing.Point(96, 200)
        Me.Panel3_DatiVari.Name = "Panel3_DatiVari"
        Me.Panel3_DatiVari.Size = New System.Drawing.Size(712, 304)
        Me.Panel3_DatiVari.TabIndex = 10
        '
        'LabelPanel3TitoloDatiVari
        '
        Me.LabelPanel3TitoloDatiVari.BackColor = System.Drawing.Color.White
        Me.LabelPanel3TitoloDatiVari.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel3TitoloDatiVari.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel3TitoloDatiVari.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel3TitoloDatiVari.Name = "LabelPanel3TitoloDatiVari"
        Me.LabelPanel3TitoloDatiVari.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel3TitoloDatiVari.Size = New System.Drawing.Size(712, 48)
        Me.LabelPanel3TitoloDatiVari.TabIndex = 126
        Me.LabelPanel3TitoloDatiVari.Text = "Panel 3 Dati vari"
        Me.LabelPanel3TitoloDatiVari.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4_RiepilogoPrimaDiEsegui
        '
        Me.Panel4_RiepilogoPrimaDiEsegui.Controls.Add(Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui)
        Me.Panel4_RiepilogoPrimaDiEsegui.Location = New System.Drawing.Point(144, 152)
        Me.Panel4_RiepilogoPrimaDiEsegui.Name = "Panel4_RiepilogoPrimaDiEsegui"
        Me.Panel4_RiepilogoPrimaDiEsegui.Size = New System.Drawing.Size(712, 304)
        Me.Panel4_RiepilogoPrimaDiEsegui.TabIndex = 11
        '
        'LabelPanel4TitoloRiepilogoPrimaDiEsegui
        '
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.BackColor = System.Drawing.Color.White
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Name = "LabelPanel4TitoloRiepilogoPrimaDiEsegui"
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Size = New System.Drawing.Size(712, 48)
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.TabIndex = 126
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Text = "Panel 4 Riepilogo prima di esegui"
        Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5_EsecuzioneComando
        '
        Me.Panel5_EsecuzioneComando.Controls.Add(Me.LabelPanel5ProgressBar)
        Me.Panel5_EsecuzioneComando.Controls.Add(Me.ProgressBar1)
        Me.Panel5_EsecuzioneComando.Controls.Add(Me.LabelPanel5TitoloEsecuzioneComando)
        Me.Panel5_EsecuzioneComando.Location = New System.Drawing.Point(192, 104)
        Me.Panel5_EsecuzioneComando.Name = "Panel5_EsecuzioneComando"
        Me.Panel5_EsecuzioneComando.Size = New System.Drawing.Size(712, 304)
        Me.Panel5_EsecuzioneComando.TabIndex = 12
        '
        'LabelPanel5ProgressBar
        '
        Me.LabelPanel5ProgressBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPanel5ProgressBar.Location = New System.Drawing.Point(16, 133)
        Me.LabelPanel5ProgressBar.Name = "LabelPanel5ProgressBar"
        Me.LabelPanel5ProgressBar.Size = New System.Drawing.Size(208, 16)
        Me.LabelPanel5ProgressBar.TabIndex = 130
        Me.LabelPanel5ProgressBar.Text = "Caricamento in corso"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 149)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(680, 23)
        Me.ProgressBar1.TabIndex = 129
        '
        'LabelPanel5TitoloEsecuzioneComando
        '
        Me.LabelPanel5TitoloEsecuzioneComando.BackColor = System.Drawing.Color.White
        Me.LabelPanel5TitoloEsecuzioneComando.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel5TitoloEsecuzioneComando.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel5TitoloEsecuzioneComando.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel5TitoloEsecuzioneComando.Name = "LabelPanel5TitoloEsecuzioneComando"
        Me.LabelPanel5TitoloEsecuzioneComando.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel5TitoloEsecuzioneComando.Size = New System.Drawing.Size(712, 48)
        Me.LabelPanel5TitoloEsecuzioneComando.TabIndex = 126
        Me.LabelPanel5TitoloEsecuzioneComando.Text = "Panel 5 Esecuzione comando"
        Me.LabelPanel5TitoloEsecuzioneComando.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel6_Conclusione
        '
        Me.Panel6_Conclusione.Controls.Add(Me.LabelPanel6TitoloConclusione)
        Me.Panel6_Conclusione.Location = New System.Drawing.Point(240, 48)
        Me.Panel6_Conclusione.Name = "Panel6_Conclusione"
        Me.Panel6_Conclusione.Size = New System.Drawing.Size(712, 304)
        Me.Panel6_Conclusione.TabIndex = 13
        '
        'LabelPanel6TitoloConclusione
        '
        Me.LabelPanel6TitoloConclusione.BackColor = System.Drawing.Color.White
        Me.LabelPanel6TitoloConclusione.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPanel6TitoloConclusione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPanel6TitoloConclusione.Location = New System.Drawing.Point(0, 0)
        Me.LabelPanel6TitoloConclusione.Name = "LabelPanel6TitoloConclusione"
        Me.LabelPanel6TitoloConclusione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelPanel6TitoloConclusione.Size = New System.Drawing.Size(712, 48)
        Me.LabelPanel6TitoloConclusione.TabIndex = 126
        Me.LabelPanel6TitoloConclusione.Text = "Panel conclusione"
        Me.LabelPanel6TitoloConclusione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TemplateWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel5_EsecuzioneComando)
        Me.Controls.Add(Me.Panel4_RiepilogoPrimaDiEsegui)
        Me.Controls.Add(Me.Panel1_Introduzione)
        Me.Controls.Add(Me.Panel6_Conclusione)
        Me.Controls.Add(Me.Panel3_DatiVari)
        Me.Controls.Add(Me.Panel2_DatiVari)
        Me.Name = "TemplateWizard"
        Me.Size = New System.Drawing.Size(940, 594)
        Me.Panel1_Introduzione.ResumeLayout(False)
        Me.Panel2_DatiVari.ResumeLayout(False)
        Me.Panel3_DatiVari.ResumeLayout(False)
        Me.Panel4_RiepilogoPrimaDiEsegui.ResumeLayout(False)
        Me.Panel5_EsecuzioneComando.ResumeLayout(False)
        Me.Panel6_Conclusione.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1_Introduzione As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel1TitoloIntroduzione As System.Windows.Forms.Label
    Friend WithEvents Panel2_DatiVari As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel2TitoloDatiVari As System.Windows.Forms.Label
    Friend WithEvents Panel3_DatiVari As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel3TitoloDatiVari As System.Windows.Forms.Label
    Friend WithEvents Panel4_RiepilogoPrimaDiEsegui As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel4TitoloRiepilogoPrimaDiEsegui As System.Windows.Forms.Label
    Friend WithEvents Panel5_EsecuzioneComando As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel5ProgressBar As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelPanel5TitoloEsecuzioneComando As System.Windows.Forms.Label
    Friend WithEvents Panel6_Conclusione As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel6TitoloConclusione As System.Windows.Forms.Label

End Class

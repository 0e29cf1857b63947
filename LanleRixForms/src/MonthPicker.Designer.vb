<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonthPicker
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
        Me.ButtonDicembre = New System.Windows.Forms.Button
        Me.ButtonNovembre = New System.Windows.Forms.Button
        Me.ButtonOttobre = New System.Windows.Forms.Button
        Me.ButtonSettembre = New System.Windows.Forms.Button
        Me.ButtonAgosto = New System.Windows.Forms.Button
        Me.ButtonLuglio = New System.Windows.Forms.Button
        Me.ButtonGiugno = New System.Windows.Forms.Button
        Me.ButtonMaggio = New System.Windows.Forms.Button
        Me.ButtonAprile = New System.Windows.Forms.Button
        Me.ButtonMarzo = New System.Windows.Forms.Button
        Me.ButtonFebbraio = New System.Windows.Forms.Button
        Me.ButtonGennaio = New System.Windows.Forms.Button
        Me.ButtonAnnoMeno = New System.Windows.Forms.Button
        Me.ButtonAnnoPiù = New System.Windows.Forms.Button
        Me.LabelDataCorrente = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButtonDicembre
        '
        Me.ButtonDicembre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDicembre.Location = New System.Drawing.Point(168, 96)
        Me.ButtonDicembre.Name = "ButtonDicembre"
        Me.ButtonDicembre.Size = New System.Drawing.Size(56, 32)
        Me.ButtonDicembre.TabIndex = 41
        Me.ButtonDicembre.Text = "Dec"
        Me.ButtonDicembre.UseVisualStyleBackColor = True
        '
        'ButtonNovembre
        '
        Me.ButtonNovembre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonNovembre.Location = New System.Drawing.Point(112, 96)
        Me.ButtonNovembre.Name = "ButtonNovembre"
        Me.ButtonNovembre.Size = New System.Drawing.Size(56, 32)
        Me.ButtonNovembre.TabIndex = 40
        Me.ButtonNovembre.Text = "Nov"
        Me.ButtonNovembre.UseVisualStyleBackColor = True
        '
        'ButtonOttobre
        '
        Me.ButtonOttobre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOttobre.Location = New System.Drawing.Point(56, 96)
        Me.ButtonOttobre.Name = "ButtonOttobre"
        Me.ButtonOttobre.Size = New System.Drawing.Size(56, 32)
        Me.ButtonOttobre.TabIndex = 39
        Me.ButtonOttobre.Text = "Ott"
        Me.ButtonOttobre.UseVisualStyleBackColor = True
        '
        'ButtonSettembre
        '
        Me.ButtonSettembre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSettembre.Location = New System.Drawing.Point(0, 96)
        Me.ButtonSettembre.Name = "ButtonSettembre"
        Me.ButtonSettembre.Size = New System.Drawing.Size(56, 32)
        Me.ButtonSettembre.TabIndex = 38
        Me.ButtonSettembre.Text = "Set"
        Me.ButtonSettembre.UseVisualStyleBackColor = True
        '
        'ButtonAgosto
        '
        Me.ButtonAgosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAgosto.Location = New System.Drawing.Point(168, 64)
        Me.ButtonAgosto.Name = "ButtonAgosto"
        Me.ButtonAgosto.Size = New System.Drawing.Size(56, 32)
        Me.ButtonAgosto.TabIndex = 37
        Me.ButtonAgosto.Text = "Ago"
        Me.ButtonAgosto.UseVisualStyleBackColor = True
        '
        'ButtonLuglio
        '
        Me.ButtonLuglio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonLuglio.Location = New System.Drawing.Point(112, 64)
        Me.ButtonLuglio.Name = "ButtonLuglio"
        Me.ButtonLuglio.Size = New System.Drawing.Size(56, 32)
        Me.ButtonLuglio.TabIndex = 36
        Me.ButtonLuglio.Text = "Lug"
        Me.ButtonLuglio.UseVisualStyleBackColor = True
        '
        'ButtonGiugno
        '
        Me.ButtonGiugno.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonGiugno.Location = New System.Drawing.Point(56, 64)
        Me.ButtonGiugno.Name = "ButtonGiugno"
        Me.ButtonGiugno.Size = New System.Drawing.Size(56, 32)
        Me.ButtonGiugno.TabIndex = 35
        Me.ButtonGiugno.Text = "Giu"
        Me.ButtonGiugno.UseVisualStyleBackColor = True
        '
        'ButtonMaggio
        '
        Me.ButtonMaggio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonMaggio.Location = New System.Drawing.Point(0, 64)
        Me.ButtonMaggio.Name = "ButtonMaggio"
        Me.ButtonMaggio.Size = New System.Drawing.Size(56, 32)
        Me.ButtonMaggio.TabIndex = 34
        Me.ButtonMaggio.Text = "Mag"
        Me.ButtonMaggio.UseVisualStyleBackColor = True
        '
        'ButtonAprile
        '
        Me.ButtonAprile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAprile.Location = New System.Drawing.Point(168, 32)
        Me.ButtonAprile.Name = "ButtonAprile"
        Me.ButtonAprile.Size = New System.Drawing.Size(56, 32)
        Me.ButtonAprile.TabIndex = 33
        Me.ButtonAprile.Text = "Apr"
        Me.ButtonAprile.UseVisualStyleBackColor = True
        '
        'ButtonMarzo
        '
        Me.ButtonMarzo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonMarzo.Location = New System.Drawing.Point(112, 32)
        Me.ButtonMarzo.Name = "ButtonMarzo"
        Me.ButtonMarzo.Size = New System.Drawing.Size(56, 32)
        Me.ButtonMarzo.TabIndex = 32
        Me.ButtonMarzo.Text = "Mar"
        Me.ButtonMarzo.UseVisualStyleBackColor = True
        '
        'ButtonFebbraio
        '
        Me.ButtonFebbraio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonFebbraio.Location = New System.Drawing.Point(56, 32)
        Me.ButtonFebbraio.Name = "ButtonFebbraio"
        Me.ButtonFebbraio.Size = New System.Drawing.Size(56, 32)
        Me.ButtonFebbraio.TabIndex = 31
        Me.ButtonFebbraio.Text = "Feb"
        Me.ButtonFebbraio.UseVisualStyleBackColor = True
        '
        'ButtonGennaio
        '
        Me.ButtonGennaio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonGennaio.Location = New System.Drawing.Point(0, 32)
        Me.ButtonGennaio.Name = "ButtonGennaio"
        Me.ButtonGennaio.Size = New System.Drawing.Size(56, 32)
        Me.ButtonGennaio.TabIndex = 30
        Me.ButtonGennaio.Text = "Gen"
        Me.ButtonGennaio.UseVisualStyleBackColor = True
        '
        'ButtonAnnoMeno
        '
        Me.ButtonAnnoMeno.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnoMeno.Location = New System.Drawing.Point(0, 0)
        Me.ButtonAnnoMeno.Name = "ButtonAnnoMeno"
        Me.ButtonAnnoMeno.Size = New System.Drawing.Size(32, 31)
        Me.ButtonAnnoMeno.TabIndex = 29
        Me.ButtonAnnoMeno.Text = "-"
        Me.ButtonAnnoMeno.UseVisualStyleBackColor = True
        '
        'ButtonAnnoPiù
        '
        Me.ButtonAnnoPiù.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnoPiù.Location = New System.Drawing.Point(192, 0)
        Me.ButtonAnnoPiù.Name = "ButtonAnnoPiù"
        Me.ButtonAnnoPiù.Size = New System.Drawing.Size(32, 31)
        Me.ButtonAnnoPiù.TabIndex = 28
        Me.ButtonAnnoPiù.Text = "+"
        Me.ButtonAnnoPiù.UseVisualStyleBackColor = True
        '
        'LabelDataCorrente
        '
        Me.LabelDataCorrente.BackColor = System.Drawing.Color.White
        Me.LabelDataCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDataCorrente.Location = New System.Drawing.Point(32, 0)
        Me.LabelDataCorrente.Name = "LabelDataCorrente"
        Me.LabelDataCorrente.Size = New System.Drawing.Size(160, 32)
        Me.LabelDataCorrente.TabIndex = 42
        Me.LabelDataCorrente.Text = "2015/12"
        Me.LabelDataCorrente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MonthPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDataCorrente)
        Me.Controls.Add(Me.ButtonDicembre)
        Me.Controls.Add(Me.ButtonNovembre)
        Me.Controls.Add(Me.ButtonOttobre)
        Me.Controls.Add(Me.ButtonSettembre)
        Me.Controls.Add(Me.ButtonAgosto)
        Me.Controls.Add(Me.ButtonLuglio)
        Me.Controls.Add(Me.ButtonGiugno)
        Me.Controls.Add(Me.ButtonMaggio)
        Me.Controls.Add(Me.ButtonAprile)
        Me.Controls.Add(Me.ButtonMarzo)
        Me.Controls.Add(Me.ButtonFebbraio)
        Me.Controls.Add(Me.ButtonGennaio)
        Me.Controls.Add(Me.ButtonAnnoMeno)
        Me.Controls.Add(Me.ButtonAnnoPiù)
        Me.Name = "MonthPicker"
        Me.Size = New System.Drawing.Size(275, 193)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonDicembre As System.Windows.Forms.Button
    Friend WithEvents ButtonNovembre As System.Windows.Forms.Button
    Friend WithEvents ButtonOttobre As System.Windows.Forms.Button
    Friend WithEvents ButtonSettembre As System.Windows.Forms.Button
    Friend WithEvents ButtonAgosto As System.Windows.Forms.Button
    Friend WithEvents ButtonLuglio As System.Windows.Forms.Button
    Friend WithEvents ButtonGiugno As System.Windows.Forms.Button
    Friend WithEvents ButtonMaggio As System.Windows.Forms.Button
    Friend WithEvents ButtonAprile As System.Windows.Forms.Button
    Friend WithEvents ButtonMarzo As System.Windows.Forms.Button
    Friend WithEvents ButtonFebbraio As System.Windows.Forms.Button
    Friend WithEvents ButtonGennaio As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnoMeno As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnoPiù As System.Windows.Forms.Button
    Friend WithEvents LabelDataCorrente As System.Windows.Forms.Label

End Class

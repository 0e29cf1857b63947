<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàTipoCopertura250
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonElimina As Button
    Friend WithEvents ButtonAggiungi As Button
    Friend WithEvents ButtonChiudi As Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBoxGrafico As PictureBox
    Friend WithEvents PictureBoxGraficoNascosto As PictureBox
    Friend WithEvents ListBoxPeriodi As ListBox
    Friend WithEvents RadioButtonLunedì As RadioButton
    Friend WithEvents RadioButtonMartedì As RadioButton
    Friend WithEvents RadioButtonMercoledì As RadioButton
    Friend WithEvents RadioButtonGiovedì As RadioButton
    Friend WithEvents RadioButtonVenerdì As RadioButton
    Friend WithEvents RadioButtonSabato As RadioButton
    Friend WithEvents RadioButtonDomenica As RadioButton
    Friend WithEvents ButtonHelp As Button
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata con Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàTipoCopertura250))
        Me.ButtonElimina = New System.Windows.Forms.Button()
        Me.ButtonAggiungi = New System.Windows.Forms.Button()
        Me.ListBoxPeriodi = New System.Windows.Forms.ListBox()
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.RadioButtonLunedì = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMartedì = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMercoledì = New System.Windows.Forms.RadioButton()
        Me.RadioButtonGiovedì = New System.Windows.Forms.RadioButton()
        Me.RadioButtonVenerdì = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSabato = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDomenica = New System.Windows.Forms.RadioButton()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonElimina
        '
        resources.ApplyResources(Me.ButtonElimina, "ButtonElimina")
        Me.ButtonElimina.Name = "ButtonElimina"
        '
        'ButtonAggiungi
        '
        resources.ApplyResources(Me.ButtonAggiungi, "ButtonAggiungi")
        Me.ButtonAggiungi.Name = "ButtonAggiungi"
        '
        'ListBoxPeriodi
        '
        resources.ApplyResources(Me.ListBoxPeriodi, "ListBoxPeriodi")
        Me.ListBoxPeriodi.Name = "ListBoxPeriodi"
        '
        'PictureBoxGrafico
        '
        resources.ApplyResources(Me.PictureBoxGrafico, "PictureBoxGrafico")
        Me.PictureBoxGrafico.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxGrafico.Name = "PictureBoxGrafico"
        Me.PictureBoxGrafico.TabStop = False
        '
        'ButtonChiudi
        '
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonChiudi.Name = "ButtonChiudi"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'PictureBoxGraficoNascosto
        '
        resources.ApplyResources(Me.PictureBoxGraficoNascosto, "PictureBoxGraficoNascosto")
        Me.PictureBoxGraficoNascosto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxGraficoNascosto.Name = "PictureBoxGraficoNascosto"
        Me.PictureBoxGraficoNascosto.TabStop = False
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'RadioButtonLunedì
        '
        resources.ApplyResources(Me.RadioButtonLunedì, "RadioButtonLunedì")
        Me.RadioButtonLunedì.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonLunedì.Name = "RadioButtonLunedì"
        Me.RadioButtonLunedì.TabStop = True
        Me.RadioButtonLunedì.UseVisualStyleBackColor = False
        '
        'RadioButtonMartedì
        '
        resources.ApplyResources(Me.RadioButtonMartedì, "RadioButtonMartedì")
        Me.RadioButtonMartedì.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonMartedì.Name = "RadioButtonMartedì"
        Me.RadioButtonMartedì.TabStop = True
        Me.RadioButtonMartedì.UseVisualStyleBackColor = False
        '
        'RadioButtonMercoledì
        '
        resources.ApplyResources(Me.RadioButtonMercoledì, "RadioButtonMercoledì")
        Me.RadioButtonMercoledì.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonMercoledì.Name = "RadioButtonMercoledì"
        Me.RadioButtonMercoledì.TabStop = True
        Me.RadioButtonMercoledì.UseVisualStyleBackColor = False
        '
        'RadioButtonGiovedì
        '
        resources.ApplyResources(Me.RadioButtonGiovedì, "RadioButtonGiovedì")
        Me.RadioButtonGiovedì.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonGiovedì.Name = "RadioButtonGiovedì"
        Me.RadioButtonGiovedì.TabStop = True
        Me.RadioButtonGiovedì.UseVisualStyleBackColor = False
        '
        'RadioButtonVenerdì
        '
        resources.ApplyResources(Me.RadioButtonVenerdì, "RadioButtonVenerdì")
        Me.RadioButtonVenerdì.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonVenerdì.Name = "RadioButtonVenerdì"
        Me.RadioButtonVenerdì.TabStop = True
        Me.RadioButtonVenerdì.UseVisualStyleBackColor = False
        '
        'RadioButtonSabato
        '
        resources.ApplyResources(Me.RadioButtonSabato, "RadioButtonSabato")
        Me.RadioButtonSabato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonSabato.Name = "RadioButtonSabato"
        Me.RadioButtonSabato.TabStop = True
        Me.RadioButtonSabato.UseVisualStyleBackColor = False
        '
        'RadioButtonDomenica
        '
        resources.ApplyResources(Me.RadioButtonDomenica, "RadioButtonDomenica")
        Me.RadioButtonDomenica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonDomenica.Name = "RadioButtonDomenica"
        Me.RadioButtonDomenica.TabStop = True
        Me.RadioButtonDomenica.UseVisualStyleBackColor = False
        '
        'FormProprietàTipoCopertura250
        '
        Me.AcceptButton = Me.ButtonChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonChiudi
        Me.Controls.Add(Me.RadioButtonMartedì)
        Me.Controls.Add(Me.RadioButtonGiovedì)
        Me.Controls.Add(Me.ButtonElimina)
        Me.Controls.Add(Me.RadioButtonDomenica)
        Me.Controls.Add(Me.ButtonAggiungi)
        Me.Controls.Add(Me.RadioButtonSabato)
        Me.Controls.Add(Me.ListBoxPeriodi)
        Me.Controls.Add(Me.RadioButtonVenerdì)
        Me.Controls.Add(Me.RadioButtonLunedì)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.PictureBoxGrafico)
        Me.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.Controls.Add(Me.RadioButtonMercoledì)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàTipoCopertura"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

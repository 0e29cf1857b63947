<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDisinstallaInstallaConnettore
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDisinstallaInstallaConnettore))
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.LabelProgressoParziale = New System.Windows.Forms.Label()
        Me.ServiceControllerConnettore = New System.ServiceProcess.ServiceController()
        Me.PictureBoxInstallazione = New System.Windows.Forms.PictureBox()
        Me.ProgressBarScaricamento = New System.Windows.Forms.ProgressBar()
        CType(Me.PictureBoxInstallazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(192, 56)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(88, 23)
        Me.ButtonClose.TabIndex = 0
        Me.ButtonClose.Text = "Chiudi"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'LabelProgressoParziale
        '
        Me.LabelProgressoParziale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProgressoParziale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelProgressoParziale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelProgressoParziale.Location = New System.Drawing.Point(8, 8)
        Me.LabelProgressoParziale.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelProgressoParziale.Name = "LabelProgressoParziale"
        Me.LabelProgressoParziale.Size = New System.Drawing.Size(456, 16)
        Me.LabelProgressoParziale.TabIndex = 19
        Me.LabelProgressoParziale.Text = "Arresto del servizio in corso ..."
        Me.LabelProgressoParziale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBoxInstallazione
        '
        Me.PictureBoxInstallazione.Image = CType(resources.GetObject("PictureBoxInstallazione.Image"), System.Drawing.Image)
        Me.PictureBoxInstallazione.Location = New System.Drawing.Point(8, 32)
        Me.PictureBoxInstallazione.Name = "PictureBoxInstallazione"
        Me.PictureBoxInstallazione.Size = New System.Drawing.Size(456, 16)
        Me.PictureBoxInstallazione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxInstallazione.TabIndex = 43
        Me.PictureBoxInstallazione.TabStop = False
        Me.PictureBoxInstallazione.Visible = False
        '
        'ProgressBarScaricamento
        '
        Me.ProgressBarScaricamento.Location = New System.Drawing.Point(8, 32)
        Me.ProgressBarScaricamento.Name = "ProgressBarScaricamento"
        Me.ProgressBarScaricamento.Size = New System.Drawing.Size(456, 16)
        Me.ProgressBarScaricamento.TabIndex = 44
        '
        'FormDisinstallaInstallaConnettore20
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 88)
        Me.ControlBox = False
        Me.Controls.Add(Me.ProgressBarScaricamento)
        Me.Controls.Add(Me.PictureBoxInstallazione)
        Me.Controls.Add(Me.LabelProgressoParziale)
        Me.Controls.Add(Me.ButtonClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDisinstallaInstallaConnettore20"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PictureBoxInstallazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonClose As Button
    Friend WithEvents LabelProgressoParziale As Label
    Friend WithEvents ServiceControllerConnettore As System.ServiceProcess.ServiceController
    Friend WithEvents PictureBoxInstallazione As PictureBox
    Friend WithEvents ProgressBarScaricamento As ProgressBar
End Class

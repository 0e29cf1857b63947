<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCreaNuovoPoolApplicazioni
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
        Me.TextBoxNomePool = New System.Windows.Forms.TextBox
        Me.LabelNomePool = New System.Windows.Forms.Label
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonCreaNuovo = New System.Windows.Forms.Button
        Me.TextBoxVersione = New System.Windows.Forms.TextBox
        Me.TextBoxModalità = New System.Windows.Forms.TextBox
        Me.LabelVersionePool = New System.Windows.Forms.Label
        Me.LabelModalitàPool = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'TextBoxNomePool
        '
        Me.TextBoxNomePool.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNomePool.MaxLength = 50
        Me.TextBoxNomePool.Name = "TextBoxNomePool"
        Me.TextBoxNomePool.Size = New System.Drawing.Size(240, 20)
        Me.TextBoxNomePool.TabIndex = 11
        Me.TextBoxNomePool.Text = "TextBoxNomePool"
        '
        'LabelNomePool
        '
        Me.LabelNomePool.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomePool.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNomePool.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomePool.Location = New System.Drawing.Point(8, 8)
        Me.LabelNomePool.Name = "LabelNomePool"
        Me.LabelNomePool.Size = New System.Drawing.Size(240, 16)
        Me.LabelNomePool.TabIndex = 10
        Me.LabelNomePool.Text = "Nome pool"
        Me.LabelNomePool.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnulla.Location = New System.Drawing.Point(312, 56)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(80, 24)
        Me.ButtonAnnulla.TabIndex = 9
        Me.ButtonAnnulla.Text = "Annulla"
        '
        'ButtonCreaNuovo
        '
        Me.ButtonCreaNuovo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCreaNuovo.Location = New System.Drawing.Point(208, 56)
        Me.ButtonCreaNuovo.Name = "ButtonCreaNuovo"
        Me.ButtonCreaNuovo.Size = New System.Drawing.Size(96, 24)
        Me.ButtonCreaNuovo.TabIndex = 8
        Me.ButtonCreaNuovo.Text = "Crea nuovo"
        '
        'TextBoxVersione
        '
        Me.TextBoxVersione.Location = New System.Drawing.Point(256, 24)
        Me.TextBoxVersione.MaxLength = 50
        Me.TextBoxVersione.Name = "TextBoxVersione"
        Me.TextBoxVersione.ReadOnly = True
        Me.TextBoxVersione.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxVersione.TabIndex = 12
        Me.TextBoxVersione.Text = "2.0"
        '
        'TextBoxModalità
        '
        Me.TextBoxModalità.Location = New System.Drawing.Point(328, 24)
        Me.TextBoxModalità.MaxLength = 50
        Me.TextBoxModalità.Name = "TextBoxModalità"
        Me.TextBoxModalità.ReadOnly = True
        Me.TextBoxModalità.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxModalità.TabIndex = 13
        Me.TextBoxModalità.Text = "Classic"
        '
        'LabelVersionePool
        '
        Me.LabelVersionePool.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelVersionePool.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelVersionePool.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelVersionePool.Location = New System.Drawing.Point(256, 8)
        Me.LabelVersionePool.Name = "LabelVersionePool"
        Me.LabelVersionePool.Size = New System.Drawing.Size(64, 16)
        Me.LabelVersionePool.TabIndex = 14
        Me.LabelVersionePool.Text = "Versione"
        Me.LabelVersionePool.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelModalitàPool
        '
        Me.LabelModalitàPool.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelModalitàPool.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelModalitàPool.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelModalitàPool.Location = New System.Drawing.Point(328, 8)
        Me.LabelModalitàPool.Name = "LabelModalitàPool"
        Me.LabelModalitàPool.Size = New System.Drawing.Size(64, 16)
        Me.LabelModalitàPool.TabIndex = 15
        Me.LabelModalitàPool.Text = "Modalità"
        Me.LabelModalitàPool.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormSceltaPoolDiApplicazioniCreaNuovo
        '
        Me.AcceptButton = Me.ButtonCreaNuovo
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(399, 84)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelModalitàPool)
        Me.Controls.Add(Me.LabelVersionePool)
        Me.Controls.Add(Me.TextBoxModalità)
        Me.Controls.Add(Me.TextBoxVersione)
        Me.Controls.Add(Me.TextBoxNomePool)
        Me.Controls.Add(Me.LabelNomePool)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonCreaNuovo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaPoolDiApplicazioniCreaNuovo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormCreaNuovoPoolCompatibile"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxNomePool As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomePool As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonCreaNuovo As System.Windows.Forms.Button
    Friend WithEvents TextBoxVersione As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxModalità As System.Windows.Forms.TextBox
    Friend WithEvents LabelVersionePool As System.Windows.Forms.Label
    Friend WithEvents LabelModalitàPool As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGestioneConnettoriOpen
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
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.ControlloListaControlliConnettoreOpen = New LanleRix.Forms.ListaControlliConnettoreOpenEsterna()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.Location = New System.Drawing.Point(632, 534)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(80, 23)
        Me.ButtonChiudi.TabIndex = 3
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'ControlloListaControlliConnettoreOpen
        '
        Me.ControlloListaControlliConnettoreOpen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloListaControlliConnettoreOpen.Location = New System.Drawing.Point(0, 0)
        Me.ControlloListaControlliConnettoreOpen.Name = "ControlloListaControlliConnettoreOpen"
        Me.ControlloListaControlliConnettoreOpen.Size = New System.Drawing.Size(720, 526)
        Me.ControlloListaControlliConnettoreOpen.TabIndex = 2
        '
        'FormGestioneConnettoriOpen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(719, 561)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.ControlloListaControlliConnettoreOpen)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(735, 600)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(735, 330)
        Me.Name = "FormGestioneConnettoriOpen"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormGestioneConnettoriOpen"
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents ControlloListaControlliConnettoreOpen As LanleRix.Forms.ListaControlliConnettoreOpenEsterna
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
End Class

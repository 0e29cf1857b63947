<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAnteprimaDiStampaGrafici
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
        Me.ButtonDuePagine = New System.Windows.Forms.Button
        Me.ButtonAutoZoom = New System.Windows.Forms.Button
        Me.LabelNumeroPagina = New System.Windows.Forms.Label
        Me.ButtonPaginaIndietro = New System.Windows.Forms.Button
        Me.ButtonPaginaAvanti = New System.Windows.Forms.Button
        Me.ControlloAnteprima = New System.Windows.Forms.PrintPreviewControl
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.ButtonZoomMeno = New System.Windows.Forms.Button
        Me.ButtonZoomPiù = New System.Windows.Forms.Button
        Me.ButtonStampa = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ButtonDuePagine
        '
        Me.ButtonDuePagine.Location = New System.Drawing.Point(536, 8)
        Me.ButtonDuePagine.Name = "ButtonDuePagine"
        Me.ButtonDuePagine.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDuePagine.TabIndex = 1
        Me.ButtonDuePagine.Text = "Due pagine"
        '
        'ButtonAutoZoom
        '
        Me.ButtonAutoZoom.Location = New System.Drawing.Point(168, 8)
        Me.ButtonAutoZoom.Name = "ButtonAutoZoom"
        Me.ButtonAutoZoom.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAutoZoom.TabIndex = 6
        Me.ButtonAutoZoom.Text = "Auto"
        '
        'LabelNumeroPagina
        '
        Me.LabelNumeroPagina.BackColor = System.Drawing.Color.White
        Me.LabelNumeroPagina.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNumeroPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNumeroPagina.Location = New System.Drawing.Point(408, 8)
        Me.LabelNumeroPagina.Name = "LabelNumeroPagina"
        Me.LabelNumeroPagina.Size = New System.Drawing.Size(40, 24)
        Me.LabelNumeroPagina.TabIndex = 3
        Me.LabelNumeroPagina.Text = "N"
        Me.LabelNumeroPagina.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonPaginaIndietro
        '
        Me.ButtonPaginaIndietro.Location = New System.Drawing.Point(328, 8)
        Me.ButtonPaginaIndietro.Name = "ButtonPaginaIndietro"
        Me.ButtonPaginaIndietro.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPaginaIndietro.TabIndex = 4
        Me.ButtonPaginaIndietro.Text = "<<"
        '
        'ButtonPaginaAvanti
        '
        Me.ButtonPaginaAvanti.Location = New System.Drawing.Point(456, 8)
        Me.ButtonPaginaAvanti.Name = "ButtonPaginaAvanti"
        Me.ButtonPaginaAvanti.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPaginaAvanti.TabIndex = 2
        Me.ButtonPaginaAvanti.Text = ">>"
        '
        'ControlloAnteprima
        '
        Me.ControlloAnteprima.AutoZoom = False
        Me.ControlloAnteprima.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ControlloAnteprima.Location = New System.Drawing.Point(0, 40)
        Me.ControlloAnteprima.Name = "ControlloAnteprima"
        Me.ControlloAnteprima.Size = New System.Drawing.Size(704, 232)
        Me.ControlloAnteprima.TabIndex = 9
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Location = New System.Drawing.Point(616, 8)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(64, 24)
        Me.ButtonChiudi.TabIndex = 0
        Me.ButtonChiudi.Text = "Chiudi"
        '
        'ButtonZoomMeno
        '
        Me.ButtonZoomMeno.Location = New System.Drawing.Point(248, 8)
        Me.ButtonZoomMeno.Name = "ButtonZoomMeno"
        Me.ButtonZoomMeno.Size = New System.Drawing.Size(75, 23)
        Me.ButtonZoomMeno.TabIndex = 5
        Me.ButtonZoomMeno.Text = "Zoom -"
        '
        'ButtonZoomPiù
        '
        Me.ButtonZoomPiù.Location = New System.Drawing.Point(88, 8)
        Me.ButtonZoomPiù.Name = "ButtonZoomPiù"
        Me.ButtonZoomPiù.Size = New System.Drawing.Size(75, 23)
        Me.ButtonZoomPiù.TabIndex = 7
        Me.ButtonZoomPiù.Text = "Zoom +"
        '
        'ButtonStampa
        '
        Me.ButtonStampa.Location = New System.Drawing.Point(8, 8)
        Me.ButtonStampa.Name = "ButtonStampa"
        Me.ButtonStampa.Size = New System.Drawing.Size(75, 23)
        Me.ButtonStampa.TabIndex = 8
        Me.ButtonStampa.Text = "Stampa"
        '
        'FormAnteprimaDiStampaGrafici
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 272)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.ButtonDuePagine)
        Me.Controls.Add(Me.ButtonPaginaAvanti)
        Me.Controls.Add(Me.LabelNumeroPagina)
        Me.Controls.Add(Me.ButtonPaginaIndietro)
        Me.Controls.Add(Me.ButtonZoomMeno)
        Me.Controls.Add(Me.ButtonAutoZoom)
        Me.Controls.Add(Me.ButtonZoomPiù)
        Me.Controls.Add(Me.ButtonStampa)
        Me.Controls.Add(Me.ControlloAnteprima)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(720, 310)
        Me.Name = "FormAnteprimaDiStampaGrafici"
        Me.ShowInTaskbar = False
        Me.Text = "Anteprima di stampa"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonDuePagine As System.Windows.Forms.Button
    Friend WithEvents ButtonAutoZoom As System.Windows.Forms.Button
    Friend WithEvents LabelNumeroPagina As System.Windows.Forms.Label
    Friend WithEvents ButtonPaginaIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonPaginaAvanti As System.Windows.Forms.Button
    Friend WithEvents ControlloAnteprima As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents ButtonZoomMeno As System.Windows.Forms.Button
    Friend WithEvents ButtonZoomPiù As System.Windows.Forms.Button
    Friend WithEvents ButtonStampa As System.Windows.Forms.Button
End Class

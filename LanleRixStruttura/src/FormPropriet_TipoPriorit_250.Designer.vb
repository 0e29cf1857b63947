<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàTipoPriorità250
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
    'Non modificarla usando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàTipoPriorità250))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelMinutiFix = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse = New System.Windows.Forms.Label()
        Me.TextBoxDescrizionePriorità = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePriorità = New System.Windows.Forms.Label()
        Me.NumericUpDownMinutiResponse = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownMinutiFix = New System.Windows.Forms.NumericUpDown()
        CType(Me.NumericUpDownMinutiResponse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMinutiFix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'LabelMinutiFix
        '
        Me.LabelMinutiFix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiFix, "LabelMinutiFix")
        Me.LabelMinutiFix.Name = "LabelMinutiFix"
        '
        'LabelMinutiResponse
        '
        Me.LabelMinutiResponse.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiResponse, "LabelMinutiResponse")
        Me.LabelMinutiResponse.Name = "LabelMinutiResponse"
        '
        'TextBoxDescrizionePriorità
        '
        resources.ApplyResources(Me.TextBoxDescrizionePriorità, "TextBoxDescrizionePriorità")
        Me.TextBoxDescrizionePriorità.Name = "TextBoxDescrizionePriorità"
        '
        'LabelDescrizionePriorità
        '
        Me.LabelDescrizionePriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizionePriorità, "LabelDescrizionePriorità")
        Me.LabelDescrizionePriorità.Name = "LabelDescrizionePriorità"
        '
        'NumericUpDownMinutiResponse
        '
        resources.ApplyResources(Me.NumericUpDownMinutiResponse, "NumericUpDownMinutiResponse")
        Me.NumericUpDownMinutiResponse.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDownMinutiResponse.Name = "NumericUpDownMinutiResponse"
        '
        'NumericUpDownMinutiFix
        '
        resources.ApplyResources(Me.NumericUpDownMinutiFix, "NumericUpDownMinutiFix")
        Me.NumericUpDownMinutiFix.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDownMinutiFix.Name = "NumericUpDownMinutiFix"
        '
        'FormProprietàTipoPriorità250
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.NumericUpDownMinutiFix)
        Me.Controls.Add(Me.NumericUpDownMinutiResponse)
        Me.Controls.Add(Me.TextBoxDescrizionePriorità)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelMinutiFix)
        Me.Controls.Add(Me.LabelMinutiResponse)
        Me.Controls.Add(Me.LabelDescrizionePriorità)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàTipoPriorità250"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.NumericUpDownMinutiResponse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMinutiFix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelMinutiFix As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizionePriorità As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePriorità As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownMinutiResponse As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownMinutiFix As System.Windows.Forms.NumericUpDown
End Class

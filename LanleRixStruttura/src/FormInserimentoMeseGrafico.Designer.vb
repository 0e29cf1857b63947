<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInserimentoMeseGrafico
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormInserimentoMeseGrafico))
        Me.LabelMese = New System.Windows.Forms.Label()
        Me.ComboBoxMese = New System.Windows.Forms.ComboBox()
        Me.LabelAnno = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxAnno = New System.Windows.Forms.TextBox()
        Me.MonthPicker1 = New LanleRix.Forms.MonthPicker()
        Me.SuspendLayout()
        '
        'LabelMese
        '
        resources.ApplyResources(Me.LabelMese, "LabelMese")
        Me.LabelMese.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMese.Name = "LabelMese"
        '
        'ComboBoxMese
        '
        resources.ApplyResources(Me.ComboBoxMese, "ComboBoxMese")
        Me.ComboBoxMese.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMese.Name = "ComboBoxMese"
        '
        'LabelAnno
        '
        resources.ApplyResources(Me.LabelAnno, "LabelAnno")
        Me.LabelAnno.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAnno.Name = "LabelAnno"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'TextBoxAnno
        '
        resources.ApplyResources(Me.TextBoxAnno, "TextBoxAnno")
        Me.TextBoxAnno.Name = "TextBoxAnno"
        '
        'MonthPicker1
        '
        resources.ApplyResources(Me.MonthPicker1, "MonthPicker1")
        Me.MonthPicker1.DataCorrente = New Date(2015, 2, 1, 0, 0, 0, 0)
        Me.MonthPicker1.Name = "MonthPicker1"
        Me.MonthPicker1.PrimaDataPossibile = New Date(0)
        '
        'FormInserimentoMeseGrafico
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.MonthPicker1)
        Me.Controls.Add(Me.LabelMese)
        Me.Controls.Add(Me.ComboBoxMese)
        Me.Controls.Add(Me.LabelAnno)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextBoxAnno)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInserimentoMeseGrafico"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelMese As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMese As System.Windows.Forms.ComboBox
    Friend WithEvents LabelAnno As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxAnno As System.Windows.Forms.TextBox
    Friend WithEvents MonthPicker1 As LanleRix.Forms.MonthPicker

End Class

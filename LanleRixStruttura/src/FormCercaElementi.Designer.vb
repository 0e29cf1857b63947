<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCercaElementi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCercaElementi))
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxChiaveRicerca = New System.Windows.Forms.TextBox()
        Me.LabelChiaveRicerca = New System.Windows.Forms.Label()
        Me.CheckBoxRicercaElementiScaricati = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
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
        'TextBoxChiaveRicerca
        '
        resources.ApplyResources(Me.TextBoxChiaveRicerca, "TextBoxChiaveRicerca")
        Me.TextBoxChiaveRicerca.Name = "TextBoxChiaveRicerca"
        '
        'LabelChiaveRicerca
        '
        Me.LabelChiaveRicerca.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelChiaveRicerca, "LabelChiaveRicerca")
        Me.LabelChiaveRicerca.Name = "LabelChiaveRicerca"
        '
        'CheckBoxRicercaElementiScaricati
        '
        resources.ApplyResources(Me.CheckBoxRicercaElementiScaricati, "CheckBoxRicercaElementiScaricati")
        Me.CheckBoxRicercaElementiScaricati.Name = "CheckBoxRicercaElementiScaricati"
        Me.CheckBoxRicercaElementiScaricati.UseVisualStyleBackColor = True
        '
        'FormCercaElementi
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.CheckBoxRicercaElementiScaricati)
        Me.Controls.Add(Me.TextBoxChiaveRicerca)
        Me.Controls.Add(Me.LabelChiaveRicerca)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCercaElementi"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxChiaveRicerca As System.Windows.Forms.TextBox
    Friend WithEvents LabelChiaveRicerca As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRicercaElementiScaricati As System.Windows.Forms.CheckBox
End Class

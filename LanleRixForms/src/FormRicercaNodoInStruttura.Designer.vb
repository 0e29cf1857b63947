<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormRicercaNodoInStruttura
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRicercaNodoInStruttura))
        Me.TextBoxChiaveDiRicerca = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.FlowLayoutPanelDestra = New System.Windows.Forms.FlowLayoutPanel()
        Me.ListaDati = New LanleRix.ImageControls.ImageListBox()
        Me.FlowLayoutPanelDestra.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxChiaveDiRicerca
        '
        resources.ApplyResources(Me.TextBoxChiaveDiRicerca, "TextBoxChiaveDiRicerca")
        Me.TextBoxChiaveDiRicerca.Name = "TextBoxChiaveDiRicerca"
        '
        'LabelDescrizionePostazione
        '
        resources.ApplyResources(Me.LabelDescrizionePostazione, "LabelDescrizionePostazione")
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanelDestra
        '
        resources.ApplyResources(Me.FlowLayoutPanelDestra, "FlowLayoutPanelDestra")
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonOK)
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonAnnulla)
        Me.FlowLayoutPanelDestra.Name = "FlowLayoutPanelDestra"
        '
        'ListaDati
        '
        resources.ApplyResources(Me.ListaDati, "ListaDati")
        Me.ListaDati.Name = "ListaDati"
        Me.ListaDati.SelectedIndex = -1
        '
        'FormRicercaNodoInStruttura
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.FlowLayoutPanelDestra)
        Me.Controls.Add(Me.ListaDati)
        Me.Controls.Add(Me.TextBoxChiaveDiRicerca)
        Me.Controls.Add(Me.LabelDescrizionePostazione)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRicercaNodoInStruttura"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanelDestra.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBoxChiaveDiRicerca As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ListaDati As ImageControls.ImageListBox
    Friend WithEvents FlowLayoutPanelDestra As System.Windows.Forms.FlowLayoutPanel
End Class

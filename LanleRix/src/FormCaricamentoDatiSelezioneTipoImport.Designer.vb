<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormCaricamentoDatiSelezioneTipoImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiSelezioneTipoImport))
        Me.ButtonAggiornaECrea = New System.Windows.Forms.Button()
        Me.PictureBoxQuestion = New System.Windows.Forms.PictureBox()
        Me.ButtonCreaSolo = New System.Windows.Forms.Button()
        Me.ButtonAggiornaSolo = New System.Windows.Forms.Button()
        Me.LabelDomanda = New System.Windows.Forms.Label()
        Me.ButtonAnnullaImport = New System.Windows.Forms.Button()
        CType(Me.PictureBoxQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonAggiornaECrea
        '
        resources.ApplyResources(Me.ButtonAggiornaECrea, "ButtonAggiornaECrea")
        Me.ButtonAggiornaECrea.Name = "ButtonAggiornaECrea"
        '
        'PictureBoxQuestion
        '
        resources.ApplyResources(Me.PictureBoxQuestion, "PictureBoxQuestion")
        Me.PictureBoxQuestion.Name = "PictureBoxQuestion"
        Me.PictureBoxQuestion.TabStop = False
        '
        'ButtonCreaSolo
        '
        resources.ApplyResources(Me.ButtonCreaSolo, "ButtonCreaSolo")
        Me.ButtonCreaSolo.Name = "ButtonCreaSolo"
        '
        'ButtonAggiornaSolo
        '
        resources.ApplyResources(Me.ButtonAggiornaSolo, "ButtonAggiornaSolo")
        Me.ButtonAggiornaSolo.Name = "ButtonAggiornaSolo"
        '
        'LabelDomanda
        '
        Me.LabelDomanda.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDomanda, "LabelDomanda")
        Me.LabelDomanda.Name = "LabelDomanda"
        '
        'ButtonAnnullaImport
        '
        Me.ButtonAnnullaImport.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnullaImport, "ButtonAnnullaImport")
        Me.ButtonAnnullaImport.Name = "ButtonAnnullaImport"
        '
        'FormCaricamentoDatiSelezioneTipoImport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnullaImport
        Me.Controls.Add(Me.ButtonAnnullaImport)
        Me.Controls.Add(Me.ButtonAggiornaECrea)
        Me.Controls.Add(Me.PictureBoxQuestion)
        Me.Controls.Add(Me.ButtonCreaSolo)
        Me.Controls.Add(Me.ButtonAggiornaSolo)
        Me.Controls.Add(Me.LabelDomanda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCaricamentoDatiSelezioneTipoImport"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonAggiornaECrea As Button
    Friend WithEvents PictureBoxQuestion As PictureBox
    Friend WithEvents ButtonCreaSolo As Button
    Friend WithEvents ButtonAggiornaSolo As Button
    Friend WithEvents LabelDomanda As Label
    Friend WithEvents ButtonAnnullaImport As Button
End Class

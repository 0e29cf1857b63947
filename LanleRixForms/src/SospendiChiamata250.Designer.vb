<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SospendiChiamata250
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SospendiChiamata250))
        Me.LabelDataSospensione2 = New System.Windows.Forms.Label()
        Me.LabelDataSospensione1 = New System.Windows.Forms.Label()
        Me.TextBoxNoteSospensione = New System.Windows.Forms.TextBox()
        Me.LabelNoteSospensione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione2 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione1 = New System.Windows.Forms.Label()
        Me.LabelOperatoreSospensione2 = New System.Windows.Forms.Label()
        Me.LabelOperatoreSospensione1 = New System.Windows.Forms.Label()
        Me.ImageComboTipiSospensione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipiSospensione = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata1 = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelDataSospensione2
        '
        Me.LabelDataSospensione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataSospensione2, "LabelDataSospensione2")
        Me.LabelDataSospensione2.Name = "LabelDataSospensione2"
        '
        'LabelDataSospensione1
        '
        Me.LabelDataSospensione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataSospensione1, "LabelDataSospensione1")
        Me.LabelDataSospensione1.Name = "LabelDataSospensione1"
        '
        'TextBoxNoteSospensione
        '
        resources.ApplyResources(Me.TextBoxNoteSospensione, "TextBoxNoteSospensione")
        Me.TextBoxNoteSospensione.Name = "TextBoxNoteSospensione"
        '
        'LabelNoteSospensione
        '
        Me.LabelNoteSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteSospensione, "LabelNoteSospensione")
        Me.LabelNoteSospensione.Name = "LabelNoteSospensione"
        '
        'LabelDescrizioneOrganizzazione2
        '
        Me.LabelDescrizioneOrganizzazione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDescrizioneOrganizzazione2, "LabelDescrizioneOrganizzazione2")
        Me.LabelDescrizioneOrganizzazione2.Name = "LabelDescrizioneOrganizzazione2"
        '
        'LabelDescrizioneOrganizzazione1
        '
        Me.LabelDescrizioneOrganizzazione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneOrganizzazione1, "LabelDescrizioneOrganizzazione1")
        Me.LabelDescrizioneOrganizzazione1.Name = "LabelDescrizioneOrganizzazione1"
        '
        'LabelOperatoreSospensione2
        '
        Me.LabelOperatoreSospensione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreSospensione2, "LabelOperatoreSospensione2")
        Me.LabelOperatoreSospensione2.Name = "LabelOperatoreSospensione2"
        '
        'LabelOperatoreSospensione1
        '
        Me.LabelOperatoreSospensione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreSospensione1, "LabelOperatoreSospensione1")
        Me.LabelOperatoreSospensione1.Name = "LabelOperatoreSospensione1"
        '
        'ImageComboTipiSospensione
        '
        resources.ApplyResources(Me.ImageComboTipiSospensione, "ImageComboTipiSospensione")
        Me.ImageComboTipiSospensione.Name = "ImageComboTipiSospensione"
        Me.ImageComboTipiSospensione.SelectedIndex = -1
        '
        'LabelTipiSospensione
        '
        Me.LabelTipiSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiSospensione, "LabelTipiSospensione")
        Me.LabelTipiSospensione.Name = "LabelTipiSospensione"
        '
        'LabelNumeroChiamata1
        '
        Me.LabelNumeroChiamata1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroChiamata1, "LabelNumeroChiamata1")
        Me.LabelNumeroChiamata1.Name = "LabelNumeroChiamata1"
        '
        'LabelNumeroChiamata2
        '
        Me.LabelNumeroChiamata2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNumeroChiamata2, "LabelNumeroChiamata2")
        Me.LabelNumeroChiamata2.Name = "LabelNumeroChiamata2"
        '
        'SospendiChiamata
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDataSospensione2)
        Me.Controls.Add(Me.LabelDataSospensione1)
        Me.Controls.Add(Me.TextBoxNoteSospensione)
        Me.Controls.Add(Me.LabelNoteSospensione)
        Me.Controls.Add(Me.LabelDescrizioneOrganizzazione2)
        Me.Controls.Add(Me.LabelDescrizioneOrganizzazione1)
        Me.Controls.Add(Me.LabelOperatoreSospensione2)
        Me.Controls.Add(Me.LabelOperatoreSospensione1)
        Me.Controls.Add(Me.ImageComboTipiSospensione)
        Me.Controls.Add(Me.LabelTipiSospensione)
        Me.Controls.Add(Me.LabelNumeroChiamata1)
        Me.Controls.Add(Me.LabelNumeroChiamata2)
        Me.Name = "SospendiChiamata"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDataSospensione2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensione1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteSospensione As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOrganizzazione2 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOrganizzazione1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreSospensione2 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreSospensione1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSospensione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipiSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata1 As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata2 As System.Windows.Forms.Label

End Class

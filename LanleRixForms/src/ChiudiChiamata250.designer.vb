<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChiudiChiamata250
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChiudiChiamata250))
        Me.LabelDataChiusura1 = New System.Windows.Forms.Label()
        Me.LabelDataChiusura2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteRiparazione = New System.Windows.Forms.TextBox()
        Me.LabelNoteRiparazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione2 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione1 = New System.Windows.Forms.Label()
        Me.LabelOperatoreChiusura2 = New System.Windows.Forms.Label()
        Me.LabelOperatoreChiusura1 = New System.Windows.Forms.Label()
        Me.ImageComboTipiRiparazione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipiRiparazione = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata1 = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelDataChiusura1
        '
        Me.LabelDataChiusura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataChiusura1, "LabelDataChiusura1")
        Me.LabelDataChiusura1.Name = "LabelDataChiusura1"
        '
        'LabelDataChiusura2
        '
        Me.LabelDataChiusura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataChiusura2, "LabelDataChiusura2")
        Me.LabelDataChiusura2.Name = "LabelDataChiusura2"
        '
        'TextBoxNoteRiparazione
        '
        resources.ApplyResources(Me.TextBoxNoteRiparazione, "TextBoxNoteRiparazione")
        Me.TextBoxNoteRiparazione.Name = "TextBoxNoteRiparazione"
        '
        'LabelNoteRiparazione
        '
        Me.LabelNoteRiparazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteRiparazione, "LabelNoteRiparazione")
        Me.LabelNoteRiparazione.Name = "LabelNoteRiparazione"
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
        'LabelOperatoreChiusura2
        '
        Me.LabelOperatoreChiusura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelOperatoreChiusura2, "LabelOperatoreChiusura2")
        Me.LabelOperatoreChiusura2.Name = "LabelOperatoreChiusura2"
        '
        'LabelOperatoreChiusura1
        '
        Me.LabelOperatoreChiusura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreChiusura1, "LabelOperatoreChiusura1")
        Me.LabelOperatoreChiusura1.Name = "LabelOperatoreChiusura1"
        '
        'ImageComboTipiRiparazione
        '
        resources.ApplyResources(Me.ImageComboTipiRiparazione, "ImageComboTipiRiparazione")
        Me.ImageComboTipiRiparazione.Name = "ImageComboTipiRiparazione"
        Me.ImageComboTipiRiparazione.SelectedIndex = -1
        '
        'LabelTipiRiparazione
        '
        Me.LabelTipiRiparazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiRiparazione, "LabelTipiRiparazione")
        Me.LabelTipiRiparazione.Name = "LabelTipiRiparazione"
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
        'ChiudiChiamata250
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDataChiusura1)
        Me.Controls.Add(Me.LabelDataChiusura2)
        Me.Controls.Add(Me.TextBoxNoteRiparazione)
        Me.Controls.Add(Me.LabelNoteRiparazione)
        Me.Controls.Add(Me.LabelDescrizioneOrganizzazione2)
        Me.Controls.Add(Me.LabelDescrizioneOrganizzazione1)
        Me.Controls.Add(Me.LabelOperatoreChiusura2)
        Me.Controls.Add(Me.LabelOperatoreChiusura1)
        Me.Controls.Add(Me.ImageComboTipiRiparazione)
        Me.Controls.Add(Me.LabelTipiRiparazione)
        Me.Controls.Add(Me.LabelNumeroChiamata1)
        Me.Controls.Add(Me.LabelNumeroChiamata2)
        Me.Name = "ChiudiChiamata"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDataChiusura1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataChiusura2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteRiparazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteRiparazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOrganizzazione2 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOrganizzazione1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreChiusura2 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreChiusura1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiRiparazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipiRiparazione As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata1 As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata2 As System.Windows.Forms.Label
End Class

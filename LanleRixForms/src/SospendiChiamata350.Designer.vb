<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SospendiChiamata350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SospendiChiamata350))
        Me.LabelDataSospensione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataSospensione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.LabelLoginOperatoreSospensione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneLoginOperatoreSospensione = New System.Windows.Forms.Label()
        Me.ImageComboTipiSospensione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipiSospensione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelStatoChiamata = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelDataSospensione
        '
        Me.LabelDataSospensione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataSospensione, "LabelDataSospensione")
        Me.LabelDataSospensione.Name = "LabelDataSospensione"
        '
        'LabelDescrizioneDataSospensione
        '
        Me.LabelDescrizioneDataSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneDataSospensione, "LabelDescrizioneDataSospensione")
        Me.LabelDescrizioneDataSospensione.Name = "LabelDescrizioneDataSospensione"
        '
        'LabelDescrizioneOrganizzazione
        '
        resources.ApplyResources(Me.LabelDescrizioneOrganizzazione, "LabelDescrizioneOrganizzazione")
        Me.LabelDescrizioneOrganizzazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDescrizioneOrganizzazione.Name = "LabelDescrizioneOrganizzazione"
        '
        'LabelDescrizioneDescrizioneOrganizzazione
        '
        Me.LabelDescrizioneDescrizioneOrganizzazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneDescrizioneOrganizzazione, "LabelDescrizioneDescrizioneOrganizzazione")
        Me.LabelDescrizioneDescrizioneOrganizzazione.Name = "LabelDescrizioneDescrizioneOrganizzazione"
        '
        'LabelLoginOperatoreSospensione
        '
        Me.LabelLoginOperatoreSospensione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelLoginOperatoreSospensione, "LabelLoginOperatoreSospensione")
        Me.LabelLoginOperatoreSospensione.Name = "LabelLoginOperatoreSospensione"
        '
        'LabelDescrizioneLoginOperatoreSospensione
        '
        Me.LabelDescrizioneLoginOperatoreSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneLoginOperatoreSospensione, "LabelDescrizioneLoginOperatoreSospensione")
        Me.LabelDescrizioneLoginOperatoreSospensione.Name = "LabelDescrizioneLoginOperatoreSospensione"
        '
        'ImageComboTipiSospensione
        '
        resources.ApplyResources(Me.ImageComboTipiSospensione, "ImageComboTipiSospensione")
        Me.ImageComboTipiSospensione.Name = "ImageComboTipiSospensione"
        Me.ImageComboTipiSospensione.SelectedIndex = -1
        '
        'LabelDescrizioneTipiSospensione
        '
        Me.LabelDescrizioneTipiSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTipiSospensione, "LabelDescrizioneTipiSospensione")
        Me.LabelDescrizioneTipiSospensione.Name = "LabelDescrizioneTipiSospensione"
        '
        'LabelDescrizioneNumeroChiamata
        '
        Me.LabelDescrizioneNumeroChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneNumeroChiamata, "LabelDescrizioneNumeroChiamata")
        Me.LabelDescrizioneNumeroChiamata.Name = "LabelDescrizioneNumeroChiamata"
        '
        'LabelNumeroChiamata
        '
        resources.ApplyResources(Me.LabelNumeroChiamata, "LabelNumeroChiamata")
        Me.LabelNumeroChiamata.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNumeroChiamata.Name = "LabelNumeroChiamata"
        '
        'LabelDescrizioneStatoChiamata
        '
        Me.LabelDescrizioneStatoChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneStatoChiamata, "LabelDescrizioneStatoChiamata")
        Me.LabelDescrizioneStatoChiamata.Name = "LabelDescrizioneStatoChiamata"
        '
        'LabelStatoChiamata
        '
        resources.ApplyResources(Me.LabelStatoChiamata, "LabelStatoChiamata")
        Me.LabelStatoChiamata.BackColor = System.Drawing.Color.White
        Me.LabelStatoChiamata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoChiamata.ForeColor = System.Drawing.Color.Red
        Me.LabelStatoChiamata.Name = "LabelStatoChiamata"
        '
        'SospendiChiamata350
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDescrizioneStatoChiamata)
        Me.Controls.Add(Me.LabelStatoChiamata)
        Me.Controls.Add(Me.LabelDataSospensione)
        Me.Controls.Add(Me.LabelDescrizioneDataSospensione)
        Me.Controls.Add(Me.LabelDescrizioneOrganizzazione)
        Me.Controls.Add(Me.LabelDescrizioneDescrizioneOrganizzazione)
        Me.Controls.Add(Me.LabelLoginOperatoreSospensione)
        Me.Controls.Add(Me.LabelDescrizioneLoginOperatoreSospensione)
        Me.Controls.Add(Me.ImageComboTipiSospensione)
        Me.Controls.Add(Me.LabelDescrizioneTipiSospensione)
        Me.Controls.Add(Me.LabelDescrizioneNumeroChiamata)
        Me.Controls.Add(Me.LabelNumeroChiamata)
        Me.Name = "SospendiChiamata350"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDataSospensione As Label
    Friend WithEvents LabelDescrizioneDataSospensione As Label
    Friend WithEvents LabelDescrizioneOrganizzazione As Label
    Friend WithEvents LabelDescrizioneDescrizioneOrganizzazione As Label
    Friend WithEvents LabelLoginOperatoreSospensione As Label
    Friend WithEvents LabelDescrizioneLoginOperatoreSospensione As Label
    Friend WithEvents ImageComboTipiSospensione As ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipiSospensione As Label
    Friend WithEvents LabelDescrizioneNumeroChiamata As Label
    Friend WithEvents LabelNumeroChiamata As Label
    Friend WithEvents LabelDescrizioneStatoChiamata As Label
    Friend WithEvents LabelStatoChiamata As Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChiudiChiamata350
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChiudiChiamata350))
        Me.LabelDescrizioneDataChiusura = New System.Windows.Forms.Label()
        Me.LabelDataChiusura = New System.Windows.Forms.Label()
        Me.TextBoxNoteSoluzione = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneNoteSoluzione = New System.Windows.Forms.Label()
        Me.LabelLoginOperatoreChiusura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneLoginOperatoreChiusura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipiSoluzione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.ControlloSelezioneTipoSoluzione = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light()
        Me.SuspendLayout()
        '
        'LabelDescrizioneDataChiusura
        '
        Me.LabelDescrizioneDataChiusura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneDataChiusura, "LabelDescrizioneDataChiusura")
        Me.LabelDescrizioneDataChiusura.Name = "LabelDescrizioneDataChiusura"
        '
        'LabelDataChiusura
        '
        Me.LabelDataChiusura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataChiusura, "LabelDataChiusura")
        Me.LabelDataChiusura.Name = "LabelDataChiusura"
        '
        'TextBoxNoteSoluzione
        '
        resources.ApplyResources(Me.TextBoxNoteSoluzione, "TextBoxNoteSoluzione")
        Me.TextBoxNoteSoluzione.Name = "TextBoxNoteSoluzione"
        '
        'LabelDescrizioneNoteSoluzione
        '
        Me.LabelDescrizioneNoteSoluzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneNoteSoluzione, "LabelDescrizioneNoteSoluzione")
        Me.LabelDescrizioneNoteSoluzione.Name = "LabelDescrizioneNoteSoluzione"
        '
        'LabelLoginOperatoreChiusura
        '
        Me.LabelLoginOperatoreChiusura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelLoginOperatoreChiusura, "LabelLoginOperatoreChiusura")
        Me.LabelLoginOperatoreChiusura.Name = "LabelLoginOperatoreChiusura"
        '
        'LabelDescrizioneLoginOperatoreChiusura
        '
        Me.LabelDescrizioneLoginOperatoreChiusura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneLoginOperatoreChiusura, "LabelDescrizioneLoginOperatoreChiusura")
        Me.LabelDescrizioneLoginOperatoreChiusura.Name = "LabelDescrizioneLoginOperatoreChiusura"
        '
        'LabelDescrizioneTipiSoluzione
        '
        Me.LabelDescrizioneTipiSoluzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTipiSoluzione, "LabelDescrizioneTipiSoluzione")
        Me.LabelDescrizioneTipiSoluzione.Name = "LabelDescrizioneTipiSoluzione"
        '
        'LabelDescrizioneNumeroChiamata
        '
        Me.LabelDescrizioneNumeroChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneNumeroChiamata, "LabelDescrizioneNumeroChiamata")
        Me.LabelDescrizioneNumeroChiamata.Name = "LabelDescrizioneNumeroChiamata"
        '
        'LabelStatoChiamata
        '
        resources.ApplyResources(Me.LabelStatoChiamata, "LabelStatoChiamata")
        Me.LabelStatoChiamata.BackColor = System.Drawing.Color.White
        Me.LabelStatoChiamata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoChiamata.ForeColor = System.Drawing.Color.Red
        Me.LabelStatoChiamata.Name = "LabelStatoChiamata"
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
        'ControlloSelezioneTipoSoluzione
        '
        resources.ApplyResources(Me.ControlloSelezioneTipoSoluzione, "ControlloSelezioneTipoSoluzione")
        Me.ControlloSelezioneTipoSoluzione.Name = "ControlloSelezioneTipoSoluzione"
        Me.ControlloSelezioneTipoSoluzione.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'ChiudiChiamata350
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDescrizioneOrganizzazione)
        Me.Controls.Add(Me.LabelDescrizioneDescrizioneOrganizzazione)
        Me.Controls.Add(Me.LabelDescrizioneStatoChiamata)
        Me.Controls.Add(Me.LabelStatoChiamata)
        Me.Controls.Add(Me.LabelNumeroChiamata)
        Me.Controls.Add(Me.LabelDescrizioneDataChiusura)
        Me.Controls.Add(Me.LabelDataChiusura)
        Me.Controls.Add(Me.TextBoxNoteSoluzione)
        Me.Controls.Add(Me.LabelDescrizioneNoteSoluzione)
        Me.Controls.Add(Me.LabelLoginOperatoreChiusura)
        Me.Controls.Add(Me.LabelDescrizioneLoginOperatoreChiusura)
        Me.Controls.Add(Me.LabelDescrizioneTipiSoluzione)
        Me.Controls.Add(Me.LabelDescrizioneNumeroChiamata)
        Me.Controls.Add(Me.ControlloSelezioneTipoSoluzione)
        Me.Name = "ChiudiChiamata350"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDescrizioneDataChiusura As System.Windows.Forms.Label
    Friend WithEvents LabelDataChiusura As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteSoluzione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneNoteSoluzione As System.Windows.Forms.Label
    Friend WithEvents LabelLoginOperatoreChiusura As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneLoginOperatoreChiusura As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipiSoluzione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelStatoChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneStatoChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDescrizioneOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents ControlloSelezioneTipoSoluzione As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light
End Class

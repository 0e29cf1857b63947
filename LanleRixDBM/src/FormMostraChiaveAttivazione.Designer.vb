<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMostraChiaveAttivazione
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMostraChiaveAttivazione))
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelScadenzaLicenza = New System.Windows.Forms.Label()
        Me.LabelScadenzaLicenza1 = New System.Windows.Forms.Label()
        Me.LabelVersioneDellaChiave = New System.Windows.Forms.Label()
        Me.LabelVersioneDellaChiave1 = New System.Windows.Forms.Label()
        Me.LabelApplicazioneChiave = New System.Windows.Forms.Label()
        Me.LabelNomeDataBase = New System.Windows.Forms.Label()
        Me.LabelNomeDataBase1 = New System.Windows.Forms.Label()
        Me.LabelLicenziatoA = New System.Windows.Forms.Label()
        Me.LabelNumeroOggettiAggiornabili = New System.Windows.Forms.Label()
        Me.LabelNumeroOggettiCreabili = New System.Windows.Forms.Label()
        Me.LabelNomeServer = New System.Windows.Forms.Label()
        Me.LabelDataLicenza = New System.Windows.Forms.Label()
        Me.LabelDataLicenza1 = New System.Windows.Forms.Label()
        Me.LabelLicenzaLogiXSCCMStatus = New System.Windows.Forms.Label()
        Me.LabelLicenzaLogiXSCCM = New System.Windows.Forms.Label()
        Me.LabelLicenzaLanleRixConStatus = New System.Windows.Forms.Label()
        Me.LabelLicenzaLanleRixCon = New System.Windows.Forms.Label()
        Me.LabelNumeroOggettiAggiornabili1 = New System.Windows.Forms.Label()
        Me.LabelNumeroOggettiCreabili1 = New System.Windows.Forms.Label()
        Me.LabelLicenziatoA1 = New System.Windows.Forms.Label()
        Me.LabelTipoLicenza = New System.Windows.Forms.Label()
        Me.LabelNomeServer1 = New System.Windows.Forms.Label()
        Me.ErrorProviderParametriDiscordanti = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.ErrorProviderParametriDiscordanti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LabelScadenzaLicenza)
        Me.Panel1.Controls.Add(Me.LabelScadenzaLicenza1)
        Me.Panel1.Controls.Add(Me.LabelVersioneDellaChiave)
        Me.Panel1.Controls.Add(Me.LabelVersioneDellaChiave1)
        Me.Panel1.Controls.Add(Me.LabelApplicazioneChiave)
        Me.Panel1.Controls.Add(Me.LabelNomeDataBase)
        Me.Panel1.Controls.Add(Me.LabelNomeDataBase1)
        Me.Panel1.Controls.Add(Me.LabelLicenziatoA)
        Me.Panel1.Controls.Add(Me.LabelNumeroOggettiAggiornabili)
        Me.Panel1.Controls.Add(Me.LabelNumeroOggettiCreabili)
        Me.Panel1.Controls.Add(Me.LabelNomeServer)
        Me.Panel1.Controls.Add(Me.LabelDataLicenza)
        Me.Panel1.Controls.Add(Me.LabelDataLicenza1)
        Me.Panel1.Controls.Add(Me.LabelLicenzaLogiXSCCMStatus)
        Me.Panel1.Controls.Add(Me.LabelLicenzaLogiXSCCM)
        Me.Panel1.Controls.Add(Me.LabelLicenzaLanleRixConStatus)
        Me.Panel1.Controls.Add(Me.LabelLicenzaLanleRixCon)
        Me.Panel1.Controls.Add(Me.LabelNumeroOggettiAggiornabili1)
        Me.Panel1.Controls.Add(Me.LabelNumeroOggettiCreabili1)
        Me.Panel1.Controls.Add(Me.LabelLicenziatoA1)
        Me.Panel1.Controls.Add(Me.LabelTipoLicenza)
        Me.Panel1.Controls.Add(Me.LabelNomeServer1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'LabelScadenzaLicenza
        '
        Me.LabelScadenzaLicenza.BackColor = System.Drawing.Color.White
        Me.LabelScadenzaLicenza.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelScadenzaLicenza, "LabelScadenzaLicenza")
        Me.LabelScadenzaLicenza.ForeColor = System.Drawing.Color.Red
        Me.LabelScadenzaLicenza.Name = "LabelScadenzaLicenza"
        '
        'LabelScadenzaLicenza1
        '
        Me.LabelScadenzaLicenza1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelScadenzaLicenza1, "LabelScadenzaLicenza1")
        Me.LabelScadenzaLicenza1.Name = "LabelScadenzaLicenza1"
        '
        'LabelVersioneDellaChiave
        '
        resources.ApplyResources(Me.LabelVersioneDellaChiave, "LabelVersioneDellaChiave")
        Me.LabelVersioneDellaChiave.BackColor = System.Drawing.Color.White
        Me.LabelVersioneDellaChiave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVersioneDellaChiave.Name = "LabelVersioneDellaChiave"
        '
        'LabelVersioneDellaChiave1
        '
        Me.LabelVersioneDellaChiave1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersioneDellaChiave1, "LabelVersioneDellaChiave1")
        Me.LabelVersioneDellaChiave1.Name = "LabelVersioneDellaChiave1"
        '
        'LabelApplicazioneChiave
        '
        Me.LabelApplicazioneChiave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelApplicazioneChiave, "LabelApplicazioneChiave")
        Me.LabelApplicazioneChiave.ForeColor = System.Drawing.Color.Green
        Me.LabelApplicazioneChiave.Name = "LabelApplicazioneChiave"
        '
        'LabelNomeDataBase
        '
        Me.LabelNomeDataBase.BackColor = System.Drawing.Color.White
        Me.LabelNomeDataBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelNomeDataBase, "LabelNomeDataBase")
        Me.LabelNomeDataBase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
        '
        'LabelNomeDataBase1
        '
        Me.LabelNomeDataBase1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeDataBase1, "LabelNomeDataBase1")
        Me.LabelNomeDataBase1.Name = "LabelNomeDataBase1"
        '
        'LabelLicenziatoA
        '
        Me.LabelLicenziatoA.BackColor = System.Drawing.Color.White
        Me.LabelLicenziatoA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelLicenziatoA, "LabelLicenziatoA")
        Me.LabelLicenziatoA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLicenziatoA.Name = "LabelLicenziatoA"
        '
        'LabelNumeroOggettiAggiornabili
        '
        Me.LabelNumeroOggettiAggiornabili.BackColor = System.Drawing.Color.White
        Me.LabelNumeroOggettiAggiornabili.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelNumeroOggettiAggiornabili, "LabelNumeroOggettiAggiornabili")
        Me.LabelNumeroOggettiAggiornabili.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelNumeroOggettiAggiornabili.Name = "LabelNumeroOggettiAggiornabili"
        '
        'LabelNumeroOggettiCreabili
        '
        Me.LabelNumeroOggettiCreabili.BackColor = System.Drawing.Color.White
        Me.LabelNumeroOggettiCreabili.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelNumeroOggettiCreabili, "LabelNumeroOggettiCreabili")
        Me.LabelNumeroOggettiCreabili.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelNumeroOggettiCreabili.Name = "LabelNumeroOggettiCreabili"
        '
        'LabelNomeServer
        '
        Me.LabelNomeServer.BackColor = System.Drawing.Color.White
        Me.LabelNomeServer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelNomeServer, "LabelNomeServer")
        Me.LabelNomeServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelNomeServer.Name = "LabelNomeServer"
        '
        'LabelDataLicenza
        '
        Me.LabelDataLicenza.BackColor = System.Drawing.Color.White
        Me.LabelDataLicenza.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelDataLicenza, "LabelDataLicenza")
        Me.LabelDataLicenza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDataLicenza.Name = "LabelDataLicenza"
        '
        'LabelDataLicenza1
        '
        Me.LabelDataLicenza1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataLicenza1, "LabelDataLicenza1")
        Me.LabelDataLicenza1.Name = "LabelDataLicenza1"
        '
        'LabelLicenzaLogiXSCCMStatus
        '
        Me.LabelLicenzaLogiXSCCMStatus.BackColor = System.Drawing.Color.White
        Me.LabelLicenzaLogiXSCCMStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelLicenzaLogiXSCCMStatus, "LabelLicenzaLogiXSCCMStatus")
        Me.LabelLicenzaLogiXSCCMStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLicenzaLogiXSCCMStatus.Name = "LabelLicenzaLogiXSCCMStatus"
        '
        'LabelLicenzaLogiXSCCM
        '
        Me.LabelLicenzaLogiXSCCM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLicenzaLogiXSCCM, "LabelLicenzaLogiXSCCM")
        Me.LabelLicenzaLogiXSCCM.Name = "LabelLicenzaLogiXSCCM"
        '
        'LabelLicenzaLanleRixConStatus
        '
        Me.LabelLicenzaLanleRixConStatus.BackColor = System.Drawing.Color.White
        Me.LabelLicenzaLanleRixConStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelLicenzaLanleRixConStatus, "LabelLicenzaLanleRixConStatus")
        Me.LabelLicenzaLanleRixConStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLicenzaLanleRixConStatus.Name = "LabelLicenzaLanleRixConStatus"
        '
        'LabelLicenzaLanleRixCon
        '
        Me.LabelLicenzaLanleRixCon.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLicenzaLanleRixCon, "LabelLicenzaLanleRixCon")
        Me.LabelLicenzaLanleRixCon.Name = "LabelLicenzaLanleRixCon"
        '
        'LabelNumeroOggettiAggiornabili1
        '
        Me.LabelNumeroOggettiAggiornabili1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroOggettiAggiornabili1, "LabelNumeroOggettiAggiornabili1")
        Me.LabelNumeroOggettiAggiornabili1.Name = "LabelNumeroOggettiAggiornabili1"
        '
        'LabelNumeroOggettiCreabili1
        '
        Me.LabelNumeroOggettiCreabili1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroOggettiCreabili1, "LabelNumeroOggettiCreabili1")
        Me.LabelNumeroOggettiCreabili1.Name = "LabelNumeroOggettiCreabili1"
        '
        'LabelLicenziatoA1
        '
        Me.LabelLicenziatoA1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLicenziatoA1, "LabelLicenziatoA1")
        Me.LabelLicenziatoA1.Name = "LabelLicenziatoA1"
        '
        'LabelTipoLicenza
        '
        Me.LabelTipoLicenza.BackColor = System.Drawing.Color.Red
        Me.LabelTipoLicenza.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelTipoLicenza, "LabelTipoLicenza")
        Me.LabelTipoLicenza.ForeColor = System.Drawing.Color.White
        Me.LabelTipoLicenza.Name = "LabelTipoLicenza"
        '
        'LabelNomeServer1
        '
        Me.LabelNomeServer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeServer1, "LabelNomeServer1")
        Me.LabelNomeServer1.Name = "LabelNomeServer1"
        '
        'ErrorProviderParametriDiscordanti
        '
        Me.ErrorProviderParametriDiscordanti.ContainerControl = Me
        '
        'FormMostraChiaveAttivazione
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonChiudi
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMostraChiaveAttivazione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ErrorProviderParametriDiscordanti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelNumeroOggettiAggiornabili1 As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroOggettiCreabili1 As System.Windows.Forms.Label
    Friend WithEvents LabelLicenziatoA1 As System.Windows.Forms.Label
    Friend WithEvents LabelTipoLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer1 As System.Windows.Forms.Label
    Friend WithEvents LabelLicenzaLogiXSCCMStatus As System.Windows.Forms.Label
    Friend WithEvents LabelLicenzaLogiXSCCM As System.Windows.Forms.Label
    Friend WithEvents LabelLicenzaLanleRixConStatus As System.Windows.Forms.Label
    Friend WithEvents LabelLicenzaLanleRixCon As System.Windows.Forms.Label
    Friend WithEvents LabelDataLicenza1 As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer As System.Windows.Forms.Label
    Friend WithEvents LabelDataLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroOggettiCreabili As System.Windows.Forms.Label
    Friend WithEvents LabelLicenziatoA As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroOggettiAggiornabili As System.Windows.Forms.Label
    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelNomeDataBase1 As System.Windows.Forms.Label
    Friend WithEvents ErrorProviderParametriDiscordanti As System.Windows.Forms.ErrorProvider
    Friend WithEvents LabelApplicazioneChiave As System.Windows.Forms.Label
    Friend WithEvents LabelVersioneDellaChiave As System.Windows.Forms.Label
    Friend WithEvents LabelVersioneDellaChiave1 As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaLicenza1 As System.Windows.Forms.Label
End Class

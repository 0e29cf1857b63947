<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàConnessione350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàConnessione350))
        Me.LabelVersioneDatabase = New System.Windows.Forms.Label()
        Me.LabelDescrizioneVersioneDatabase = New System.Windows.Forms.Label()
        Me.ButtonDettaglioLicenza = New System.Windows.Forms.Button()
        Me.ButtonImpostaVersione = New System.Windows.Forms.Button()
        Me.ComboBoxVersioneApplicazione = New System.Windows.Forms.ComboBox()
        Me.LabelDescrizioneConfigurazione = New System.Windows.Forms.Label()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.LabelNomeDataBase = New System.Windows.Forms.Label()
        Me.LabelNomeServer = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeDataBase = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeServer = New System.Windows.Forms.Label()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.PictureBoxServerVietato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxServer = New System.Windows.Forms.PictureBox()
        Me.PictureBoxServerWarning = New System.Windows.Forms.PictureBox()
        Me.TextBoxStringaErrore = New System.Windows.Forms.TextBox()
        Me.PictureBoxServerCritical = New System.Windows.Forms.PictureBox()
        Me.LabelDimensioneMassimaAllegato = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDimensioneMassimaAllegato = New System.Windows.Forms.Label()
        Me.ButtonImpostaDimensioneMassimaAllegato = New System.Windows.Forms.Button()
        Me.LabelPermissionSetDesc = New System.Windows.Forms.Label()
        Me.LabelDescrizionePermissionSet = New System.Windows.Forms.Label()
        Me.ButtonModificaPermissionSet = New System.Windows.Forms.Button()
        CType(Me.PictureBoxServerVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxServerWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxServerCritical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelVersioneDatabase
        '
        Me.LabelVersioneDatabase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelVersioneDatabase, "LabelVersioneDatabase")
        Me.LabelVersioneDatabase.Name = "LabelVersioneDatabase"
        '
        'LabelDescrizioneVersioneDatabase
        '
        Me.LabelDescrizioneVersioneDatabase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneVersioneDatabase, "LabelDescrizioneVersioneDatabase")
        Me.LabelDescrizioneVersioneDatabase.Name = "LabelDescrizioneVersioneDatabase"
        '
        'ButtonDettaglioLicenza
        '
        resources.ApplyResources(Me.ButtonDettaglioLicenza, "ButtonDettaglioLicenza")
        Me.ButtonDettaglioLicenza.Name = "ButtonDettaglioLicenza"
        '
        'ButtonImpostaVersione
        '
        resources.ApplyResources(Me.ButtonImpostaVersione, "ButtonImpostaVersione")
        Me.ButtonImpostaVersione.Name = "ButtonImpostaVersione"
        '
        'ComboBoxVersioneApplicazione
        '
        Me.ComboBoxVersioneApplicazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxVersioneApplicazione, "ComboBoxVersioneApplicazione")
        Me.ComboBoxVersioneApplicazione.Name = "ComboBoxVersioneApplicazione"
        '
        'LabelDescrizioneConfigurazione
        '
        Me.LabelDescrizioneConfigurazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneConfigurazione, "LabelDescrizioneConfigurazione")
        Me.LabelDescrizioneConfigurazione.Name = "LabelDescrizioneConfigurazione"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'LabelNomeDataBase
        '
        Me.LabelNomeDataBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNomeDataBase, "LabelNomeDataBase")
        Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
        '
        'LabelNomeServer
        '
        Me.LabelNomeServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNomeServer, "LabelNomeServer")
        Me.LabelNomeServer.Name = "LabelNomeServer"
        '
        'LabelDescrizioneNomeDataBase
        '
        Me.LabelDescrizioneNomeDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneNomeDataBase, "LabelDescrizioneNomeDataBase")
        Me.LabelDescrizioneNomeDataBase.Name = "LabelDescrizioneNomeDataBase"
        '
        'LabelDescrizioneNomeServer
        '
        Me.LabelDescrizioneNomeServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneNomeServer, "LabelDescrizioneNomeServer")
        Me.LabelDescrizioneNomeServer.Name = "LabelDescrizioneNomeServer"
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        '
        'PictureBoxServerVietato
        '
        resources.ApplyResources(Me.PictureBoxServerVietato, "PictureBoxServerVietato")
        Me.PictureBoxServerVietato.Name = "PictureBoxServerVietato"
        Me.PictureBoxServerVietato.TabStop = False
        '
        'PictureBoxServer
        '
        resources.ApplyResources(Me.PictureBoxServer, "PictureBoxServer")
        Me.PictureBoxServer.Name = "PictureBoxServer"
        Me.PictureBoxServer.TabStop = False
        '
        'PictureBoxServerWarning
        '
        resources.ApplyResources(Me.PictureBoxServerWarning, "PictureBoxServerWarning")
        Me.PictureBoxServerWarning.Name = "PictureBoxServerWarning"
        Me.PictureBoxServerWarning.TabStop = False
        '
        'TextBoxStringaErrore
        '
        resources.ApplyResources(Me.TextBoxStringaErrore, "TextBoxStringaErrore")
        Me.TextBoxStringaErrore.Name = "TextBoxStringaErrore"
        Me.TextBoxStringaErrore.ReadOnly = True
        '
        'PictureBoxServerCritical
        '
        resources.ApplyResources(Me.PictureBoxServerCritical, "PictureBoxServerCritical")
        Me.PictureBoxServerCritical.Name = "PictureBoxServerCritical"
        Me.PictureBoxServerCritical.TabStop = False
        '
        'LabelDimensioneMassimaAllegato
        '
        Me.LabelDimensioneMassimaAllegato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDimensioneMassimaAllegato, "LabelDimensioneMassimaAllegato")
        Me.LabelDimensioneMassimaAllegato.Name = "LabelDimensioneMassimaAllegato"
        '
        'LabelDescrizioneDimensioneMassimaAllegato
        '
        Me.LabelDescrizioneDimensioneMassimaAllegato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneDimensioneMassimaAllegato, "LabelDescrizioneDimensioneMassimaAllegato")
        Me.LabelDescrizioneDimensioneMassimaAllegato.Name = "LabelDescrizioneDimensioneMassimaAllegato"
        '
        'ButtonImpostaDimensioneMassimaAllegato
        '
        resources.ApplyResources(Me.ButtonImpostaDimensioneMassimaAllegato, "ButtonImpostaDimensioneMassimaAllegato")
        Me.ButtonImpostaDimensioneMassimaAllegato.Name = "ButtonImpostaDimensioneMassimaAllegato"
        '
        'LabelPermissionSetDesc
        '
        Me.LabelPermissionSetDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelPermissionSetDesc, "LabelPermissionSetDesc")
        Me.LabelPermissionSetDesc.Name = "LabelPermissionSetDesc"
        '
        'LabelDescrizionePermissionSet
        '
        Me.LabelDescrizionePermissionSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizionePermissionSet, "LabelDescrizionePermissionSet")
        Me.LabelDescrizionePermissionSet.Name = "LabelDescrizionePermissionSet"
        '
        'ButtonModificaPermissionSet
        '
        resources.ApplyResources(Me.ButtonModificaPermissionSet, "ButtonModificaPermissionSet")
        Me.ButtonModificaPermissionSet.Name = "ButtonModificaPermissionSet"
        '
        'FormProprietàConnessione350
        '
        Me.AcceptButton = Me.ButtonChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelPermissionSetDesc)
        Me.Controls.Add(Me.LabelDescrizionePermissionSet)
        Me.Controls.Add(Me.ButtonModificaPermissionSet)
        Me.Controls.Add(Me.ButtonImpostaDimensioneMassimaAllegato)
        Me.Controls.Add(Me.LabelDimensioneMassimaAllegato)
        Me.Controls.Add(Me.LabelDescrizioneDimensioneMassimaAllegato)
        Me.Controls.Add(Me.LabelVersioneDatabase)
        Me.Controls.Add(Me.LabelNomeDataBase)
        Me.Controls.Add(Me.LabelNomeServer)
        Me.Controls.Add(Me.LabelDescrizioneVersioneDatabase)
        Me.Controls.Add(Me.ButtonDettaglioLicenza)
        Me.Controls.Add(Me.ButtonImpostaVersione)
        Me.Controls.Add(Me.ComboBoxVersioneApplicazione)
        Me.Controls.Add(Me.LabelDescrizioneConfigurazione)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.LabelDescrizioneNomeDataBase)
        Me.Controls.Add(Me.LabelDescrizioneNomeServer)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.PictureBoxServerVietato)
        Me.Controls.Add(Me.PictureBoxServer)
        Me.Controls.Add(Me.PictureBoxServerWarning)
        Me.Controls.Add(Me.TextBoxStringaErrore)
        Me.Controls.Add(Me.PictureBoxServerCritical)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàConnessione350"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxServerVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxServerWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxServerCritical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelVersioneDatabase As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneVersioneDatabase As System.Windows.Forms.Label
    Friend WithEvents ButtonDettaglioLicenza As System.Windows.Forms.Button
    Friend WithEvents ButtonImpostaVersione As System.Windows.Forms.Button
    Friend WithEvents ComboBoxVersioneApplicazione As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDescrizioneConfigurazione As System.Windows.Forms.Label
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeServer As System.Windows.Forms.Label
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents PictureBoxServerVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxServer As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxServerWarning As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxStringaErrore As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxServerCritical As System.Windows.Forms.PictureBox
    Friend WithEvents LabelDimensioneMassimaAllegato As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDimensioneMassimaAllegato As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaDimensioneMassimaAllegato As System.Windows.Forms.Button
    Friend WithEvents LabelPermissionSetDesc As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePermissionSet As System.Windows.Forms.Label
    Friend WithEvents ButtonModificaPermissionSet As System.Windows.Forms.Button
End Class

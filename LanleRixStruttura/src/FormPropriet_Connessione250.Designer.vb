<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàConnessione250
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàConnessione250))
        Me.LabelVersione2 = New System.Windows.Forms.Label()
        Me.LabelVersione = New System.Windows.Forms.Label()
        Me.ButtonDettaglioLicenza = New System.Windows.Forms.Button()
        Me.ButtonImpostaVersione = New System.Windows.Forms.Button()
        Me.ComboBoxVersioneApplicazione = New System.Windows.Forms.ComboBox()
        Me.LabelConfigurazione = New System.Windows.Forms.Label()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.LabelNomeDataBase2 = New System.Windows.Forms.Label()
        Me.LabelNomeServer2 = New System.Windows.Forms.Label()
        Me.LabelNomeDataBase = New System.Windows.Forms.Label()
        Me.LabelNomeServer = New System.Windows.Forms.Label()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.PictureBoxServerVietato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxServer = New System.Windows.Forms.PictureBox()
        Me.PictureBoxServerWarning = New System.Windows.Forms.PictureBox()
        Me.TextBoxStringaErrore = New System.Windows.Forms.TextBox()
        Me.PictureBoxServerCritical = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxServerVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxServerWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxServerCritical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelVersione2
        '
        Me.LabelVersione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelVersione2, "LabelVersione2")
        Me.LabelVersione2.Name = "LabelVersione2"
        '
        'LabelVersione
        '
        Me.LabelVersione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelVersione, "LabelVersione")
        Me.LabelVersione.Name = "LabelVersione"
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
        'LabelConfigurazione
        '
        Me.LabelConfigurazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelConfigurazione, "LabelConfigurazione")
        Me.LabelConfigurazione.Name = "LabelConfigurazione"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'LabelNomeDataBase2
        '
        Me.LabelNomeDataBase2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNomeDataBase2, "LabelNomeDataBase2")
        Me.LabelNomeDataBase2.Name = "LabelNomeDataBase2"
        '
        'LabelNomeServer2
        '
        Me.LabelNomeServer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNomeServer2, "LabelNomeServer2")
        Me.LabelNomeServer2.Name = "LabelNomeServer2"
        '
        'LabelNomeDataBase
        '
        Me.LabelNomeDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeDataBase, "LabelNomeDataBase")
        Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
        '
        'LabelNomeServer
        '
        Me.LabelNomeServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeServer, "LabelNomeServer")
        Me.LabelNomeServer.Name = "LabelNomeServer"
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
        'FormProprietàConnessione
        '
        Me.AcceptButton = Me.ButtonChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelVersione2)
        Me.Controls.Add(Me.LabelNomeDataBase2)
        Me.Controls.Add(Me.LabelNomeServer2)
        Me.Controls.Add(Me.LabelVersione)
        Me.Controls.Add(Me.ButtonDettaglioLicenza)
        Me.Controls.Add(Me.ButtonImpostaVersione)
        Me.Controls.Add(Me.ComboBoxVersioneApplicazione)
        Me.Controls.Add(Me.LabelConfigurazione)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.LabelNomeDataBase)
        Me.Controls.Add(Me.LabelNomeServer)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.PictureBoxServerVietato)
        Me.Controls.Add(Me.PictureBoxServer)
        Me.Controls.Add(Me.PictureBoxServerWarning)
        Me.Controls.Add(Me.TextBoxStringaErrore)
        Me.Controls.Add(Me.PictureBoxServerCritical)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàConnessione"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxServerVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxServerWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxServerCritical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelVersione2 As System.Windows.Forms.Label
    Friend WithEvents LabelVersione As System.Windows.Forms.Label
    Friend WithEvents ButtonDettaglioLicenza As System.Windows.Forms.Button
    Friend WithEvents ButtonImpostaVersione As System.Windows.Forms.Button
    Friend WithEvents ComboBoxVersioneApplicazione As System.Windows.Forms.ComboBox
    Friend WithEvents LabelConfigurazione As System.Windows.Forms.Label
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents LabelNomeDataBase2 As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer2 As System.Windows.Forms.Label
    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer As System.Windows.Forms.Label
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents PictureBoxServerVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxServer As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxServerWarning As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxStringaErrore As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxServerCritical As System.Windows.Forms.PictureBox
End Class

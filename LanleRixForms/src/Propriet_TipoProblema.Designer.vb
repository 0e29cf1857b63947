<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàTipoProblema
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
    'Può essere modificata in Progettazione Windows Form.  Per modificare il codice,
    'modificare invece il Progettazione Windows Form.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàTipoProblema))
        Me.TabControlTipoProblema = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.ControlloGenerale350 = New LanleRix.Forms.ControlloTipoProblemaGenerale350()
        Me.TabPageSupportoInterno = New System.Windows.Forms.TabPage()
        Me.ControlloSupportoInterno350 = New LanleRix.Forms.ControlloTipoProblemaSupportoInterno350()
        Me.TabPageSupportoEsterno = New System.Windows.Forms.TabPage()
        Me.ControlloSupportoEsterno350 = New LanleRix.Forms.ControlloTipoProblemaSupportoEsterno350()
        Me.TabPageTipiSospensione = New System.Windows.Forms.TabPage()
        Me.ControlloTipiSospensione350 = New LanleRix.Forms.ControlloTipoProblemaTipiSospensione350()
        Me.TabPageTipiSoluzione = New System.Windows.Forms.TabPage()
        Me.TabControlTipiSoluzioneAutorizzati = New System.Windows.Forms.TabControl()
        Me.TabPageTipiSoluzioneAutorizzatiChiusura = New System.Windows.Forms.TabPage()
        Me.ControlloTipiSoluzioneAutorizzatiChiusura350 = New LanleRix.Forms.ControlloTipoProblemaTipiSoluzioneAutorizzatiChiusura350()
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione = New System.Windows.Forms.TabPage()
        Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350 = New LanleRix.Forms.ControlloTipoProblemaTipiSoluzioneAutorizzatiDisapprovazione350()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.ControlloDocumenti350 = New LanleRix.Forms.ControlloTipoProblemaDocumenti350()
        Me.TabPageNote = New System.Windows.Forms.TabPage()
        Me.ControlloNote350 = New LanleRix.Forms.ControlloTipoProblemaNote350()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBoxTipoProblema3 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoProblema2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoProblema1 = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizioneProblema = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneProblema = New System.Windows.Forms.TextBox()
        Me.TabControlTipoProblema.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageSupportoInterno.SuspendLayout()
        Me.TabPageSupportoEsterno.SuspendLayout()
        Me.TabPageTipiSospensione.SuspendLayout()
        Me.TabPageTipiSoluzione.SuspendLayout()
        Me.TabControlTipiSoluzioneAutorizzati.SuspendLayout()
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.SuspendLayout()
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.SuspendLayout()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        CType(Me.PictureBoxTipoProblema3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoProblema2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoProblema1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControlTipoProblema
        '
        Me.TabControlTipoProblema.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlTipoProblema.Controls.Add(Me.TabPageGenerale)
        Me.TabControlTipoProblema.Controls.Add(Me.TabPageSupportoInterno)
        Me.TabControlTipoProblema.Controls.Add(Me.TabPageSupportoEsterno)
        Me.TabControlTipoProblema.Controls.Add(Me.TabPageTipiSospensione)
        Me.TabControlTipoProblema.Controls.Add(Me.TabPageTipiSoluzione)
        Me.TabControlTipoProblema.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlTipoProblema.Controls.Add(Me.TabPageNote)
        Me.TabControlTipoProblema.Location = New System.Drawing.Point(8, 48)
        Me.TabControlTipoProblema.Name = "TabControlTipoProblema"
        Me.TabControlTipoProblema.SelectedIndex = 0
        Me.TabControlTipoProblema.Size = New System.Drawing.Size(679, 520)
        Me.TabControlTipoProblema.TabIndex = 103
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.ControlloGenerale350)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Size = New System.Drawing.Size(671, 494)
        Me.TabPageGenerale.TabIndex = 12
        Me.TabPageGenerale.Text = "Generale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'ControlloGenerale350
        '
        Me.ControlloGenerale350.ControlloDaRenderizzare = False
        Me.ControlloGenerale350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenerale350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloGenerale350.Name = "ControlloGenerale350"
        Me.ControlloGenerale350.Size = New System.Drawing.Size(671, 494)
        Me.ControlloGenerale350.TabIndex = 0
        '
        'TabPageSupportoInterno
        '
        Me.TabPageSupportoInterno.Controls.Add(Me.ControlloSupportoInterno350)
        Me.TabPageSupportoInterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoInterno.Name = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.Size = New System.Drawing.Size(671, 494)
        Me.TabPageSupportoInterno.TabIndex = 8
        Me.TabPageSupportoInterno.Text = "Supporto interno"
        Me.TabPageSupportoInterno.UseVisualStyleBackColor = True
        '
        'ControlloSupportoInterno350
        '
        Me.ControlloSupportoInterno350.ControlloDaRenderizzare = False
        Me.ControlloSupportoInterno350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloSupportoInterno350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloSupportoInterno350.Name = "ControlloSupportoInterno350"
        Me.ControlloSupportoInterno350.Size = New System.Drawing.Size(671, 494)
        Me.ControlloSupportoInterno350.TabIndex = 0
        '
        'TabPageSupportoEsterno
        '
        Me.TabPageSupportoEsterno.Controls.Add(Me.ControlloSupportoEsterno350)
        Me.TabPageSupportoEsterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoEsterno.Name = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.Size = New System.Drawing.Size(671, 494)
        Me.TabPageSupportoEsterno.TabIndex = 7
        Me.TabPageSupportoEsterno.Text = "Supporto esterno"
        Me.TabPageSupportoEsterno.UseVisualStyleBackColor = True
        '
        'ControlloSupportoEsterno350
        '
        Me.ControlloSupportoEsterno350.ControlloDaRenderizzare = False
        Me.ControlloSupportoEsterno350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloSupportoEsterno350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloSupportoEsterno350.Name = "ControlloSupportoEsterno350"
        Me.ControlloSupportoEsterno350.Size = New System.Drawing.Size(671, 494)
        Me.ControlloSupportoEsterno350.TabIndex = 0
        '
        'TabPageTipiSospensione
        '
        Me.TabPageTipiSospensione.Controls.Add(Me.ControlloTipiSospensione350)
        Me.TabPageTipiSospensione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipiSospensione.Name = "TabPageTipiSospensione"
        Me.TabPageTipiSospensione.Size = New System.Drawing.Size(671, 494)
        Me.TabPageTipiSospensione.TabIndex = 9
        Me.TabPageTipiSospensione.Text = "Sospensioni"
        Me.TabPageTipiSospensione.UseVisualStyleBackColor = True
        '
        'ControlloTipiSospensione350
        '
        Me.ControlloTipiSospensione350.ControlloDaRenderizzare = False
        Me.ControlloTipiSospensione350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloTipiSospensione350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloTipiSospensione350.Name = "ControlloTipiSospensione350"
        Me.ControlloTipiSospensione350.Size = New System.Drawing.Size(671, 494)
        Me.ControlloTipiSospensione350.TabIndex = 0
        '
        'TabPageTipiSoluzione
        '
        Me.TabPageTipiSoluzione.Controls.Add(Me.TabControlTipiSoluzioneAutorizzati)
        Me.TabPageTipiSoluzione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipiSoluzione.Name = "TabPageTipiSoluzione"
        Me.TabPageTipiSoluzione.Size = New System.Drawing.Size(671, 494)
        Me.TabPageTipiSoluzione.TabIndex = 10
        Me.TabPageTipiSoluzione.Text = "Soluzioni"
        Me.TabPageTipiSoluzione.UseVisualStyleBackColor = True
        '
        'TabControlTipiSoluzioneAutorizzati
        '
        Me.TabControlTipiSoluzioneAutorizzati.Controls.Add(Me.TabPageTipiSoluzioneAutorizzatiChiusura)
        Me.TabControlTipiSoluzioneAutorizzati.Controls.Add(Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione)
        Me.TabControlTipiSoluzioneAutorizzati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlTipiSoluzioneAutorizzati.Location = New System.Drawing.Point(0, 0)
        Me.TabControlTipiSoluzioneAutorizzati.Name = "TabControlTipiSoluzioneAutorizzati"
        Me.TabControlTipiSoluzioneAutorizzati.SelectedIndex = 0
        Me.TabControlTipiSoluzioneAutorizzati.Size = New System.Drawing.Size(671, 494)
        Me.TabControlTipiSoluzioneAutorizzati.TabIndex = 1
        '
        'TabPageTipiSoluzioneAutorizzatiChiusura
        '
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.Controls.Add(Me.ControlloTipiSoluzioneAutorizzatiChiusura350)
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.Name = "TabPageTipiSoluzioneAutorizzatiChiusura"
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.Size = New System.Drawing.Size(663, 468)
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.TabIndex = 0
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.Text = "Autorizzati alla chiusura"
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.UseVisualStyleBackColor = True
        '
        'ControlloTipiSoluzioneAutorizzatiChiusura350
        '
        Me.ControlloTipiSoluzioneAutorizzatiChiusura350.ControlloDaRenderizzare = False
        Me.ControlloTipiSoluzioneAutorizzatiChiusura350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloTipiSoluzioneAutorizzatiChiusura350.Location = New System.Drawing.Point(3, 3)
        Me.ControlloTipiSoluzioneAutorizzatiChiusura350.Name = "ControlloTipiSoluzioneAutorizzatiChiusura350"
        Me.ControlloTipiSoluzioneAutorizzatiChiusura350.Size = New System.Drawing.Size(657, 462)
        Me.ControlloTipiSoluzioneAutorizzatiChiusura350.TabIndex = 0
        '
        'TabPageTipiSoluzioneAutorizzatiDisapprovazione
        '
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.Controls.Add(Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350)
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.Name = "TabPageTipiSoluzioneAutorizzatiDisapprovazione"
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.Size = New System.Drawing.Size(663, 468)
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.TabIndex = 1
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.Text = "Autorizzati alla disapprovazione"
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.UseVisualStyleBackColor = True
        '
        'ControlloTipiSoluzioneAutorizzatiDisapprovazione350
        '
        Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350.ControlloDaRenderizzare = False
        Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350.Location = New System.Drawing.Point(3, 3)
        Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350.Name = "ControlloTipiSoluzioneAutorizzatiDisapprovazione350"
        Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350.Size = New System.Drawing.Size(657, 462)
        Me.ControlloTipiSoluzioneAutorizzatiDisapprovazione350.TabIndex = 0
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ControlloDocumenti350)
        Me.TabPageDocumenti.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.Size = New System.Drawing.Size(671, 494)
        Me.TabPageDocumenti.TabIndex = 13
        Me.TabPageDocumenti.Text = "Documenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ControlloDocumenti350
        '
        Me.ControlloDocumenti350.ControlloDaRenderizzare = False
        Me.ControlloDocumenti350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloDocumenti350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloDocumenti350.Name = "ControlloDocumenti350"
        Me.ControlloDocumenti350.Size = New System.Drawing.Size(671, 494)
        Me.ControlloDocumenti350.TabIndex = 0
        '
        'TabPageNote
        '
        Me.TabPageNote.Controls.Add(Me.ControlloNote350)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Size = New System.Drawing.Size(671, 494)
        Me.TabPageNote.TabIndex = 11
        Me.TabPageNote.Text = "Note"
        Me.TabPageNote.UseVisualStyleBackColor = True
        '
        'ControlloNote350
        '
        Me.ControlloNote350.ControlloDaRenderizzare = False
        Me.ControlloNote350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloNote350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloNote350.Name = "ControlloNote350"
        Me.ControlloNote350.Size = New System.Drawing.Size(671, 494)
        Me.ControlloNote350.TabIndex = 0
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Trova")
        Me.ImageListBottoni.Images.SetKeyName(1, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(2, "Elimina")
        '
        'PictureBoxTipoProblema3
        '
        Me.PictureBoxTipoProblema3.Image = CType(resources.GetObject("PictureBoxTipoProblema3.Image"), System.Drawing.Image)
        Me.PictureBoxTipoProblema3.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoProblema3.Name = "PictureBoxTipoProblema3"
        Me.PictureBoxTipoProblema3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoProblema3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoProblema3.TabIndex = 122
        Me.PictureBoxTipoProblema3.TabStop = False
        Me.PictureBoxTipoProblema3.Visible = False
        '
        'PictureBoxTipoProblema2
        '
        Me.PictureBoxTipoProblema2.Image = CType(resources.GetObject("PictureBoxTipoProblema2.Image"), System.Drawing.Image)
        Me.PictureBoxTipoProblema2.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoProblema2.Name = "PictureBoxTipoProblema2"
        Me.PictureBoxTipoProblema2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoProblema2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoProblema2.TabIndex = 121
        Me.PictureBoxTipoProblema2.TabStop = False
        Me.PictureBoxTipoProblema2.Visible = False
        '
        'PictureBoxTipoProblema1
        '
        Me.PictureBoxTipoProblema1.Image = CType(resources.GetObject("PictureBoxTipoProblema1.Image"), System.Drawing.Image)
        Me.PictureBoxTipoProblema1.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxTipoProblema1.Name = "PictureBoxTipoProblema1"
        Me.PictureBoxTipoProblema1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoProblema1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoProblema1.TabIndex = 120
        Me.PictureBoxTipoProblema1.TabStop = False
        Me.PictureBoxTipoProblema1.Visible = False
        '
        'LabelDescrizioneProblema
        '
        Me.LabelDescrizioneProblema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneProblema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneProblema.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneProblema.Location = New System.Drawing.Point(32, 6)
        Me.LabelDescrizioneProblema.Name = "LabelDescrizioneProblema"
        Me.LabelDescrizioneProblema.Size = New System.Drawing.Size(648, 16)
        Me.LabelDescrizioneProblema.TabIndex = 96
        Me.LabelDescrizioneProblema.Text = "Descrizione problema"
        Me.LabelDescrizioneProblema.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizioneProblema
        '
        Me.TextBoxDescrizioneProblema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneProblema.Location = New System.Drawing.Point(32, 22)
        Me.TextBoxDescrizioneProblema.MaxLength = 255
        Me.TextBoxDescrizioneProblema.Name = "TextBoxDescrizioneProblema"
        Me.TextBoxDescrizioneProblema.Size = New System.Drawing.Size(648, 20)
        Me.TextBoxDescrizioneProblema.TabIndex = 97
        Me.TextBoxDescrizioneProblema.Text = "TextBoxDescrizioneProblema"
        '
        'ProprietàTipoProblema
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlTipoProblema)
        Me.Controls.Add(Me.PictureBoxTipoProblema1)
        Me.Controls.Add(Me.LabelDescrizioneProblema)
        Me.Controls.Add(Me.TextBoxDescrizioneProblema)
        Me.Controls.Add(Me.PictureBoxTipoProblema2)
        Me.Controls.Add(Me.PictureBoxTipoProblema3)
        Me.Name = "ProprietàTipoProblema"
        Me.Size = New System.Drawing.Size(695, 579)
        Me.TabControlTipoProblema.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageSupportoInterno.ResumeLayout(False)
        Me.TabPageSupportoEsterno.ResumeLayout(False)
        Me.TabPageTipiSospensione.ResumeLayout(False)
        Me.TabPageTipiSoluzione.ResumeLayout(False)
        Me.TabControlTipiSoluzioneAutorizzati.ResumeLayout(False)
        Me.TabPageTipiSoluzioneAutorizzatiChiusura.ResumeLayout(False)
        Me.TabPageTipiSoluzioneAutorizzatiDisapprovazione.ResumeLayout(False)
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageNote.ResumeLayout(False)
        CType(Me.PictureBoxTipoProblema3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoProblema2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoProblema1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControlTipoProblema As System.Windows.Forms.TabControl
    Friend WithEvents LabelDescrizioneProblema As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneProblema As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxTipoProblema1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTipoProblema3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTipoProblema2 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TabPageSupportoEsterno As System.Windows.Forms.TabPage
    Friend WithEvents ControlloSupportoEsterno350 As LanleRix.Forms.ControlloTipoProblemaSupportoEsterno350
    Friend WithEvents TabPageSupportoInterno As System.Windows.Forms.TabPage
    Friend WithEvents ControlloSupportoInterno350 As LanleRix.Forms.ControlloTipoProblemaSupportoInterno350
    Friend WithEvents TabPageTipiSospensione As System.Windows.Forms.TabPage
    Friend WithEvents TabPageTipiSoluzione As System.Windows.Forms.TabPage
    Friend WithEvents ControlloTipiSoluzioneAutorizzatiChiusura350 As LanleRix.Forms.ControlloTipoProblemaTipiSoluzioneAutorizzatiChiusura350
    Friend WithEvents ControlloTipiSospensione350 As LanleRix.Forms.ControlloTipoProblemaTipiSospensione350
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents ControlloGenerale350 As LanleRix.Forms.ControlloTipoProblemaGenerale350
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ControlloDocumenti350 As LanleRix.Forms.ControlloTipoProblemaDocumenti350
    Friend WithEvents ControlloNote350 As LanleRix.Forms.ControlloTipoProblemaNote350
    Friend WithEvents TabControlTipiSoluzioneAutorizzati As System.Windows.Forms.TabControl
    Friend WithEvents TabPageTipiSoluzioneAutorizzatiChiusura As System.Windows.Forms.TabPage
    Friend WithEvents TabPageTipiSoluzioneAutorizzatiDisapprovazione As System.Windows.Forms.TabPage
    Friend WithEvents ControlloTipiSoluzioneAutorizzatiDisapprovazione350 As LanleRix.Forms.ControlloTipoProblemaTipiSoluzioneAutorizzatiDisapprovazione350

End Class

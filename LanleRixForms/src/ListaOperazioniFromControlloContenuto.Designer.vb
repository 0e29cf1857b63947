<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListaOperazioniFromControlloContenuto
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

    'Richiesto da Progettazione
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione componenti
    'Può essere modificata in Progettazione componenti.
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListaOperazioniFromControlloContenuto))
        Me.LabelCodiceOperazioneFrom = New System.Windows.Forms.Label
        Me.PanelOperazione = New System.Windows.Forms.Panel
        Me.SplitContainerOperazione = New System.Windows.Forms.SplitContainer
        Me.LabelDescrizioneOperazioneFrom = New System.Windows.Forms.Label
        Me.LabelDescrizioneTipoSoluzione = New System.Windows.Forms.Label
        Me.PictureBoxTipoIconaTipoSoluzione = New System.Windows.Forms.PictureBox
        Me.ButtonRimuoviCollegamentoOperazioneFrom = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelOperazione.SuspendLayout()
        CType(Me.SplitContainerOperazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerOperazione.Panel1.SuspendLayout()
        Me.SplitContainerOperazione.Panel2.SuspendLayout()
        Me.SplitContainerOperazione.SuspendLayout()
        CType(Me.PictureBoxTipoIconaTipoSoluzione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelCodiceOperazioneFrom
        '
        Me.LabelCodiceOperazioneFrom.BackColor = System.Drawing.SystemColors.Window
        Me.LabelCodiceOperazioneFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelCodiceOperazioneFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCodiceOperazioneFrom.Location = New System.Drawing.Point(8, 8)
        Me.LabelCodiceOperazioneFrom.Name = "LabelCodiceOperazioneFrom"
        Me.LabelCodiceOperazioneFrom.Size = New System.Drawing.Size(56, 16)
        Me.LabelCodiceOperazioneFrom.TabIndex = 1
        Me.LabelCodiceOperazioneFrom.Text = "START"
        Me.LabelCodiceOperazioneFrom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelOperazione
        '
        Me.PanelOperazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOperazione.BackColor = System.Drawing.Color.White
        Me.PanelOperazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelOperazione.Controls.Add(Me.SplitContainerOperazione)
        Me.PanelOperazione.Location = New System.Drawing.Point(8, 0)
        Me.PanelOperazione.Name = "PanelOperazione"
        Me.PanelOperazione.Size = New System.Drawing.Size(709, 32)
        Me.PanelOperazione.TabIndex = 2
        '
        'SplitContainerOperazione
        '
        Me.SplitContainerOperazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerOperazione.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerOperazione.Name = "SplitContainerOperazione"
        '
        'SplitContainerOperazione.Panel1
        '
        Me.SplitContainerOperazione.Panel1.Controls.Add(Me.LabelCodiceOperazioneFrom)
        Me.SplitContainerOperazione.Panel1.Controls.Add(Me.LabelDescrizioneOperazioneFrom)
        '
        'SplitContainerOperazione.Panel2
        '
        Me.SplitContainerOperazione.Panel2.Controls.Add(Me.LabelDescrizioneTipoSoluzione)
        Me.SplitContainerOperazione.Panel2.Controls.Add(Me.PictureBoxTipoIconaTipoSoluzione)
        Me.SplitContainerOperazione.Size = New System.Drawing.Size(707, 30)
        Me.SplitContainerOperazione.SplitterDistance = 329
        Me.SplitContainerOperazione.TabIndex = 112
        '
        'LabelDescrizioneOperazioneFrom
        '
        Me.LabelDescrizioneOperazioneFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneOperazioneFrom.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneOperazioneFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDescrizioneOperazioneFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDescrizioneOperazioneFrom.Location = New System.Drawing.Point(72, 8)
        Me.LabelDescrizioneOperazioneFrom.Name = "LabelDescrizioneOperazioneFrom"
        Me.LabelDescrizioneOperazioneFrom.Size = New System.Drawing.Size(251, 16)
        Me.LabelDescrizioneOperazioneFrom.TabIndex = 147
        Me.LabelDescrizioneOperazioneFrom.Text = "LabelDescrizioneOperazioneFrom"
        Me.LabelDescrizioneOperazioneFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneTipoSoluzione
        '
        Me.LabelDescrizioneTipoSoluzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSoluzione.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneTipoSoluzione.Location = New System.Drawing.Point(32, 8)
        Me.LabelDescrizioneTipoSoluzione.Name = "LabelDescrizioneTipoSoluzione"
        Me.LabelDescrizioneTipoSoluzione.Size = New System.Drawing.Size(336, 16)
        Me.LabelDescrizioneTipoSoluzione.TabIndex = 146
        Me.LabelDescrizioneTipoSoluzione.Text = "LabelDescrizioneTipoSoluzione"
        Me.LabelDescrizioneTipoSoluzione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxTipoIconaTipoSoluzione
        '
        Me.PictureBoxTipoIconaTipoSoluzione.Image = CType(resources.GetObject("PictureBoxTipoIconaTipoSoluzione.Image"), System.Drawing.Image)
        Me.PictureBoxTipoIconaTipoSoluzione.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxTipoIconaTipoSoluzione.Name = "PictureBoxTipoIconaTipoSoluzione"
        Me.PictureBoxTipoIconaTipoSoluzione.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoIconaTipoSoluzione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoIconaTipoSoluzione.TabIndex = 145
        Me.PictureBoxTipoIconaTipoSoluzione.TabStop = False
        '
        'ButtonRimuoviCollegamentoOperazioneFrom
        '
        Me.ButtonRimuoviCollegamentoOperazioneFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviCollegamentoOperazioneFrom.ImageKey = "Soluzione_RIMUOVI"
        Me.ButtonRimuoviCollegamentoOperazioneFrom.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviCollegamentoOperazioneFrom.Location = New System.Drawing.Point(728, 0)
        Me.ButtonRimuoviCollegamentoOperazioneFrom.Name = "ButtonRimuoviCollegamentoOperazioneFrom"
        Me.ButtonRimuoviCollegamentoOperazioneFrom.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviCollegamentoOperazioneFrom.TabIndex = 111
        Me.ButtonRimuoviCollegamentoOperazioneFrom.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Soluzione_RIMUOVI")
        '
        'ListaOperazioniFromControlloContenuto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonRimuoviCollegamentoOperazioneFrom)
        Me.Controls.Add(Me.PanelOperazione)
        Me.Name = "ListaOperazioniFromControlloContenuto"
        Me.Size = New System.Drawing.Size(767, 32)
        Me.PanelOperazione.ResumeLayout(False)
        Me.SplitContainerOperazione.Panel1.ResumeLayout(False)
        Me.SplitContainerOperazione.Panel2.ResumeLayout(False)
        Me.SplitContainerOperazione.Panel2.PerformLayout()
        CType(Me.SplitContainerOperazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerOperazione.ResumeLayout(False)
        CType(Me.PictureBoxTipoIconaTipoSoluzione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelCodiceOperazioneFrom As System.Windows.Forms.Label
    Friend WithEvents PanelOperazione As System.Windows.Forms.Panel
    Friend WithEvents LabelDescrizioneTipoSoluzione As System.Windows.Forms.Label
    Friend WithEvents PictureBoxTipoIconaTipoSoluzione As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonRimuoviCollegamentoOperazioneFrom As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents LabelDescrizioneOperazioneFrom As System.Windows.Forms.Label
    Friend WithEvents SplitContainerOperazione As System.Windows.Forms.SplitContainer

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPostazioneEreditatoPostazioniAssistite350
    Inherits _ControlloOggettoGenerico350

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloPostazioneEreditatoPostazioniAssistite350))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiornaTabellaPostazioniAssistite = New System.Windows.Forms.Button
        Me.GrigliaElencoPostazioniAssistite = New System.Windows.Forms.DataGridView
        Me.LabelDescrizioneTabellaPostazioniAssistite = New System.Windows.Forms.Label
        Me.ButtonRimuoviPostazioneAssistita = New System.Windows.Forms.Button
        Me.ButtonAggiungiPostazioneAssistita = New System.Windows.Forms.Button
        CType(Me.GrigliaElencoPostazioniAssistite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Aggiungi")
        Me.ImageListBottoni.Images.SetKeyName(1, "Rimuovi")
        Me.ImageListBottoni.Images.SetKeyName(2, "Aggiorna")
        '
        'ButtonAggiornaTabellaPostazioniAssistite
        '
        Me.ButtonAggiornaTabellaPostazioniAssistite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiornaTabellaPostazioniAssistite.ImageKey = "Aggiorna"
        Me.ButtonAggiornaTabellaPostazioniAssistite.ImageList = Me.ImageListBottoni
        Me.ButtonAggiornaTabellaPostazioniAssistite.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiornaTabellaPostazioniAssistite.Location = New System.Drawing.Point(512, 104)
        Me.ButtonAggiornaTabellaPostazioniAssistite.Name = "ButtonAggiornaTabellaPostazioniAssistite"
        Me.ButtonAggiornaTabellaPostazioniAssistite.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiornaTabellaPostazioniAssistite.TabIndex = 86
        '
        'GrigliaElencoPostazioniAssistite
        '
        Me.GrigliaElencoPostazioniAssistite.AllowUserToAddRows = False
        Me.GrigliaElencoPostazioniAssistite.AllowUserToDeleteRows = False
        Me.GrigliaElencoPostazioniAssistite.AllowUserToOrderColumns = True
        Me.GrigliaElencoPostazioniAssistite.AllowUserToResizeRows = False
        Me.GrigliaElencoPostazioniAssistite.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrigliaElencoPostazioniAssistite.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaElencoPostazioniAssistite.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrigliaElencoPostazioniAssistite.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaElencoPostazioniAssistite.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaElencoPostazioniAssistite.Location = New System.Drawing.Point(8, 24)
        Me.GrigliaElencoPostazioniAssistite.MultiSelect = False
        Me.GrigliaElencoPostazioniAssistite.Name = "GrigliaElencoPostazioniAssistite"
        Me.GrigliaElencoPostazioniAssistite.RowHeadersVisible = False
        Me.GrigliaElencoPostazioniAssistite.RowHeadersWidth = 4
        Me.GrigliaElencoPostazioniAssistite.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaElencoPostazioniAssistite.RowTemplate.Height = 17
        Me.GrigliaElencoPostazioniAssistite.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaElencoPostazioniAssistite.Size = New System.Drawing.Size(496, 255)
        Me.GrigliaElencoPostazioniAssistite.TabIndex = 84
        '
        'LabelDescrizioneTabellaPostazioniAssistite
        '
        Me.LabelDescrizioneTabellaPostazioniAssistite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTabellaPostazioniAssistite.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTabellaPostazioniAssistite.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTabellaPostazioniAssistite.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTabellaPostazioniAssistite.Name = "LabelDescrizioneTabellaPostazioniAssistite"
        Me.LabelDescrizioneTabellaPostazioniAssistite.Size = New System.Drawing.Size(496, 16)
        Me.LabelDescrizioneTabellaPostazioniAssistite.TabIndex = 85
        Me.LabelDescrizioneTabellaPostazioniAssistite.Text = "LabelDescrizioneTabellaPostazioniAssistite"
        '
        'ButtonRimuoviPostazioneAssistita
        '
        Me.ButtonRimuoviPostazioneAssistita.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviPostazioneAssistita.ImageKey = "Rimuovi"
        Me.ButtonRimuoviPostazioneAssistita.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviPostazioneAssistita.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviPostazioneAssistita.Location = New System.Drawing.Point(512, 64)
        Me.ButtonRimuoviPostazioneAssistita.Name = "ButtonRimuoviPostazioneAssistita"
        Me.ButtonRimuoviPostazioneAssistita.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviPostazioneAssistita.TabIndex = 83
        '
        'ButtonAggiungiPostazioneAssistita
        '
        Me.ButtonAggiungiPostazioneAssistita.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiPostazioneAssistita.ImageKey = "Aggiungi"
        Me.ButtonAggiungiPostazioneAssistita.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiPostazioneAssistita.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiPostazioneAssistita.Location = New System.Drawing.Point(512, 24)
        Me.ButtonAggiungiPostazioneAssistita.Name = "ButtonAggiungiPostazioneAssistita"
        Me.ButtonAggiungiPostazioneAssistita.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiPostazioneAssistita.TabIndex = 82
        '
        'ControlloPostazioneEreditatoPostazioniAssistite350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonAggiornaTabellaPostazioniAssistite)
        Me.Controls.Add(Me.GrigliaElencoPostazioniAssistite)
        Me.Controls.Add(Me.LabelDescrizioneTabellaPostazioniAssistite)
        Me.Controls.Add(Me.ButtonRimuoviPostazioneAssistita)
        Me.Controls.Add(Me.ButtonAggiungiPostazioneAssistita)
        Me.Name = "ControlloPostazioneEreditatoPostazioniAssistite350"
        Me.Size = New System.Drawing.Size(552, 288)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiPostazioneAssistita, 0)
        Me.Controls.SetChildIndex(Me.ButtonRimuoviPostazioneAssistita, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTabellaPostazioniAssistite, 0)
        Me.Controls.SetChildIndex(Me.GrigliaElencoPostazioniAssistite, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiornaTabellaPostazioniAssistite, 0)
        CType(Me.GrigliaElencoPostazioniAssistite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonAggiornaTabellaPostazioniAssistite As System.Windows.Forms.Button
    Friend WithEvents GrigliaElencoPostazioniAssistite As System.Windows.Forms.DataGridView
    Friend WithEvents LabelDescrizioneTabellaPostazioniAssistite As System.Windows.Forms.Label
    Friend WithEvents ButtonRimuoviPostazioneAssistita As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiPostazioneAssistita As System.Windows.Forms.Button

End Class

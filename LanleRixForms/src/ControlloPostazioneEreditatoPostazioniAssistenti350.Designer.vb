<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPostazioneEreditatoPostazioniAssistenti350
    Inherits _ControlloOggettoGenerico350

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloPostazioneEreditatoPostazioniAssistenti350))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiornaTabellaPostazioniAssistenti = New System.Windows.Forms.Button()
        Me.GrigliaElencoPostazioniAssistenti = New System.Windows.Forms.DataGridView()
        Me.LabelDescrizioneTabellaPostazioniAssistenti = New System.Windows.Forms.Label()
        Me.ButtonRimuoviPostazioneAssistente = New System.Windows.Forms.Button()
        Me.ButtonAggiungiPostazioneAssistente = New System.Windows.Forms.Button()
        CType(Me.GrigliaElencoPostazioniAssistenti, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ButtonAggiornaTabellaPostazioniAssistenti
        '
        Me.ButtonAggiornaTabellaPostazioniAssistenti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiornaTabellaPostazioniAssistenti.ImageKey = "Aggiorna"
        Me.ButtonAggiornaTabellaPostazioniAssistenti.ImageList = Me.ImageListBottoni
        Me.ButtonAggiornaTabellaPostazioniAssistenti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiornaTabellaPostazioniAssistenti.Location = New System.Drawing.Point(488, 104)
        Me.ButtonAggiornaTabellaPostazioniAssistenti.Name = "ButtonAggiornaTabellaPostazioniAssistenti"
        Me.ButtonAggiornaTabellaPostazioniAssistenti.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiornaTabellaPostazioniAssistenti.TabIndex = 91
        '
        'GrigliaElencoPostazioniAssistenti
        '
        Me.GrigliaElencoPostazioniAssistenti.AllowUserToAddRows = False
        Me.GrigliaElencoPostazioniAssistenti.AllowUserToDeleteRows = False
        Me.GrigliaElencoPostazioniAssistenti.AllowUserToOrderColumns = True
        Me.GrigliaElencoPostazioniAssistenti.AllowUserToResizeRows = False
        Me.GrigliaElencoPostazioniAssistenti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrigliaElencoPostazioniAssistenti.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaElencoPostazioniAssistenti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrigliaElencoPostazioniAssistenti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaElencoPostazioniAssistenti.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaElencoPostazioniAssistenti.Location = New System.Drawing.Point(8, 24)
        Me.GrigliaElencoPostazioniAssistenti.MultiSelect = False
        Me.GrigliaElencoPostazioniAssistenti.Name = "GrigliaElencoPostazioniAssistenti"
        Me.GrigliaElencoPostazioniAssistenti.RowHeadersVisible = False
        Me.GrigliaElencoPostazioniAssistenti.RowHeadersWidth = 4
        Me.GrigliaElencoPostazioniAssistenti.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaElencoPostazioniAssistenti.RowTemplate.Height = 17
        Me.GrigliaElencoPostazioniAssistenti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaElencoPostazioniAssistenti.Size = New System.Drawing.Size(472, 221)
        Me.GrigliaElencoPostazioniAssistenti.TabIndex = 89
        '
        'LabelDescrizioneTabellaPostazioniAssistenti
        '
        Me.LabelDescrizioneTabellaPostazioniAssistenti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTabellaPostazioniAssistenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTabellaPostazioniAssistenti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTabellaPostazioniAssistenti.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTabellaPostazioniAssistenti.Name = "LabelDescrizioneTabellaPostazioniAssistenti"
        Me.LabelDescrizioneTabellaPostazioniAssistenti.Size = New System.Drawing.Size(472, 16)
        Me.LabelDescrizioneTabellaPostazioniAssistenti.TabIndex = 90
        Me.LabelDescrizioneTabellaPostazioniAssistenti.Text = "LabelDescrizioneTabellaPostazioniAssistenti"
        '
        'ButtonRimuoviPostazioneAssistente
        '
        Me.ButtonRimuoviPostazioneAssistente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviPostazioneAssistente.ImageKey = "Rimuovi"
        Me.ButtonRimuoviPostazioneAssistente.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviPostazioneAssistente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviPostazioneAssistente.Location = New System.Drawing.Point(488, 64)
        Me.ButtonRimuoviPostazioneAssistente.Name = "ButtonRimuoviPostazioneAssistente"
        Me.ButtonRimuoviPostazioneAssistente.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviPostazioneAssistente.TabIndex = 88
        '
        'ButtonAggiungiPostazioneAssistente
        '
        Me.ButtonAggiungiPostazioneAssistente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiPostazioneAssistente.ImageKey = "Aggiungi"
        Me.ButtonAggiungiPostazioneAssistente.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiPostazioneAssistente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiPostazioneAssistente.Location = New System.Drawing.Point(488, 24)
        Me.ButtonAggiungiPostazioneAssistente.Name = "ButtonAggiungiPostazioneAssistente"
        Me.ButtonAggiungiPostazioneAssistente.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiPostazioneAssistente.TabIndex = 87
        '
        'ControlloPostazioneEreditatoPostazioniAssistenti350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonAggiornaTabellaPostazioniAssistenti)
        Me.Controls.Add(Me.GrigliaElencoPostazioniAssistenti)
        Me.Controls.Add(Me.LabelDescrizioneTabellaPostazioniAssistenti)
        Me.Controls.Add(Me.ButtonRimuoviPostazioneAssistente)
        Me.Controls.Add(Me.ButtonAggiungiPostazioneAssistente)
        Me.Name = "ControlloPostazioneEreditatoPostazioniAssistenti350"
        Me.Size = New System.Drawing.Size(528, 256)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiPostazioneAssistente, 0)
        Me.Controls.SetChildIndex(Me.ButtonRimuoviPostazioneAssistente, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTabellaPostazioniAssistenti, 0)
        Me.Controls.SetChildIndex(Me.GrigliaElencoPostazioniAssistenti, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiornaTabellaPostazioniAssistenti, 0)
        CType(Me.GrigliaElencoPostazioniAssistenti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonAggiornaTabellaPostazioniAssistenti As System.Windows.Forms.Button
    Friend WithEvents GrigliaElencoPostazioniAssistenti As System.Windows.Forms.DataGridView
    Friend WithEvents LabelDescrizioneTabellaPostazioniAssistenti As System.Windows.Forms.Label
    Friend WithEvents ButtonRimuoviPostazioneAssistente As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiPostazioneAssistente As System.Windows.Forms.Button
End Class

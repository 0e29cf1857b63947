<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoGenericoEreditatoSceltaPostazione350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloOggettoGenericoEreditatoSceltaPostazione350))
        Me.ButtonRimuoviPostazioneSelezionata = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelDescrizioneTipoPostazione = New System.Windows.Forms.Label
        Me.ButtonSfogliaPostazioneDaSelezionare = New System.Windows.Forms.Button
        Me.ImageComboBoxPostazioneSelezionata = New LanleRix.ImageControls.ImageComboBox
        Me.TableLayoutPanelSceltaPostazione = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanelSceltaPostazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonRimuoviPostazioneSelezionata
        '
        Me.ButtonRimuoviPostazioneSelezionata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviPostazioneSelezionata.ImageKey = "Elimina"
        Me.ButtonRimuoviPostazioneSelezionata.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviPostazioneSelezionata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviPostazioneSelezionata.Location = New System.Drawing.Point(388, 19)
        Me.ButtonRimuoviPostazioneSelezionata.Name = "ButtonRimuoviPostazioneSelezionata"
        Me.ButtonRimuoviPostazioneSelezionata.Size = New System.Drawing.Size(28, 23)
        Me.ButtonRimuoviPostazioneSelezionata.TabIndex = 137
        Me.ButtonRimuoviPostazioneSelezionata.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        '
        'LabelDescrizioneTipoPostazione
        '
        Me.LabelDescrizioneTipoPostazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoPostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoPostazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoPostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoPostazione.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneTipoPostazione.Name = "LabelDescrizioneTipoPostazione"
        Me.LabelDescrizioneTipoPostazione.Size = New System.Drawing.Size(345, 16)
        Me.LabelDescrizioneTipoPostazione.TabIndex = 136
        Me.LabelDescrizioneTipoPostazione.Text = "LabelDescrizioneTipoPostazione"
        Me.LabelDescrizioneTipoPostazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSfogliaPostazioneDaSelezionare
        '
        Me.ButtonSfogliaPostazioneDaSelezionare.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSfogliaPostazioneDaSelezionare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSfogliaPostazioneDaSelezionare.Location = New System.Drawing.Point(354, 19)
        Me.ButtonSfogliaPostazioneDaSelezionare.Name = "ButtonSfogliaPostazioneDaSelezionare"
        Me.ButtonSfogliaPostazioneDaSelezionare.Size = New System.Drawing.Size(28, 23)
        Me.ButtonSfogliaPostazioneDaSelezionare.TabIndex = 135
        Me.ButtonSfogliaPostazioneDaSelezionare.Text = "..."
        Me.ButtonSfogliaPostazioneDaSelezionare.UseVisualStyleBackColor = True
        '
        'ImageComboBoxPostazioneSelezionata
        '
        Me.ImageComboBoxPostazioneSelezionata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxPostazioneSelezionata.Enabled = False
        Me.ImageComboBoxPostazioneSelezionata.Location = New System.Drawing.Point(3, 19)
        Me.ImageComboBoxPostazioneSelezionata.Name = "ImageComboBoxPostazioneSelezionata"
        Me.ImageComboBoxPostazioneSelezionata.SelectedIndex = -1
        Me.ImageComboBoxPostazioneSelezionata.Size = New System.Drawing.Size(345, 24)
        Me.ImageComboBoxPostazioneSelezionata.TabIndex = 134
        '
        'TableLayoutPanelSceltaPostazione
        '
        Me.TableLayoutPanelSceltaPostazione.ColumnCount = 3
        Me.TableLayoutPanelSceltaPostazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelSceltaPostazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanelSceltaPostazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanelSceltaPostazione.Controls.Add(Me.LabelDescrizioneTipoPostazione, 0, 0)
        Me.TableLayoutPanelSceltaPostazione.Controls.Add(Me.ImageComboBoxPostazioneSelezionata, 0, 1)
        Me.TableLayoutPanelSceltaPostazione.Controls.Add(Me.ButtonRimuoviPostazioneSelezionata, 2, 1)
        Me.TableLayoutPanelSceltaPostazione.Controls.Add(Me.ButtonSfogliaPostazioneDaSelezionare, 1, 1)
        Me.TableLayoutPanelSceltaPostazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelSceltaPostazione.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelSceltaPostazione.Name = "TableLayoutPanelSceltaPostazione"
        Me.TableLayoutPanelSceltaPostazione.RowCount = 2
        Me.TableLayoutPanelSceltaPostazione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelSceltaPostazione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelSceltaPostazione.Size = New System.Drawing.Size(419, 46)
        Me.TableLayoutPanelSceltaPostazione.TabIndex = 138
        '
        'ControlloOggettoGenericoEreditatoSceltaPostazione350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelSceltaPostazione)
        Me.Name = "ControlloOggettoGenericoEreditatoSceltaPostazione350"
        Me.Size = New System.Drawing.Size(419, 46)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelSceltaPostazione, 0)
        Me.TableLayoutPanelSceltaPostazione.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonRimuoviPostazioneSelezionata As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoPostazione As System.Windows.Forms.Label
    Friend WithEvents ButtonSfogliaPostazioneDaSelezionare As System.Windows.Forms.Button
    Friend WithEvents ImageComboBoxPostazioneSelezionata As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanelSceltaPostazione As System.Windows.Forms.TableLayoutPanel

End Class

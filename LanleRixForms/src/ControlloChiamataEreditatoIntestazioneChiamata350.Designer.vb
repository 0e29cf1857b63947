<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoIntestazioneChiamata350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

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

    'NOTA: la procedura che segue è richiesta da ProgettazioneWindows Form.  
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.LabelStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonAnnullaORipristina = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneNumeroChiamata
        '
        Me.LabelDescrizioneNumeroChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNumeroChiamata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneNumeroChiamata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNumeroChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNumeroChiamata.Location = New System.Drawing.Point(3, 22)
        Me.LabelDescrizioneNumeroChiamata.Name = "LabelDescrizioneNumeroChiamata"
        Me.LabelDescrizioneNumeroChiamata.Size = New System.Drawing.Size(127, 22)
        Me.LabelDescrizioneNumeroChiamata.TabIndex = 62
        Me.LabelDescrizioneNumeroChiamata.Text = "Identificativo"
        Me.LabelDescrizioneNumeroChiamata.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneDescrizioneOrganizzazione
        '
        Me.LabelDescrizioneDescrizioneOrganizzazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDescrizioneOrganizzazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneDescrizioneOrganizzazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDescrizioneOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDescrizioneOrganizzazione.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneDescrizioneOrganizzazione.Name = "LabelDescrizioneDescrizioneOrganizzazione"
        Me.LabelDescrizioneDescrizioneOrganizzazione.Size = New System.Drawing.Size(127, 22)
        Me.LabelDescrizioneDescrizioneOrganizzazione.TabIndex = 61
        Me.LabelDescrizioneDescrizioneOrganizzazione.Text = "Organizzazione"
        Me.LabelDescrizioneDescrizioneOrganizzazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelStatoChiamata
        '
        Me.LabelStatoChiamata.BackColor = System.Drawing.Color.White
        Me.LabelStatoChiamata.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabelStatoChiamata, 2)
        Me.LabelStatoChiamata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStatoChiamata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoChiamata.Location = New System.Drawing.Point(344, 0)
        Me.LabelStatoChiamata.Name = "LabelStatoChiamata"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelStatoChiamata, 2)
        Me.LabelStatoChiamata.Size = New System.Drawing.Size(410, 44)
        Me.LabelStatoChiamata.TabIndex = 60
        Me.LabelStatoChiamata.Text = "LabelStatoChiamata"
        Me.LabelStatoChiamata.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelNumeroChiamata
        '
        Me.LabelNumeroChiamata.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNumeroChiamata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNumeroChiamata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelNumeroChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNumeroChiamata.Location = New System.Drawing.Point(136, 22)
        Me.LabelNumeroChiamata.Name = "LabelNumeroChiamata"
        Me.LabelNumeroChiamata.Size = New System.Drawing.Size(202, 22)
        Me.LabelNumeroChiamata.TabIndex = 59
        Me.LabelNumeroChiamata.Text = "LabelNumeroChiamata"
        Me.LabelNumeroChiamata.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneOrganizzazione
        '
        Me.LabelDescrizioneOrganizzazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDescrizioneOrganizzazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneOrganizzazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOrganizzazione.Location = New System.Drawing.Point(136, 0)
        Me.LabelDescrizioneOrganizzazione.Name = "LabelDescrizioneOrganizzazione"
        Me.LabelDescrizioneOrganizzazione.Size = New System.Drawing.Size(202, 22)
        Me.LabelDescrizioneOrganizzazione.TabIndex = 58
        Me.LabelDescrizioneOrganizzazione.Text = "LabelDescrizioneOrganizzazione"
        Me.LabelDescrizioneOrganizzazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonAnnullaORipristina, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneDescrizioneOrganizzazione, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneNumeroChiamata, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneOrganizzazione, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStatoChiamata, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelNumeroChiamata, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(835, 64)
        Me.TableLayoutPanel1.TabIndex = 79
        '
        'ButtonAnnullaORipristina
        '
        Me.ButtonAnnullaORipristina.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonAnnullaORipristina.Location = New System.Drawing.Point(760, 3)
        Me.ButtonAnnullaORipristina.Name = "ButtonAnnullaORipristina"
        Me.TableLayoutPanel1.SetRowSpan(Me.ButtonAnnullaORipristina, 2)
        Me.ButtonAnnullaORipristina.Size = New System.Drawing.Size(72, 38)
        Me.ButtonAnnullaORipristina.TabIndex = 80
        Me.ButtonAnnullaORipristina.Text = "Annulla"
        Me.ButtonAnnullaORipristina.UseVisualStyleBackColor = True
        '
        'ControlloChiamataEreditatoIntestazioneChiamata350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloChiamataEreditatoIntestazioneChiamata350"
        Me.Size = New System.Drawing.Size(835, 99)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneNumeroChiamata As Label
    Friend WithEvents LabelDescrizioneDescrizioneOrganizzazione As Label
    Friend WithEvents LabelStatoChiamata As Label
    Friend WithEvents LabelNumeroChiamata As Label
    Friend WithEvents LabelDescrizioneOrganizzazione As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ButtonAnnullaORipristina As Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoGenericoEreditatoNote350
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.LabelUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelCreazione = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDataCreazione = New System.Windows.Forms.Label()
        Me.LabelOperatoreCreazione = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxNote
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TextBoxNote, 2)
        Me.TextBoxNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNote.Location = New System.Drawing.Point(3, 27)
        Me.TextBoxNote.Multiline = True
        Me.TextBoxNote.Name = "TextBoxNote"
        Me.TextBoxNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNote.Size = New System.Drawing.Size(657, 261)
        Me.TextBoxNote.TabIndex = 50
        Me.TextBoxNote.Text = "TextBoxNote"
        '
        'LabelNote
        '
        Me.LabelNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabelNote, 2)
        Me.LabelNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNote.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNote.Location = New System.Drawing.Point(3, 8)
        Me.LabelNote.Name = "LabelNote"
        Me.LabelNote.Size = New System.Drawing.Size(657, 16)
        Me.LabelNote.TabIndex = 69
        Me.LabelNote.Text = "LabelNote"
        Me.LabelNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUltimaModifica
        '
        Me.LabelUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelUltimaModifica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelUltimaModifica.Location = New System.Drawing.Point(3, 299)
        Me.LabelUltimaModifica.Name = "LabelUltimaModifica"
        Me.LabelUltimaModifica.Size = New System.Drawing.Size(325, 16)
        Me.LabelUltimaModifica.TabIndex = 71
        Me.LabelUltimaModifica.Text = "LabelUltimaModifica"
        Me.LabelUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCreazione
        '
        Me.LabelCreazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCreazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCreazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCreazione.Location = New System.Drawing.Point(334, 299)
        Me.LabelCreazione.Name = "LabelCreazione"
        Me.LabelCreazione.Size = New System.Drawing.Size(326, 16)
        Me.LabelCreazione.TabIndex = 72
        Me.LabelCreazione.Text = "LabelCreazione"
        Me.LabelCreazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelNote, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNote, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelUltimaModifica, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCreazione, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDataUltimaModifica, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelOperatoreUltimaModifica, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDataCreazione, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelOperatoreCreazione, 1, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(663, 367)
        Me.TableLayoutPanel1.TabIndex = 77
        '
        'LabelDataUltimaModifica
        '
        Me.LabelDataUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataUltimaModifica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDataUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataUltimaModifica.Location = New System.Drawing.Point(3, 315)
        Me.LabelDataUltimaModifica.Name = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.Size = New System.Drawing.Size(325, 22)
        Me.LabelDataUltimaModifica.TabIndex = 84
        Me.LabelDataUltimaModifica.Text = "LabelDataUltimaModifica"
        '
        'LabelOperatoreUltimaModifica
        '
        Me.LabelOperatoreUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreUltimaModifica.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelOperatoreUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreUltimaModifica.Location = New System.Drawing.Point(3, 337)
        Me.LabelOperatoreUltimaModifica.Name = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.Size = New System.Drawing.Size(325, 22)
        Me.LabelOperatoreUltimaModifica.TabIndex = 85
        Me.LabelOperatoreUltimaModifica.Text = "LabelOperatoreUltimaModifica"
        '
        'LabelDataCreazione
        '
        Me.LabelDataCreazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataCreazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDataCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataCreazione.Location = New System.Drawing.Point(334, 315)
        Me.LabelDataCreazione.Name = "LabelDataCreazione"
        Me.LabelDataCreazione.Size = New System.Drawing.Size(326, 22)
        Me.LabelDataCreazione.TabIndex = 86
        Me.LabelDataCreazione.Text = "LabelDataCreazione"
        '
        'LabelOperatoreCreazione
        '
        Me.LabelOperatoreCreazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreCreazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelOperatoreCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreCreazione.Location = New System.Drawing.Point(334, 337)
        Me.LabelOperatoreCreazione.Name = "LabelOperatoreCreazione"
        Me.LabelOperatoreCreazione.Size = New System.Drawing.Size(326, 22)
        Me.LabelOperatoreCreazione.TabIndex = 87
        Me.LabelOperatoreCreazione.Text = "LabelOperatoreCreazione"
        '
        'ControlloOggettoGenericoEreditatoNote350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloOggettoGenericoEreditatoNote350"
        Me.Size = New System.Drawing.Size(663, 367)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBoxNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelNote As System.Windows.Forms.Label
    Friend WithEvents LabelUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelCreazione As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents LabelDataUltimaModifica As Label
    Friend WithEvents LabelOperatoreUltimaModifica As Label
    Friend WithEvents LabelDataCreazione As Label
    Friend WithEvents LabelOperatoreCreazione As Label
End Class

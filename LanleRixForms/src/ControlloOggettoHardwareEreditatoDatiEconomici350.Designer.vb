<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardwareEreditatoDatiEconomici350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloOggettoHardwareEreditatoDatiEconomici350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelDescrizioneSerialNumber2 = New System.Windows.Forms.Label
        Me.TextBoxSerialNumber2 = New System.Windows.Forms.TextBox
        Me.GroupBoxGaranzia = New System.Windows.Forms.GroupBox
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia = New LanleRix.ImageControls.CalendarioPersonalizzato
        Me.LabelDescrizioneDataDecorrenzaGaranzia = New System.Windows.Forms.Label
        Me.LabelDescrizioneDurataGaranziaMesi = New System.Windows.Forms.Label
        Me.TextBoxDurataGaranziaMesi = New System.Windows.Forms.TextBox
        Me.LabelGaranzia = New System.Windows.Forms.Label
        Me.ButtonCopiaMatricola = New System.Windows.Forms.Button
        Me.ButtonCopiaSerialNumber = New System.Windows.Forms.Button
        Me.LabelDescrizioneMatricola = New System.Windows.Forms.Label
        Me.ButtonCopiaUUID = New System.Windows.Forms.Button
        Me.LabelDescrizioneSerialNumber = New System.Windows.Forms.Label
        Me.TextBoxMatricola = New System.Windows.Forms.TextBox
        Me.TextBoxUUIDRilevato = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneMatricolaRilevata = New System.Windows.Forms.Label
        Me.LabelDescrizioneUUIDRilevato = New System.Windows.Forms.Label
        Me.LabelDescrizioneSerialNumberRilevato = New System.Windows.Forms.Label
        Me.TextBoxUUID = New System.Windows.Forms.TextBox
        Me.TextBoxSerialNumberRilevato = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneUUID = New System.Windows.Forms.Label
        Me.TextBoxMatricolaRilevata = New System.Windows.Forms.TextBox
        Me.CalendarioPersonalizzatoDataBolla = New LanleRix.ImageControls.CalendarioPersonalizzato
        Me.ImageComboBoxFornitoriAcquisto = New LanleRix.ImageControls.ImageComboBox
        Me.LabelDescrizioneNumeroBolla = New System.Windows.Forms.Label
        Me.LabelDescrizioneDataBolla = New System.Windows.Forms.Label
        Me.TextBoxNumeroBolla = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneFornitoreAcquisto = New System.Windows.Forms.Label
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBoxGaranzia.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "InviaMail")
        '
        'LabelDescrizioneSerialNumber2
        '
        Me.LabelDescrizioneSerialNumber2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneSerialNumber2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneSerialNumber2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneSerialNumber2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSerialNumber2.Location = New System.Drawing.Point(263, 162)
        Me.LabelDescrizioneSerialNumber2.Name = "LabelDescrizioneSerialNumber2"
        Me.LabelDescrizioneSerialNumber2.Size = New System.Drawing.Size(124, 16)
        Me.LabelDescrizioneSerialNumber2.TabIndex = 109
        Me.LabelDescrizioneSerialNumber2.Text = "LabelDescrizioneSerialNumber2"
        Me.LabelDescrizioneSerialNumber2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxSerialNumber2
        '
        Me.TextBoxSerialNumber2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxSerialNumber2.Location = New System.Drawing.Point(263, 181)
        Me.TextBoxSerialNumber2.MaxLength = 30
        Me.TextBoxSerialNumber2.Name = "TextBoxSerialNumber2"
        Me.TextBoxSerialNumber2.Size = New System.Drawing.Size(124, 20)
        Me.TextBoxSerialNumber2.TabIndex = 108
        Me.TextBoxSerialNumber2.Text = "TextBoxSerialNumber2"
        '
        'GroupBoxGaranzia
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.GroupBoxGaranzia, 4)
        Me.GroupBoxGaranzia.Controls.Add(Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia)
        Me.GroupBoxGaranzia.Controls.Add(Me.LabelDescrizioneDataDecorrenzaGaranzia)
        Me.GroupBoxGaranzia.Controls.Add(Me.LabelDescrizioneDurataGaranziaMesi)
        Me.GroupBoxGaranzia.Controls.Add(Me.TextBoxDurataGaranziaMesi)
        Me.GroupBoxGaranzia.Controls.Add(Me.LabelGaranzia)
        Me.GroupBoxGaranzia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxGaranzia.Location = New System.Drawing.Point(3, 63)
        Me.GroupBoxGaranzia.Name = "GroupBoxGaranzia"
        Me.GroupBoxGaranzia.Size = New System.Drawing.Size(648, 88)
        Me.GroupBoxGaranzia.TabIndex = 107
        Me.GroupBoxGaranzia.TabStop = False
        Me.GroupBoxGaranzia.Text = "GroupBoxGaranzia"
        '
        'CalendarioPersonalizzatoDataDecorrenzaGaranzia
        '
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Location = New System.Drawing.Point(96, 32)
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Name = "CalendarioPersonalizzatoDataDecorrenzaGaranzia"
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Size = New System.Drawing.Size(120, 24)
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = 86
        Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'LabelDescrizioneDataDecorrenzaGaranzia
        '
        Me.LabelDescrizioneDataDecorrenzaGaranzia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataDecorrenzaGaranzia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataDecorrenzaGaranzia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataDecorrenzaGaranzia.Location = New System.Drawing.Point(96, 16)
        Me.LabelDescrizioneDataDecorrenzaGaranzia.Name = "LabelDescrizioneDataDecorrenzaGaranzia"
        Me.LabelDescrizioneDataDecorrenzaGaranzia.Size = New System.Drawing.Size(120, 16)
        Me.LabelDescrizioneDataDecorrenzaGaranzia.TabIndex = 52
        Me.LabelDescrizioneDataDecorrenzaGaranzia.Text = "LabelDescrizioneDataDecorrenzaGaranzia"
        Me.LabelDescrizioneDataDecorrenzaGaranzia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneDurataGaranziaMesi
        '
        Me.LabelDescrizioneDurataGaranziaMesi.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDurataGaranziaMesi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDurataGaranziaMesi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDurataGaranziaMesi.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneDurataGaranziaMesi.Name = "LabelDescrizioneDurataGaranziaMesi"
        Me.LabelDescrizioneDurataGaranziaMesi.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneDurataGaranziaMesi.TabIndex = 50
        Me.LabelDescrizioneDurataGaranziaMesi.Text = "LabelDescrizioneDurataGaranziaMesi"
        Me.LabelDescrizioneDurataGaranziaMesi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDurataGaranziaMesi
        '
        Me.TextBoxDurataGaranziaMesi.Location = New System.Drawing.Point(8, 32)
        Me.TextBoxDurataGaranziaMesi.MaxLength = 30
        Me.TextBoxDurataGaranziaMesi.Name = "TextBoxDurataGaranziaMesi"
        Me.TextBoxDurataGaranziaMesi.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxDurataGaranziaMesi.TabIndex = 49
        Me.TextBoxDurataGaranziaMesi.Text = "TextBoxDurataGaranziaMesi"
        Me.TextBoxDurataGaranziaMesi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelGaranzia
        '
        Me.LabelGaranzia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LabelGaranzia.BackColor = System.Drawing.SystemColors.Window
        Me.LabelGaranzia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelGaranzia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelGaranzia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGaranzia.Location = New System.Drawing.Point(224, 16)
        Me.LabelGaranzia.Name = "LabelGaranzia"
        Me.LabelGaranzia.Size = New System.Drawing.Size(416, 64)
        Me.LabelGaranzia.TabIndex = 85
        Me.LabelGaranzia.Text = "Garanzia non presente"
        Me.LabelGaranzia.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonCopiaMatricola
        '
        Me.ButtonCopiaMatricola.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCopiaMatricola.Enabled = False
        Me.ButtonCopiaMatricola.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCopiaMatricola.Location = New System.Drawing.Point(3, 261)
        Me.ButtonCopiaMatricola.Name = "ButtonCopiaMatricola"
        Me.ButtonCopiaMatricola.Size = New System.Drawing.Size(124, 24)
        Me.ButtonCopiaMatricola.TabIndex = 106
        Me.ButtonCopiaMatricola.Text = "ButtonCopiaMatricola"
        Me.ButtonCopiaMatricola.UseVisualStyleBackColor = True
        '
        'ButtonCopiaSerialNumber
        '
        Me.ButtonCopiaSerialNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCopiaSerialNumber.Enabled = False
        Me.ButtonCopiaSerialNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCopiaSerialNumber.Location = New System.Drawing.Point(133, 261)
        Me.ButtonCopiaSerialNumber.Name = "ButtonCopiaSerialNumber"
        Me.ButtonCopiaSerialNumber.Size = New System.Drawing.Size(124, 24)
        Me.ButtonCopiaSerialNumber.TabIndex = 105
        Me.ButtonCopiaSerialNumber.Text = "ButtonCopiaSerialNumber"
        Me.ButtonCopiaSerialNumber.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneMatricola
        '
        Me.LabelDescrizioneMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMatricola.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMatricola.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMatricola.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMatricola.Location = New System.Drawing.Point(3, 162)
        Me.LabelDescrizioneMatricola.Name = "LabelDescrizioneMatricola"
        Me.LabelDescrizioneMatricola.Size = New System.Drawing.Size(124, 16)
        Me.LabelDescrizioneMatricola.TabIndex = 92
        Me.LabelDescrizioneMatricola.Text = "LabelDescrizioneMatricola"
        Me.LabelDescrizioneMatricola.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonCopiaUUID
        '
        Me.ButtonCopiaUUID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCopiaUUID.Enabled = False
        Me.ButtonCopiaUUID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCopiaUUID.Location = New System.Drawing.Point(393, 261)
        Me.ButtonCopiaUUID.Name = "ButtonCopiaUUID"
        Me.ButtonCopiaUUID.Size = New System.Drawing.Size(258, 24)
        Me.ButtonCopiaUUID.TabIndex = 104
        Me.ButtonCopiaUUID.Text = "ButtonCopiaUUID"
        Me.ButtonCopiaUUID.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneSerialNumber
        '
        Me.LabelDescrizioneSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneSerialNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneSerialNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSerialNumber.Location = New System.Drawing.Point(133, 162)
        Me.LabelDescrizioneSerialNumber.Name = "LabelDescrizioneSerialNumber"
        Me.LabelDescrizioneSerialNumber.Size = New System.Drawing.Size(124, 16)
        Me.LabelDescrizioneSerialNumber.TabIndex = 93
        Me.LabelDescrizioneSerialNumber.Text = "LabelDescrizioneSerialNumber"
        Me.LabelDescrizioneSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMatricola
        '
        Me.TextBoxMatricola.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxMatricola.Location = New System.Drawing.Point(3, 181)
        Me.TextBoxMatricola.MaxLength = 30
        Me.TextBoxMatricola.Name = "TextBoxMatricola"
        Me.TextBoxMatricola.Size = New System.Drawing.Size(124, 20)
        Me.TextBoxMatricola.TabIndex = 95
        Me.TextBoxMatricola.Text = "TextBoxMatricola"
        '
        'TextBoxUUIDRilevato
        '
        Me.TextBoxUUIDRilevato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxUUIDRilevato.Location = New System.Drawing.Point(393, 229)
        Me.TextBoxUUIDRilevato.MaxLength = 50
        Me.TextBoxUUIDRilevato.Name = "TextBoxUUIDRilevato"
        Me.TextBoxUUIDRilevato.ReadOnly = True
        Me.TextBoxUUIDRilevato.Size = New System.Drawing.Size(258, 20)
        Me.TextBoxUUIDRilevato.TabIndex = 103
        Me.TextBoxUUIDRilevato.Text = "TextBoxUUIDRilevato"
        '
        'LabelDescrizioneMatricolaRilevata
        '
        Me.LabelDescrizioneMatricolaRilevata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMatricolaRilevata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMatricolaRilevata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMatricolaRilevata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMatricolaRilevata.Location = New System.Drawing.Point(3, 210)
        Me.LabelDescrizioneMatricolaRilevata.Name = "LabelDescrizioneMatricolaRilevata"
        Me.LabelDescrizioneMatricolaRilevata.Size = New System.Drawing.Size(124, 16)
        Me.LabelDescrizioneMatricolaRilevata.TabIndex = 96
        Me.LabelDescrizioneMatricolaRilevata.Text = "LabelDescrizioneMatricolaRilevata"
        Me.LabelDescrizioneMatricolaRilevata.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneUUIDRilevato
        '
        Me.LabelDescrizioneUUIDRilevato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneUUIDRilevato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneUUIDRilevato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneUUIDRilevato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneUUIDRilevato.Location = New System.Drawing.Point(393, 210)
        Me.LabelDescrizioneUUIDRilevato.Name = "LabelDescrizioneUUIDRilevato"
        Me.LabelDescrizioneUUIDRilevato.Size = New System.Drawing.Size(258, 16)
        Me.LabelDescrizioneUUIDRilevato.TabIndex = 102
        Me.LabelDescrizioneUUIDRilevato.Text = "LabelDescrizioneUUIDRilevato"
        Me.LabelDescrizioneUUIDRilevato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneSerialNumberRilevato
        '
        Me.LabelDescrizioneSerialNumberRilevato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneSerialNumberRilevato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneSerialNumberRilevato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneSerialNumberRilevato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSerialNumberRilevato.Location = New System.Drawing.Point(133, 210)
        Me.LabelDescrizioneSerialNumberRilevato.Name = "LabelDescrizioneSerialNumberRilevato"
        Me.LabelDescrizioneSerialNumberRilevato.Size = New System.Drawing.Size(124, 16)
        Me.LabelDescrizioneSerialNumberRilevato.TabIndex = 97
        Me.LabelDescrizioneSerialNumberRilevato.Text = "LabelDescrizioneSerialNumberRilevato"
        Me.LabelDescrizioneSerialNumberRilevato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxUUID
        '
        Me.TextBoxUUID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxUUID.Location = New System.Drawing.Point(393, 181)
        Me.TextBoxUUID.MaxLength = 50
        Me.TextBoxUUID.Name = "TextBoxUUID"
        Me.TextBoxUUID.Size = New System.Drawing.Size(258, 20)
        Me.TextBoxUUID.TabIndex = 101
        Me.TextBoxUUID.Text = "TextBoxUUID"
        '
        'TextBoxSerialNumberRilevato
        '
        Me.TextBoxSerialNumberRilevato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxSerialNumberRilevato.Location = New System.Drawing.Point(133, 229)
        Me.TextBoxSerialNumberRilevato.MaxLength = 30
        Me.TextBoxSerialNumberRilevato.Name = "TextBoxSerialNumberRilevato"
        Me.TextBoxSerialNumberRilevato.ReadOnly = True
        Me.TextBoxSerialNumberRilevato.Size = New System.Drawing.Size(124, 20)
        Me.TextBoxSerialNumberRilevato.TabIndex = 98
        Me.TextBoxSerialNumberRilevato.Text = "TextBoxSerialNumberRilevato"
        '
        'LabelDescrizioneUUID
        '
        Me.LabelDescrizioneUUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneUUID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneUUID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneUUID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneUUID.Location = New System.Drawing.Point(393, 162)
        Me.LabelDescrizioneUUID.Name = "LabelDescrizioneUUID"
        Me.LabelDescrizioneUUID.Size = New System.Drawing.Size(258, 16)
        Me.LabelDescrizioneUUID.TabIndex = 100
        Me.LabelDescrizioneUUID.Text = "LabelDescrizioneUUID"
        Me.LabelDescrizioneUUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMatricolaRilevata
        '
        Me.TextBoxMatricolaRilevata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxMatricolaRilevata.Location = New System.Drawing.Point(3, 229)
        Me.TextBoxMatricolaRilevata.MaxLength = 30
        Me.TextBoxMatricolaRilevata.Name = "TextBoxMatricolaRilevata"
        Me.TextBoxMatricolaRilevata.ReadOnly = True
        Me.TextBoxMatricolaRilevata.Size = New System.Drawing.Size(124, 20)
        Me.TextBoxMatricolaRilevata.TabIndex = 99
        Me.TextBoxMatricolaRilevata.Text = "TextBoxMatricolaRilevata"
        '
        'CalendarioPersonalizzatoDataBolla
        '
        Me.CalendarioPersonalizzatoDataBolla.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataBolla.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CalendarioPersonalizzatoDataBolla.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.CalendarioPersonalizzatoDataBolla.Location = New System.Drawing.Point(133, 27)
        Me.CalendarioPersonalizzatoDataBolla.Name = "CalendarioPersonalizzatoDataBolla"
        Me.CalendarioPersonalizzatoDataBolla.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataBolla.Size = New System.Drawing.Size(124, 22)
        Me.CalendarioPersonalizzatoDataBolla.TabIndex = 115
        Me.CalendarioPersonalizzatoDataBolla.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'ImageComboBoxFornitoriAcquisto
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ImageComboBoxFornitoriAcquisto, 2)
        Me.ImageComboBoxFornitoriAcquisto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFornitoriAcquisto.Location = New System.Drawing.Point(263, 27)
        Me.ImageComboBoxFornitoriAcquisto.Name = "ImageComboBoxFornitoriAcquisto"
        Me.ImageComboBoxFornitoriAcquisto.SelectedIndex = -1
        Me.ImageComboBoxFornitoriAcquisto.Size = New System.Drawing.Size(388, 22)
        Me.ImageComboBoxFornitoriAcquisto.TabIndex = 114
        '
        'LabelDescrizioneNumeroBolla
        '
        Me.LabelDescrizioneNumeroBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNumeroBolla.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneNumeroBolla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNumeroBolla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNumeroBolla.Location = New System.Drawing.Point(3, 8)
        Me.LabelDescrizioneNumeroBolla.Name = "LabelDescrizioneNumeroBolla"
        Me.LabelDescrizioneNumeroBolla.Size = New System.Drawing.Size(124, 16)
        Me.LabelDescrizioneNumeroBolla.TabIndex = 110
        Me.LabelDescrizioneNumeroBolla.Text = "LabelDescrizioneNumeroBolla"
        Me.LabelDescrizioneNumeroBolla.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneDataBolla
        '
        Me.LabelDescrizioneDataBolla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataBolla.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneDataBolla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataBolla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataBolla.Location = New System.Drawing.Point(133, 8)
        Me.LabelDescrizioneDataBolla.Name = "LabelDescrizioneDataBolla"
        Me.LabelDescrizioneDataBolla.Size = New System.Drawing.Size(124, 16)
        Me.LabelDescrizioneDataBolla.TabIndex = 111
        Me.LabelDescrizioneDataBolla.Text = "LabelDescrizioneDataBolla"
        Me.LabelDescrizioneDataBolla.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNumeroBolla
        '
        Me.TextBoxNumeroBolla.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNumeroBolla.Location = New System.Drawing.Point(3, 27)
        Me.TextBoxNumeroBolla.MaxLength = 20
        Me.TextBoxNumeroBolla.Name = "TextBoxNumeroBolla"
        Me.TextBoxNumeroBolla.Size = New System.Drawing.Size(124, 20)
        Me.TextBoxNumeroBolla.TabIndex = 112
        Me.TextBoxNumeroBolla.Text = "TextBoxNumeroBolla"
        '
        'LabelDescrizioneFornitoreAcquisto
        '
        Me.LabelDescrizioneFornitoreAcquisto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabelDescrizioneFornitoreAcquisto, 2)
        Me.LabelDescrizioneFornitoreAcquisto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFornitoreAcquisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFornitoreAcquisto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFornitoreAcquisto.Location = New System.Drawing.Point(263, 8)
        Me.LabelDescrizioneFornitoreAcquisto.Name = "LabelDescrizioneFornitoreAcquisto"
        Me.LabelDescrizioneFornitoreAcquisto.Size = New System.Drawing.Size(388, 16)
        Me.LabelDescrizioneFornitoreAcquisto.TabIndex = 113
        Me.LabelDescrizioneFornitoreAcquisto.Text = "LabelDescrizioneFornitoreAcquisto"
        Me.LabelDescrizioneFornitoreAcquisto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxSerialNumber
        '
        Me.TextBoxSerialNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxSerialNumber.Location = New System.Drawing.Point(133, 181)
        Me.TextBoxSerialNumber.MaxLength = 30
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        Me.TextBoxSerialNumber.Size = New System.Drawing.Size(124, 20)
        Me.TextBoxSerialNumber.TabIndex = 116
        Me.TextBoxSerialNumber.Text = "TextBoxSerialNumber"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneNumeroBolla, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxSerialNumber2, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneSerialNumber2, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxSerialNumber, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxUUID, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNumeroBolla, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonCopiaSerialNumber, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonCopiaMatricola, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFornitoriAcquisto, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CalendarioPersonalizzatoDataBolla, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBoxGaranzia, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneSerialNumberRilevato, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxSerialNumberRilevato, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFornitoreAcquisto, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneMatricolaRilevata, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneMatricola, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneSerialNumber, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneDataBolla, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxMatricola, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxMatricolaRilevata, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneUUID, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneUUIDRilevato, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxUUIDRilevato, 3, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonCopiaUUID, 3, 12)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 14
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(654, 389)
        Me.TableLayoutPanel1.TabIndex = 117
        '
        'ControlloOggettoHardwareEreditatoDatiEconomici350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloOggettoHardwareEreditatoDatiEconomici350"
        Me.Size = New System.Drawing.Size(654, 389)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.GroupBoxGaranzia.ResumeLayout(False)
        Me.GroupBoxGaranzia.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents LabelDescrizioneSerialNumber2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSerialNumber2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxGaranzia As System.Windows.Forms.GroupBox
    Friend WithEvents CalendarioPersonalizzatoDataDecorrenzaGaranzia As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents LabelDescrizioneDataDecorrenzaGaranzia As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDurataGaranziaMesi As System.Windows.Forms.Label
    Friend WithEvents TextBoxDurataGaranziaMesi As System.Windows.Forms.TextBox
    Friend WithEvents LabelGaranzia As System.Windows.Forms.Label
    Friend WithEvents ButtonCopiaMatricola As System.Windows.Forms.Button
    Friend WithEvents ButtonCopiaSerialNumber As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneMatricola As System.Windows.Forms.Label
    Friend WithEvents ButtonCopiaUUID As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneSerialNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxMatricola As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxUUIDRilevato As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneMatricolaRilevata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneUUIDRilevato As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneSerialNumberRilevato As System.Windows.Forms.Label
    Friend WithEvents TextBoxUUID As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSerialNumberRilevato As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneUUID As System.Windows.Forms.Label
    Friend WithEvents TextBoxMatricolaRilevata As System.Windows.Forms.TextBox
    Friend WithEvents CalendarioPersonalizzatoDataBolla As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents ImageComboBoxFornitoriAcquisto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneNumeroBolla As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataBolla As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroBolla As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneFornitoreAcquisto As System.Windows.Forms.Label
    Friend WithEvents TextBoxSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class

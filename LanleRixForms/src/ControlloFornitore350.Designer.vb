<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloFornitore350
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloFornitore350))
        Me.LabelDescrizioneFornitore = New System.Windows.Forms.Label
        Me.TextBoxDescrizioneFornitore = New System.Windows.Forms.TextBox
        Me.LabelIndirizzo = New System.Windows.Forms.Label
        Me.TextBoxIndirizzo = New System.Windows.Forms.TextBox
        Me.TextBoxTelefono = New System.Windows.Forms.TextBox
        Me.LabelTelefono = New System.Windows.Forms.Label
        Me.TextBoxEMail = New System.Windows.Forms.TextBox
        Me.LabelEMail = New System.Windows.Forms.Label
        Me.TextBoxSitoWeb = New System.Windows.Forms.TextBox
        Me.LabelSitoWeb = New System.Windows.Forms.Label
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonApriSitoWeb = New System.Windows.Forms.Button
        Me.TabControlFornitore = New System.Windows.Forms.TabControl
        Me.TabPageDati = New System.Windows.Forms.TabPage
        Me.CheckBoxDisabilitato = New System.Windows.Forms.CheckBox
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage
        Me.ButtonElimina = New System.Windows.Forms.Button
        Me.ButtonAllega = New System.Windows.Forms.Button
        Me.ElencoDocumentiFornitore = New LanleRix.Forms.ElencoDocumenti
        Me.TabPageNote = New System.Windows.Forms.TabPage
        Me.LabelDescrizioneUltimaModifica = New System.Windows.Forms.Label
        Me.LabelDescrizioneCreazione = New System.Windows.Forms.Label
        Me.LabelOperatoreCreazione = New System.Windows.Forms.Label
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label
        Me.LabelDataCreazione = New System.Windows.Forms.Label
        Me.TextBoxNoteFornitore = New System.Windows.Forms.TextBox
        Me.LabelNoteFornitore = New System.Windows.Forms.Label
        Me.TabControlFornitore.SuspendLayout()
        Me.TabPageDati.SuspendLayout()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneFornitore
        '
        Me.LabelDescrizioneFornitore.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.LabelDescrizioneFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFornitore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFornitore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFornitore.Location = New System.Drawing.Point(8, 40)
        Me.LabelDescrizioneFornitore.Name = "LabelDescrizioneFornitore"
        Me.LabelDescrizioneFornitore.Size = New System.Drawing.Size(541, 16)
        Me.LabelDescrizioneFornitore.TabIndex = 21
        Me.LabelDescrizioneFornitore.Text = "Descrizione fornitore"
        Me.LabelDescrizioneFornitore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizioneFornitore
        '
        Me.TextBoxDescrizioneFornitore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneFornitore.Location = New System.Drawing.Point(8, 56)
        Me.TextBoxDescrizioneFornitore.MaxLength = 100
        Me.TextBoxDescrizioneFornitore.Name = "TextBoxDescrizioneFornitore"
        Me.TextBoxDescrizioneFornitore.Size = New System.Drawing.Size(541, 20)
        Me.TextBoxDescrizioneFornitore.TabIndex = 32
        Me.TextBoxDescrizioneFornitore.Text = "TextBoxDescrizioneFornitore"
        '
        'LabelIndirizzo
        '
        Me.LabelIndirizzo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelIndirizzo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelIndirizzo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelIndirizzo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelIndirizzo.Location = New System.Drawing.Point(8, 88)
        Me.LabelIndirizzo.Name = "LabelIndirizzo"
        Me.LabelIndirizzo.Size = New System.Drawing.Size(541, 16)
        Me.LabelIndirizzo.TabIndex = 33
        Me.LabelIndirizzo.Text = "Indirizzo"
        Me.LabelIndirizzo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxIndirizzo
        '
        Me.TextBoxIndirizzo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzo.Location = New System.Drawing.Point(8, 104)
        Me.TextBoxIndirizzo.MaxLength = 100
        Me.TextBoxIndirizzo.Multiline = True
        Me.TextBoxIndirizzo.Name = "TextBoxIndirizzo"
        Me.TextBoxIndirizzo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxIndirizzo.Size = New System.Drawing.Size(541, 72)
        Me.TextBoxIndirizzo.TabIndex = 34
        Me.TextBoxIndirizzo.Text = "TextBoxIndirizzo"
        '
        'TextBoxTelefono
        '
        Me.TextBoxTelefono.Location = New System.Drawing.Point(8, 208)
        Me.TextBoxTelefono.MaxLength = 100
        Me.TextBoxTelefono.Name = "TextBoxTelefono"
        Me.TextBoxTelefono.Size = New System.Drawing.Size(144, 20)
        Me.TextBoxTelefono.TabIndex = 36
        Me.TextBoxTelefono.Text = "TextBoxTelefono"
        '
        'LabelTelefono
        '
        Me.LabelTelefono.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefono.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefono.Location = New System.Drawing.Point(8, 192)
        Me.LabelTelefono.Name = "LabelTelefono"
        Me.LabelTelefono.Size = New System.Drawing.Size(144, 16)
        Me.LabelTelefono.TabIndex = 35
        Me.LabelTelefono.Text = "Telefono"
        Me.LabelTelefono.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxEMail
        '
        Me.TextBoxEMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxEMail.Location = New System.Drawing.Point(160, 208)
        Me.TextBoxEMail.MaxLength = 100
        Me.TextBoxEMail.Name = "TextBoxEMail"
        Me.TextBoxEMail.Size = New System.Drawing.Size(388, 20)
        Me.TextBoxEMail.TabIndex = 38
        Me.TextBoxEMail.Text = "TextBoxEMail"
        '
        'LabelEMail
        '
        Me.LabelEMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelEMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelEMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelEMail.Location = New System.Drawing.Point(160, 192)
        Me.LabelEMail.Name = "LabelEMail"
        Me.LabelEMail.Size = New System.Drawing.Size(388, 16)
        Me.LabelEMail.TabIndex = 37
        Me.LabelEMail.Text = "eMail"
        Me.LabelEMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxSitoWeb
        '
        Me.TextBoxSitoWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSitoWeb.Location = New System.Drawing.Point(8, 256)
        Me.TextBoxSitoWeb.MaxLength = 100
        Me.TextBoxSitoWeb.Name = "TextBoxSitoWeb"
        Me.TextBoxSitoWeb.Size = New System.Drawing.Size(501, 20)
        Me.TextBoxSitoWeb.TabIndex = 40
        Me.TextBoxSitoWeb.Text = "TextBoxSitoWeb"
        '
        'LabelSitoWeb
        '
        Me.LabelSitoWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSitoWeb.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSitoWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelSitoWeb.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSitoWeb.Location = New System.Drawing.Point(8, 240)
        Me.LabelSitoWeb.Name = "LabelSitoWeb"
        Me.LabelSitoWeb.Size = New System.Drawing.Size(501, 16)
        Me.LabelSitoWeb.TabIndex = 39
        Me.LabelSitoWeb.Text = "Sito web"
        Me.LabelSitoWeb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(2, "Elimina")
        '
        'ButtonApriSitoWeb
        '
        Me.ButtonApriSitoWeb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApriSitoWeb.ImageKey = "Proprietà"
        Me.ButtonApriSitoWeb.ImageList = Me.ImageListBottoni
        Me.ButtonApriSitoWeb.Location = New System.Drawing.Point(517, 232)
        Me.ButtonApriSitoWeb.Name = "ButtonApriSitoWeb"
        Me.ButtonApriSitoWeb.Size = New System.Drawing.Size(32, 32)
        Me.ButtonApriSitoWeb.TabIndex = 176
        Me.ButtonApriSitoWeb.UseVisualStyleBackColor = True
        '
        'TabControlFornitore
        '
        Me.TabControlFornitore.Controls.Add(Me.TabPageDati)
        Me.TabControlFornitore.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlFornitore.Controls.Add(Me.TabPageNote)
        Me.TabControlFornitore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlFornitore.Location = New System.Drawing.Point(0, 0)
        Me.TabControlFornitore.Name = "TabControlFornitore"
        Me.TabControlFornitore.SelectedIndex = 0
        Me.TabControlFornitore.Size = New System.Drawing.Size(566, 508)
        Me.TabControlFornitore.TabIndex = 177
        '
        'TabPageDati
        '
        Me.TabPageDati.Controls.Add(Me.CheckBoxDisabilitato)
        Me.TabPageDati.Controls.Add(Me.TextBoxDescrizioneFornitore)
        Me.TabPageDati.Controls.Add(Me.LabelIndirizzo)
        Me.TabPageDati.Controls.Add(Me.LabelDescrizioneFornitore)
        Me.TabPageDati.Controls.Add(Me.TextBoxIndirizzo)
        Me.TabPageDati.Controls.Add(Me.TextBoxEMail)
        Me.TabPageDati.Controls.Add(Me.LabelSitoWeb)
        Me.TabPageDati.Controls.Add(Me.LabelEMail)
        Me.TabPageDati.Controls.Add(Me.ButtonApriSitoWeb)
        Me.TabPageDati.Controls.Add(Me.TextBoxTelefono)
        Me.TabPageDati.Controls.Add(Me.LabelTelefono)
        Me.TabPageDati.Controls.Add(Me.TextBoxSitoWeb)
        Me.TabPageDati.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDati.Name = "TabPageDati"
        Me.TabPageDati.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDati.Size = New System.Drawing.Size(558, 482)
        Me.TabPageDati.TabIndex = 0
        Me.TabPageDati.Text = "Dati"
        Me.TabPageDati.UseVisualStyleBackColor = True
        '
        'CheckBoxDisabilitato
        '
        Me.CheckBoxDisabilitato.AutoSize = True
        Me.CheckBoxDisabilitato.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxDisabilitato.Name = "CheckBoxDisabilitato"
        Me.CheckBoxDisabilitato.Size = New System.Drawing.Size(133, 17)
        Me.CheckBoxDisabilitato.TabIndex = 177
        Me.CheckBoxDisabilitato.Text = "Il fornitore è disabilitato"
        Me.CheckBoxDisabilitato.UseVisualStyleBackColor = True
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ButtonElimina)
        Me.TabPageDocumenti.Controls.Add(Me.ButtonAllega)
        Me.TabPageDocumenti.Controls.Add(Me.ElencoDocumentiFornitore)
        Me.TabPageDocumenti.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDocumenti.Size = New System.Drawing.Size(558, 482)
        Me.TabPageDocumenti.TabIndex = 1
        Me.TabPageDocumenti.Text = "Documenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ButtonElimina
        '
        Me.ButtonElimina.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonElimina.ImageKey = "Elimina"
        Me.ButtonElimina.ImageList = Me.ImageListBottoni
        Me.ButtonElimina.Location = New System.Drawing.Point(513, 48)
        Me.ButtonElimina.Name = "ButtonElimina"
        Me.ButtonElimina.Size = New System.Drawing.Size(32, 32)
        Me.ButtonElimina.TabIndex = 178
        Me.ButtonElimina.UseVisualStyleBackColor = True
        '
        'ButtonAllega
        '
        Me.ButtonAllega.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAllega.ImageKey = "Allega"
        Me.ButtonAllega.ImageList = Me.ImageListBottoni
        Me.ButtonAllega.Location = New System.Drawing.Point(513, 8)
        Me.ButtonAllega.Name = "ButtonAllega"
        Me.ButtonAllega.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAllega.TabIndex = 177
        Me.ButtonAllega.UseVisualStyleBackColor = True
        '
        'ElencoDocumentiFornitore
        '
        Me.ElencoDocumentiFornitore.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ElencoDocumentiFornitore.Location = New System.Drawing.Point(8, 8)
        Me.ElencoDocumentiFornitore.Name = "ElencoDocumentiFornitore"
        Me.ElencoDocumentiFornitore.Size = New System.Drawing.Size(499, 461)
        Me.ElencoDocumentiFornitore.TabIndex = 0
        '
        'TabPageNote
        '
        Me.TabPageNote.Controls.Add(Me.LabelDescrizioneUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelDescrizioneCreazione)
        Me.TabPageNote.Controls.Add(Me.LabelOperatoreCreazione)
        Me.TabPageNote.Controls.Add(Me.LabelDataUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelOperatoreUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelDataCreazione)
        Me.TabPageNote.Controls.Add(Me.TextBoxNoteFornitore)
        Me.TabPageNote.Controls.Add(Me.LabelNoteFornitore)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Size = New System.Drawing.Size(558, 482)
        Me.TabPageNote.TabIndex = 2
        Me.TabPageNote.Text = "Note"
        Me.TabPageNote.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneUltimaModifica
        '
        Me.LabelDescrizioneUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneUltimaModifica.Location = New System.Drawing.Point(337, 420)
        Me.LabelDescrizioneUltimaModifica.Name = "LabelDescrizioneUltimaModifica"
        Me.LabelDescrizioneUltimaModifica.Size = New System.Drawing.Size(208, 16)
        Me.LabelDescrizioneUltimaModifica.TabIndex = 122
        Me.LabelDescrizioneUltimaModifica.Text = "Ultima modifica"
        '
        'LabelDescrizioneCreazione
        '
        Me.LabelDescrizioneCreazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneCreazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCreazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCreazione.Location = New System.Drawing.Point(137, 420)
        Me.LabelDescrizioneCreazione.Name = "LabelDescrizioneCreazione"
        Me.LabelDescrizioneCreazione.Size = New System.Drawing.Size(192, 16)
        Me.LabelDescrizioneCreazione.TabIndex = 123
        Me.LabelDescrizioneCreazione.Text = "Creazione"
        '
        'LabelOperatoreCreazione
        '
        Me.LabelOperatoreCreazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOperatoreCreazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreCreazione.Location = New System.Drawing.Point(137, 460)
        Me.LabelOperatoreCreazione.Name = "LabelOperatoreCreazione"
        Me.LabelOperatoreCreazione.Size = New System.Drawing.Size(192, 16)
        Me.LabelOperatoreCreazione.TabIndex = 127
        Me.LabelOperatoreCreazione.Text = "LabelOperatoreCreazione"
        '
        'LabelDataUltimaModifica
        '
        Me.LabelDataUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDataUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataUltimaModifica.Location = New System.Drawing.Point(337, 436)
        Me.LabelDataUltimaModifica.Name = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.Size = New System.Drawing.Size(208, 16)
        Me.LabelDataUltimaModifica.TabIndex = 126
        Me.LabelDataUltimaModifica.Text = "LabelDataUltimaModifica"
        '
        'LabelOperatoreUltimaModifica
        '
        Me.LabelOperatoreUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOperatoreUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreUltimaModifica.Location = New System.Drawing.Point(337, 460)
        Me.LabelOperatoreUltimaModifica.Name = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.Size = New System.Drawing.Size(208, 16)
        Me.LabelOperatoreUltimaModifica.TabIndex = 125
        Me.LabelOperatoreUltimaModifica.Text = "LabelOperatoreUltimaModifica"
        '
        'LabelDataCreazione
        '
        Me.LabelDataCreazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDataCreazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataCreazione.Location = New System.Drawing.Point(137, 436)
        Me.LabelDataCreazione.Name = "LabelDataCreazione"
        Me.LabelDataCreazione.Size = New System.Drawing.Size(192, 16)
        Me.LabelDataCreazione.TabIndex = 124
        Me.LabelDataCreazione.Text = "LabelDataCreazione"
        '
        'TextBoxNoteFornitore
        '
        Me.TextBoxNoteFornitore.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFornitore.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNoteFornitore.Multiline = True
        Me.TextBoxNoteFornitore.Name = "TextBoxNoteFornitore"
        Me.TextBoxNoteFornitore.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFornitore.Size = New System.Drawing.Size(537, 388)
        Me.TextBoxNoteFornitore.TabIndex = 44
        Me.TextBoxNoteFornitore.Text = "TextBoxNoteFornitore"
        '
        'LabelNoteFornitore
        '
        Me.LabelNoteFornitore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNoteFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteFornitore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteFornitore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteFornitore.Location = New System.Drawing.Point(8, 8)
        Me.LabelNoteFornitore.Name = "LabelNoteFornitore"
        Me.LabelNoteFornitore.Size = New System.Drawing.Size(537, 16)
        Me.LabelNoteFornitore.TabIndex = 43
        Me.LabelNoteFornitore.Text = "Note"
        Me.LabelNoteFornitore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloFornitore350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlFornitore)
        Me.Name = "ControlloFornitore350"
        Me.Size = New System.Drawing.Size(566, 508)
        Me.TabControlFornitore.ResumeLayout(False)
        Me.TabPageDati.ResumeLayout(False)
        Me.TabPageDati.PerformLayout()
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageNote.ResumeLayout(False)
        Me.TabPageNote.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneFornitore As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneFornitore As System.Windows.Forms.TextBox
    Friend WithEvents LabelIndirizzo As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzo As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTelefono As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono As System.Windows.Forms.Label
    Friend WithEvents TextBoxEMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxSitoWeb As System.Windows.Forms.TextBox
    Friend WithEvents LabelSitoWeb As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonApriSitoWeb As System.Windows.Forms.Button
    Friend WithEvents TabControlFornitore As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDati As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ButtonElimina As System.Windows.Forms.Button
    Friend WithEvents ButtonAllega As System.Windows.Forms.Button
    Friend WithEvents ElencoDocumentiFornitore As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxNoteFornitore As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteFornitore As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCreazione As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreCreazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDataCreazione As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDisabilitato As System.Windows.Forms.CheckBox

End Class

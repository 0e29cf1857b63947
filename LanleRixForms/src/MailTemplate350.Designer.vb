<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MailTemplate350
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneTipoEvento = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoOggetto = New System.Windows.Forms.Label()
        Me.GroupBoxTipoMessaggio = New System.Windows.Forms.GroupBox()
        Me.LabelTipoInvio = New System.Windows.Forms.Label()
        Me.LabelTipoOggetto = New System.Windows.Forms.Label()
        Me.LabelTipoEvento = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoInvio = New System.Windows.Forms.Label()
        Me.CheckBoxOpzioniSwSovrascriviInferiori = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpzioniSwDisattivato = New System.Windows.Forms.CheckBox()
        Me.GroupBoxAmbito = New System.Windows.Forms.GroupBox()
        Me.LabelContratto = New System.Windows.Forms.Label()
        Me.LabelFornitore = New System.Windows.Forms.Label()
        Me.LabelOrganizzazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneContratto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFornitore = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.TextBoxFormatoNumerico = New System.Windows.Forms.TextBox()
        Me.TextBoxFormatoData = New System.Windows.Forms.TextBox()
        Me.LabelFormatoNumerico = New System.Windows.Forms.Label()
        Me.LabelFormatoData = New System.Windows.Forms.Label()
        Me.GroupBoxCorpo = New System.Windows.Forms.GroupBox()
        Me.ControlloCorpoMail = New LanleRix.Forms.MailForm350CorpoMail()
        Me.CheckBoxOpzioniSwNonInviare = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelAvvisoSovrascrittura = New System.Windows.Forms.Label()
        Me.GroupBoxTipoMessaggio.SuspendLayout()
        Me.GroupBoxAmbito.SuspendLayout()
        Me.GroupBoxCorpo.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneTipoEvento
        '
        Me.LabelDescrizioneTipoEvento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoEvento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoEvento.Location = New System.Drawing.Point(8, 24)
        Me.LabelDescrizioneTipoEvento.Name = "LabelDescrizioneTipoEvento"
        Me.LabelDescrizioneTipoEvento.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneTipoEvento.TabIndex = 62
        Me.LabelDescrizioneTipoEvento.Text = "Tipo evento"
        Me.LabelDescrizioneTipoEvento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneTipoOggetto
        '
        Me.LabelDescrizioneTipoOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoOggetto.Location = New System.Drawing.Point(8, 72)
        Me.LabelDescrizioneTipoOggetto.Name = "LabelDescrizioneTipoOggetto"
        Me.LabelDescrizioneTipoOggetto.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneTipoOggetto.TabIndex = 64
        Me.LabelDescrizioneTipoOggetto.Text = "Tipo oggetto"
        Me.LabelDescrizioneTipoOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxTipoMessaggio
        '
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelTipoInvio)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelTipoOggetto)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelTipoEvento)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelDescrizioneTipoInvio)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelDescrizioneTipoEvento)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelDescrizioneTipoOggetto)
        Me.GroupBoxTipoMessaggio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxTipoMessaggio.Location = New System.Drawing.Point(3, 3)
        Me.GroupBoxTipoMessaggio.Name = "GroupBoxTipoMessaggio"
        Me.GroupBoxTipoMessaggio.Size = New System.Drawing.Size(401, 94)
        Me.GroupBoxTipoMessaggio.TabIndex = 68
        Me.GroupBoxTipoMessaggio.TabStop = False
        Me.GroupBoxTipoMessaggio.Text = "Tipo messaggio"
        '
        'LabelTipoInvio
        '
        Me.LabelTipoInvio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipoInvio.BackColor = System.Drawing.Color.White
        Me.LabelTipoInvio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTipoInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoInvio.Location = New System.Drawing.Point(96, 48)
        Me.LabelTipoInvio.Name = "LabelTipoInvio"
        Me.LabelTipoInvio.Size = New System.Drawing.Size(298, 16)
        Me.LabelTipoInvio.TabIndex = 77
        Me.LabelTipoInvio.Text = "LabelTipoInvio"
        Me.LabelTipoInvio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipoOggetto
        '
        Me.LabelTipoOggetto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipoOggetto.BackColor = System.Drawing.Color.White
        Me.LabelTipoOggetto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTipoOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoOggetto.Location = New System.Drawing.Point(96, 72)
        Me.LabelTipoOggetto.Name = "LabelTipoOggetto"
        Me.LabelTipoOggetto.Size = New System.Drawing.Size(298, 16)
        Me.LabelTipoOggetto.TabIndex = 76
        Me.LabelTipoOggetto.Text = "LabelTipoOggetto"
        Me.LabelTipoOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipoEvento
        '
        Me.LabelTipoEvento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipoEvento.BackColor = System.Drawing.Color.White
        Me.LabelTipoEvento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTipoEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoEvento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoEvento.Location = New System.Drawing.Point(96, 24)
        Me.LabelTipoEvento.Name = "LabelTipoEvento"
        Me.LabelTipoEvento.Size = New System.Drawing.Size(298, 16)
        Me.LabelTipoEvento.TabIndex = 75
        Me.LabelTipoEvento.Text = "LabelTipoEvento"
        Me.LabelTipoEvento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneTipoInvio
        '
        Me.LabelDescrizioneTipoInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoInvio.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneTipoInvio.Name = "LabelDescrizioneTipoInvio"
        Me.LabelDescrizioneTipoInvio.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneTipoInvio.TabIndex = 66
        Me.LabelDescrizioneTipoInvio.Text = "Tipo invio"
        Me.LabelDescrizioneTipoInvio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxOpzioniSwSovrascriviInferiori
        '
        Me.CheckBoxOpzioniSwSovrascriviInferiori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxOpzioniSwSovrascriviInferiori.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Location = New System.Drawing.Point(112, 16)
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Name = "CheckBoxOpzioniSwSovrascriviInferiori"
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Size = New System.Drawing.Size(160, 17)
        Me.CheckBoxOpzioniSwSovrascriviInferiori.TabIndex = 57
        Me.CheckBoxOpzioniSwSovrascriviInferiori.Text = "Sovrascrivi i livelli inferiori"
        Me.CheckBoxOpzioniSwSovrascriviInferiori.UseVisualStyleBackColor = False
        '
        'CheckBoxOpzioniSwDisattivato
        '
        Me.CheckBoxOpzioniSwDisattivato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxOpzioniSwDisattivato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxOpzioniSwDisattivato.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxOpzioniSwDisattivato.Name = "CheckBoxOpzioniSwDisattivato"
        Me.CheckBoxOpzioniSwDisattivato.Size = New System.Drawing.Size(96, 17)
        Me.CheckBoxOpzioniSwDisattivato.TabIndex = 56
        Me.CheckBoxOpzioniSwDisattivato.Text = "Disattivato"
        Me.CheckBoxOpzioniSwDisattivato.UseVisualStyleBackColor = False
        '
        'GroupBoxAmbito
        '
        Me.GroupBoxAmbito.Controls.Add(Me.LabelContratto)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelFornitore)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelOrganizzazione)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelDescrizioneContratto)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelDescrizioneFornitore)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelDescrizioneOrganizzazione)
        Me.GroupBoxAmbito.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxAmbito.Location = New System.Drawing.Point(410, 3)
        Me.GroupBoxAmbito.Name = "GroupBoxAmbito"
        Me.GroupBoxAmbito.Size = New System.Drawing.Size(402, 94)
        Me.GroupBoxAmbito.TabIndex = 69
        Me.GroupBoxAmbito.TabStop = False
        Me.GroupBoxAmbito.Text = "Ambito"
        '
        'LabelContratto
        '
        Me.LabelContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelContratto.BackColor = System.Drawing.Color.White
        Me.LabelContratto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelContratto.Location = New System.Drawing.Point(112, 72)
        Me.LabelContratto.Name = "LabelContratto"
        Me.LabelContratto.Size = New System.Drawing.Size(282, 16)
        Me.LabelContratto.TabIndex = 81
        Me.LabelContratto.Text = "LabelContratto"
        Me.LabelContratto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFornitore
        '
        Me.LabelFornitore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFornitore.BackColor = System.Drawing.Color.White
        Me.LabelFornitore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelFornitore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFornitore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFornitore.Location = New System.Drawing.Point(112, 48)
        Me.LabelFornitore.Name = "LabelFornitore"
        Me.LabelFornitore.Size = New System.Drawing.Size(282, 16)
        Me.LabelFornitore.TabIndex = 80
        Me.LabelFornitore.Text = "LabelFornitore"
        Me.LabelFornitore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOrganizzazione
        '
        Me.LabelOrganizzazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOrganizzazione.BackColor = System.Drawing.Color.White
        Me.LabelOrganizzazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelOrganizzazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOrganizzazione.Location = New System.Drawing.Point(112, 24)
        Me.LabelOrganizzazione.Name = "LabelOrganizzazione"
        Me.LabelOrganizzazione.Size = New System.Drawing.Size(282, 16)
        Me.LabelOrganizzazione.TabIndex = 79
        Me.LabelOrganizzazione.Text = "LabelOrganizzazione"
        Me.LabelOrganizzazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneContratto
        '
        Me.LabelDescrizioneContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneContratto.Location = New System.Drawing.Point(8, 72)
        Me.LabelDescrizioneContratto.Name = "LabelDescrizioneContratto"
        Me.LabelDescrizioneContratto.Size = New System.Drawing.Size(96, 16)
        Me.LabelDescrizioneContratto.TabIndex = 78
        Me.LabelDescrizioneContratto.Text = "Contratto"
        Me.LabelDescrizioneContratto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneFornitore
        '
        Me.LabelDescrizioneFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFornitore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFornitore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFornitore.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneFornitore.Name = "LabelDescrizioneFornitore"
        Me.LabelDescrizioneFornitore.Size = New System.Drawing.Size(96, 16)
        Me.LabelDescrizioneFornitore.TabIndex = 77
        Me.LabelDescrizioneFornitore.Text = "Fornitore"
        Me.LabelDescrizioneFornitore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneOrganizzazione
        '
        Me.LabelDescrizioneOrganizzazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneOrganizzazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOrganizzazione.Location = New System.Drawing.Point(8, 24)
        Me.LabelDescrizioneOrganizzazione.Name = "LabelDescrizioneOrganizzazione"
        Me.LabelDescrizioneOrganizzazione.Size = New System.Drawing.Size(96, 16)
        Me.LabelDescrizioneOrganizzazione.TabIndex = 76
        Me.LabelDescrizioneOrganizzazione.Text = "Organizzazione"
        Me.LabelDescrizioneOrganizzazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxFormatoNumerico
        '
        Me.TextBoxFormatoNumerico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxFormatoNumerico.Location = New System.Drawing.Point(413, 3)
        Me.TextBoxFormatoNumerico.Name = "TextBoxFormatoNumerico"
        Me.TextBoxFormatoNumerico.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxFormatoNumerico.TabIndex = 66
        '
        'TextBoxFormatoData
        '
        Me.TextBoxFormatoData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxFormatoData.Location = New System.Drawing.Point(112, 3)
        Me.TextBoxFormatoData.Name = "TextBoxFormatoData"
        Me.TextBoxFormatoData.Size = New System.Drawing.Size(186, 20)
        Me.TextBoxFormatoData.TabIndex = 65
        '
        'LabelFormatoNumerico
        '
        Me.LabelFormatoNumerico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFormatoNumerico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFormatoNumerico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFormatoNumerico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFormatoNumerico.Location = New System.Drawing.Point(304, 0)
        Me.LabelFormatoNumerico.Name = "LabelFormatoNumerico"
        Me.LabelFormatoNumerico.Size = New System.Drawing.Size(103, 24)
        Me.LabelFormatoNumerico.TabIndex = 64
        Me.LabelFormatoNumerico.Text = "Formato numerico"
        Me.LabelFormatoNumerico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFormatoData
        '
        Me.LabelFormatoData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFormatoData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFormatoData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFormatoData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFormatoData.Location = New System.Drawing.Point(3, 0)
        Me.LabelFormatoData.Name = "LabelFormatoData"
        Me.LabelFormatoData.Size = New System.Drawing.Size(103, 24)
        Me.LabelFormatoData.TabIndex = 63
        Me.LabelFormatoData.Text = "Formato data"
        Me.LabelFormatoData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxCorpo
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.GroupBoxCorpo, 2)
        Me.GroupBoxCorpo.Controls.Add(Me.ControlloCorpoMail)
        Me.GroupBoxCorpo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxCorpo.Location = New System.Drawing.Point(3, 103)
        Me.GroupBoxCorpo.Name = "GroupBoxCorpo"
        Me.GroupBoxCorpo.Size = New System.Drawing.Size(809, 398)
        Me.GroupBoxCorpo.TabIndex = 76
        Me.GroupBoxCorpo.TabStop = False
        Me.GroupBoxCorpo.Text = "Corpo del messaggio"
        '
        'ControlloCorpoMail
        '
        Me.ControlloCorpoMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloCorpoMail.Location = New System.Drawing.Point(3, 16)
        Me.ControlloCorpoMail.Name = "ControlloCorpoMail"
        Me.ControlloCorpoMail.Size = New System.Drawing.Size(803, 379)
        Me.ControlloCorpoMail.TabIndex = 75
        '
        'CheckBoxOpzioniSwNonInviare
        '
        Me.CheckBoxOpzioniSwNonInviare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxOpzioniSwNonInviare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxOpzioniSwNonInviare.Location = New System.Drawing.Point(280, 16)
        Me.CheckBoxOpzioniSwNonInviare.Name = "CheckBoxOpzioniSwNonInviare"
        Me.CheckBoxOpzioniSwNonInviare.Size = New System.Drawing.Size(184, 17)
        Me.CheckBoxOpzioniSwNonInviare.TabIndex = 58
        Me.CheckBoxOpzioniSwNonInviare.Text = "Non inviare questo messaggio"
        Me.CheckBoxOpzioniSwNonInviare.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBoxTipoMessaggio, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBoxAmbito, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBoxCorpo, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 48)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(815, 536)
        Me.TableLayoutPanel1.TabIndex = 79
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.LabelFormatoData, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxFormatoData, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxFormatoNumerico, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelFormatoNumerico, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 507)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(549, 24)
        Me.TableLayoutPanel2.TabIndex = 81
        '
        'LabelAvvisoSovrascrittura
        '
        Me.LabelAvvisoSovrascrittura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAvvisoSovrascrittura.BackColor = System.Drawing.Color.White
        Me.LabelAvvisoSovrascrittura.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAvvisoSovrascrittura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAvvisoSovrascrittura.ForeColor = System.Drawing.Color.Red
        Me.LabelAvvisoSovrascrittura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvisoSovrascrittura.Location = New System.Drawing.Point(472, 8)
        Me.LabelAvvisoSovrascrittura.Name = "LabelAvvisoSovrascrittura"
        Me.LabelAvvisoSovrascrittura.Size = New System.Drawing.Size(349, 32)
        Me.LabelAvvisoSovrascrittura.TabIndex = 80
        Me.LabelAvvisoSovrascrittura.Text = "Questo template è sovrascritto da un livello superiore"
        Me.LabelAvvisoSovrascrittura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelAvvisoSovrascrittura.Visible = False
        '
        'MailTemplate350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelAvvisoSovrascrittura)
        Me.Controls.Add(Me.CheckBoxOpzioniSwNonInviare)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.CheckBoxOpzioniSwSovrascriviInferiori)
        Me.Controls.Add(Me.CheckBoxOpzioniSwDisattivato)
        Me.Name = "MailTemplate350"
        Me.Size = New System.Drawing.Size(829, 590)
        Me.GroupBoxTipoMessaggio.ResumeLayout(False)
        Me.GroupBoxAmbito.ResumeLayout(False)
        Me.GroupBoxCorpo.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneTipoEvento As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipoOggetto As System.Windows.Forms.Label
    Friend WithEvents GroupBoxTipoMessaggio As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAmbito As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxOpzioniSwDisattivato As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpzioniSwSovrascriviInferiori As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxFormatoNumerico As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFormatoData As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatoNumerico As System.Windows.Forms.Label
    Friend WithEvents LabelFormatoData As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipoInvio As System.Windows.Forms.Label
    Friend WithEvents LabelTipoEvento As System.Windows.Forms.Label
    Friend WithEvents LabelTipoInvio As System.Windows.Forms.Label
    Friend WithEvents LabelTipoOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelContratto As System.Windows.Forms.Label
    Friend WithEvents LabelFornitore As System.Windows.Forms.Label
    Friend WithEvents LabelOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneContratto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFornitore As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents ControlloCorpoMail As LanleRix.Forms.MailForm350CorpoMail
    Friend WithEvents GroupBoxCorpo As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxOpzioniSwNonInviare As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelAvvisoSovrascrittura As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
End Class

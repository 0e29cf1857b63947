<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRicercaElementi250
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRicercaElementi250))
        Me.TextBoxAmbitoRicerca = New System.Windows.Forms.TextBox
        Me.LabelAmbitoRicerca = New System.Windows.Forms.Label
        Me.ComboTipoRicerca = New System.Windows.Forms.ComboBox
        Me.LabelTipoRicerca = New System.Windows.Forms.Label
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.LabelConnessioneCorrente2 = New System.Windows.Forms.Label
        Me.LabelConnessioneCorrente1 = New System.Windows.Forms.Label
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.TabControlRicerca = New System.Windows.Forms.TabControl
        Me.TabPageHardware = New System.Windows.Forms.TabPage
        Me.TextBoxNomeNetBIOS = New System.Windows.Forms.TextBox
        Me.TextBoxDominioWorkgroup = New System.Windows.Forms.TextBox
        Me.TextBoxMatricola = New System.Windows.Forms.TextBox
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox
        Me.TextBoxCodiceDocumento = New System.Windows.Forms.TextBox
        Me.TextBoxDataDocumento = New System.Windows.Forms.TextBox
        Me.TextBoxIndirizzoMAC = New System.Windows.Forms.TextBox
        Me.TextBoxDescrizioneHardware = New System.Windows.Forms.TextBox
        Me.TextBoxNote = New System.Windows.Forms.TextBox
        Me.LabelDataDocumento = New System.Windows.Forms.Label
        Me.LabelCodiceDocumento = New System.Windows.Forms.Label
        Me.LabelNote = New System.Windows.Forms.Label
        Me.LabelIndirizzoMAC = New System.Windows.Forms.Label
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label
        Me.LabelMatricola = New System.Windows.Forms.Label
        Me.LabelSerialNumber = New System.Windows.Forms.Label
        Me.LabelDescrizioneHardware = New System.Windows.Forms.Label
        Me.TabPagePostazioni = New System.Windows.Forms.TabPage
        Me.TextBoxDescrizionePostazione = New System.Windows.Forms.TextBox
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label
        Me.TabPageChiamate = New System.Windows.Forms.TabPage
        Me.TextBoxNoteGuasto = New System.Windows.Forms.TextBox
        Me.TextBoxAnnoRiferimento = New System.Windows.Forms.TextBox
        Me.TextBoxNumeroChiamata = New System.Windows.Forms.TextBox
        Me.LabelNotaChiamate2 = New System.Windows.Forms.Label
        Me.LabelNotaChiamate1 = New System.Windows.Forms.Label
        Me.LabelNoteGuasto = New System.Windows.Forms.Label
        Me.LabelAnnoRiferimento = New System.Windows.Forms.Label
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.TabControlRicerca.SuspendLayout()
        Me.TabPageHardware.SuspendLayout()
        Me.TabPagePostazioni.SuspendLayout()
        Me.TabPageChiamate.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxAmbitoRicerca
        '
        resources.ApplyResources(Me.TextBoxAmbitoRicerca, "TextBoxAmbitoRicerca")
        Me.TextBoxAmbitoRicerca.Name = "TextBoxAmbitoRicerca"
        Me.TextBoxAmbitoRicerca.ReadOnly = True
        '
        'LabelAmbitoRicerca
        '
        Me.LabelAmbitoRicerca.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAmbitoRicerca, "LabelAmbitoRicerca")
        Me.LabelAmbitoRicerca.Name = "LabelAmbitoRicerca"
        '
        'ComboTipoRicerca
        '
        Me.ComboTipoRicerca.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboTipoRicerca.FormattingEnabled = True
        resources.ApplyResources(Me.ComboTipoRicerca, "ComboTipoRicerca")
        Me.ComboTipoRicerca.Name = "ComboTipoRicerca"
        '
        'LabelTipoRicerca
        '
        Me.LabelTipoRicerca.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoRicerca, "LabelTipoRicerca")
        Me.LabelTipoRicerca.Name = "LabelTipoRicerca"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'LabelConnessioneCorrente2
        '
        Me.LabelConnessioneCorrente2.BackColor = System.Drawing.SystemColors.Control
        Me.LabelConnessioneCorrente2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelConnessioneCorrente2, "LabelConnessioneCorrente2")
        Me.LabelConnessioneCorrente2.Name = "LabelConnessioneCorrente2"
        '
        'LabelConnessioneCorrente1
        '
        Me.LabelConnessioneCorrente1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelConnessioneCorrente1, "LabelConnessioneCorrente1")
        Me.LabelConnessioneCorrente1.Name = "LabelConnessioneCorrente1"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'TabControlRicerca
        '
        Me.TabControlRicerca.Controls.Add(Me.TabPageHardware)
        Me.TabControlRicerca.Controls.Add(Me.TabPagePostazioni)
        Me.TabControlRicerca.Controls.Add(Me.TabPageChiamate)
        resources.ApplyResources(Me.TabControlRicerca, "TabControlRicerca")
        Me.TabControlRicerca.Name = "TabControlRicerca"
        Me.TabControlRicerca.SelectedIndex = 0
        '
        'TabPageHardware
        '
        Me.TabPageHardware.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageHardware.Controls.Add(Me.TextBoxNomeNetBIOS)
        Me.TabPageHardware.Controls.Add(Me.TextBoxDominioWorkgroup)
        Me.TabPageHardware.Controls.Add(Me.TextBoxMatricola)
        Me.TabPageHardware.Controls.Add(Me.TextBoxSerialNumber)
        Me.TabPageHardware.Controls.Add(Me.TextBoxCodiceDocumento)
        Me.TabPageHardware.Controls.Add(Me.TextBoxDataDocumento)
        Me.TabPageHardware.Controls.Add(Me.TextBoxIndirizzoMAC)
        Me.TabPageHardware.Controls.Add(Me.TextBoxDescrizioneHardware)
        Me.TabPageHardware.Controls.Add(Me.TextBoxNote)
        Me.TabPageHardware.Controls.Add(Me.LabelDataDocumento)
        Me.TabPageHardware.Controls.Add(Me.LabelCodiceDocumento)
        Me.TabPageHardware.Controls.Add(Me.LabelNote)
        Me.TabPageHardware.Controls.Add(Me.LabelIndirizzoMAC)
        Me.TabPageHardware.Controls.Add(Me.LabelDominioWorkgroup)
        Me.TabPageHardware.Controls.Add(Me.LabelNomeNetBIOS)
        Me.TabPageHardware.Controls.Add(Me.LabelMatricola)
        Me.TabPageHardware.Controls.Add(Me.LabelSerialNumber)
        Me.TabPageHardware.Controls.Add(Me.LabelDescrizioneHardware)
        resources.ApplyResources(Me.TabPageHardware, "TabPageHardware")
        Me.TabPageHardware.Name = "TabPageHardware"
        '
        'TextBoxNomeNetBIOS
        '
        resources.ApplyResources(Me.TextBoxNomeNetBIOS, "TextBoxNomeNetBIOS")
        Me.TextBoxNomeNetBIOS.Name = "TextBoxNomeNetBIOS"
        '
        'TextBoxDominioWorkgroup
        '
        resources.ApplyResources(Me.TextBoxDominioWorkgroup, "TextBoxDominioWorkgroup")
        Me.TextBoxDominioWorkgroup.Name = "TextBoxDominioWorkgroup"
        '
        'TextBoxMatricola
        '
        resources.ApplyResources(Me.TextBoxMatricola, "TextBoxMatricola")
        Me.TextBoxMatricola.Name = "TextBoxMatricola"
        '
        'TextBoxSerialNumber
        '
        resources.ApplyResources(Me.TextBoxSerialNumber, "TextBoxSerialNumber")
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        '
        'TextBoxCodiceDocumento
        '
        resources.ApplyResources(Me.TextBoxCodiceDocumento, "TextBoxCodiceDocumento")
        Me.TextBoxCodiceDocumento.Name = "TextBoxCodiceDocumento"
        '
        'TextBoxDataDocumento
        '
        resources.ApplyResources(Me.TextBoxDataDocumento, "TextBoxDataDocumento")
        Me.TextBoxDataDocumento.Name = "TextBoxDataDocumento"
        '
        'TextBoxIndirizzoMAC
        '
        resources.ApplyResources(Me.TextBoxIndirizzoMAC, "TextBoxIndirizzoMAC")
        Me.TextBoxIndirizzoMAC.Name = "TextBoxIndirizzoMAC"
        '
        'TextBoxDescrizioneHardware
        '
        resources.ApplyResources(Me.TextBoxDescrizioneHardware, "TextBoxDescrizioneHardware")
        Me.TextBoxDescrizioneHardware.Name = "TextBoxDescrizioneHardware"
        '
        'TextBoxNote
        '
        resources.ApplyResources(Me.TextBoxNote, "TextBoxNote")
        Me.TextBoxNote.Name = "TextBoxNote"
        '
        'LabelDataDocumento
        '
        Me.LabelDataDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataDocumento, "LabelDataDocumento")
        Me.LabelDataDocumento.Name = "LabelDataDocumento"
        '
        'LabelCodiceDocumento
        '
        Me.LabelCodiceDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCodiceDocumento, "LabelCodiceDocumento")
        Me.LabelCodiceDocumento.Name = "LabelCodiceDocumento"
        '
        'LabelNote
        '
        Me.LabelNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNote, "LabelNote")
        Me.LabelNote.Name = "LabelNote"
        '
        'LabelIndirizzoMAC
        '
        Me.LabelIndirizzoMAC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoMAC, "LabelIndirizzoMAC")
        Me.LabelIndirizzoMAC.Name = "LabelIndirizzoMAC"
        '
        'LabelDominioWorkgroup
        '
        Me.LabelDominioWorkgroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDominioWorkgroup, "LabelDominioWorkgroup")
        Me.LabelDominioWorkgroup.Name = "LabelDominioWorkgroup"
        '
        'LabelNomeNetBIOS
        '
        Me.LabelNomeNetBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeNetBIOS, "LabelNomeNetBIOS")
        Me.LabelNomeNetBIOS.Name = "LabelNomeNetBIOS"
        '
        'LabelMatricola
        '
        Me.LabelMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMatricola, "LabelMatricola")
        Me.LabelMatricola.Name = "LabelMatricola"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSerialNumber, "LabelSerialNumber")
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        '
        'LabelDescrizioneHardware
        '
        Me.LabelDescrizioneHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneHardware, "LabelDescrizioneHardware")
        Me.LabelDescrizioneHardware.Name = "LabelDescrizioneHardware"
        '
        'TabPagePostazioni
        '
        Me.TabPagePostazioni.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagePostazioni.Controls.Add(Me.TextBoxDescrizionePostazione)
        Me.TabPagePostazioni.Controls.Add(Me.LabelDescrizionePostazione)
        resources.ApplyResources(Me.TabPagePostazioni, "TabPagePostazioni")
        Me.TabPagePostazioni.Name = "TabPagePostazioni"
        '
        'TextBoxDescrizionePostazione
        '
        resources.ApplyResources(Me.TextBoxDescrizionePostazione, "TextBoxDescrizionePostazione")
        Me.TextBoxDescrizionePostazione.Name = "TextBoxDescrizionePostazione"
        '
        'LabelDescrizionePostazione
        '
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizionePostazione, "LabelDescrizionePostazione")
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        '
        'TabPageChiamate
        '
        Me.TabPageChiamate.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageChiamate.Controls.Add(Me.TextBoxNoteGuasto)
        Me.TabPageChiamate.Controls.Add(Me.TextBoxAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.TextBoxNumeroChiamata)
        Me.TabPageChiamate.Controls.Add(Me.LabelNotaChiamate2)
        Me.TabPageChiamate.Controls.Add(Me.LabelNotaChiamate1)
        Me.TabPageChiamate.Controls.Add(Me.LabelNoteGuasto)
        Me.TabPageChiamate.Controls.Add(Me.LabelAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.LabelNumeroChiamata)
        resources.ApplyResources(Me.TabPageChiamate, "TabPageChiamate")
        Me.TabPageChiamate.Name = "TabPageChiamate"
        '
        'TextBoxNoteGuasto
        '
        resources.ApplyResources(Me.TextBoxNoteGuasto, "TextBoxNoteGuasto")
        Me.TextBoxNoteGuasto.Name = "TextBoxNoteGuasto"
        '
        'TextBoxAnnoRiferimento
        '
        resources.ApplyResources(Me.TextBoxAnnoRiferimento, "TextBoxAnnoRiferimento")
        Me.TextBoxAnnoRiferimento.Name = "TextBoxAnnoRiferimento"
        '
        'TextBoxNumeroChiamata
        '
        resources.ApplyResources(Me.TextBoxNumeroChiamata, "TextBoxNumeroChiamata")
        Me.TextBoxNumeroChiamata.Name = "TextBoxNumeroChiamata"
        '
        'LabelNotaChiamate2
        '
        Me.LabelNotaChiamate2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LabelNotaChiamate2, "LabelNotaChiamate2")
        Me.LabelNotaChiamate2.Name = "LabelNotaChiamate2"
        '
        'LabelNotaChiamate1
        '
        Me.LabelNotaChiamate1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LabelNotaChiamate1, "LabelNotaChiamate1")
        Me.LabelNotaChiamate1.ForeColor = System.Drawing.Color.Red
        Me.LabelNotaChiamate1.Name = "LabelNotaChiamate1"
        '
        'LabelNoteGuasto
        '
        Me.LabelNoteGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteGuasto, "LabelNoteGuasto")
        Me.LabelNoteGuasto.Name = "LabelNoteGuasto"
        '
        'LabelAnnoRiferimento
        '
        Me.LabelAnnoRiferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAnnoRiferimento, "LabelAnnoRiferimento")
        Me.LabelAnnoRiferimento.Name = "LabelAnnoRiferimento"
        '
        'LabelNumeroChiamata
        '
        Me.LabelNumeroChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroChiamata, "LabelNumeroChiamata")
        Me.LabelNumeroChiamata.Name = "LabelNumeroChiamata"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'FormRicercaElementi250
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.TextBoxAmbitoRicerca)
        Me.Controls.Add(Me.LabelAmbitoRicerca)
        Me.Controls.Add(Me.ComboTipoRicerca)
        Me.Controls.Add(Me.LabelTipoRicerca)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.LabelConnessioneCorrente2)
        Me.Controls.Add(Me.LabelConnessioneCorrente1)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.TabControlRicerca)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRicercaElementi250"
        Me.ShowInTaskbar = False
        Me.TabControlRicerca.ResumeLayout(False)
        Me.TabPageHardware.ResumeLayout(False)
        Me.TabPageHardware.PerformLayout()
        Me.TabPagePostazioni.ResumeLayout(False)
        Me.TabPagePostazioni.PerformLayout()
        Me.TabPageChiamate.ResumeLayout(False)
        Me.TabPageChiamate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxAmbitoRicerca As System.Windows.Forms.TextBox
    Friend WithEvents LabelAmbitoRicerca As System.Windows.Forms.Label
    Friend WithEvents ComboTipoRicerca As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTipoRicerca As System.Windows.Forms.Label
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents LabelConnessioneCorrente2 As System.Windows.Forms.Label
    Friend WithEvents LabelConnessioneCorrente1 As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents TabControlRicerca As System.Windows.Forms.TabControl
    Friend WithEvents TabPageHardware As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxDataDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LabelDataDocumento As System.Windows.Forms.Label
    Friend WithEvents TextBoxCodiceDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LabelCodiceDocumento As System.Windows.Forms.Label
    Friend WithEvents TextBoxNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelNote As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndirizzoMAC As System.Windows.Forms.TextBox
    Friend WithEvents LabelIndirizzoMAC As System.Windows.Forms.Label
    Friend WithEvents TextBoxDominioWorkgroup As System.Windows.Forms.TextBox
    Friend WithEvents LabelDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeNetBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxMatricola As System.Windows.Forms.TextBox
    Friend WithEvents LabelMatricola As System.Windows.Forms.Label
    Friend WithEvents TextBoxSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneHardware As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneHardware As System.Windows.Forms.Label
    Friend WithEvents TabPagePostazioni As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents TabPageChiamate As System.Windows.Forms.TabPage
    Friend WithEvents LabelNotaChiamate2 As System.Windows.Forms.Label
    Friend WithEvents LabelNotaChiamate1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteGuasto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteGuasto As System.Windows.Forms.Label
    Friend WithEvents TextBoxAnnoRiferimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelAnnoRiferimento As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroChiamata As System.Windows.Forms.TextBox
    Friend WithEvents LabelNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàOrganizzazioneImpostaChiamateSenzaFornitoreEContratto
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàOrganizzazioneImpostaChiamateSenzaFornitoreEContratto))
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.CheckBoxConsentiValutazioneChiamate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConsentiSospensioneChiamate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConsentiRiaperturaChiamate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConsentiLavorazioneChiamateMultipla = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConsentiAnnullamentoChiamate = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownMinutiRiaperturaChiamataUtente = New System.Windows.Forms.NumericUpDown()
        Me.LabelMinutiPerRiaperturaChiamataUtente = New System.Windows.Forms.Label()
        Me.CheckBoxConsentiChiamateDipendenti = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownMinutiLavoratiValoreMassimo = New System.Windows.Forms.NumericUpDown()
        Me.LabelMinutiLavoratiValoreMassimo = New System.Windows.Forms.Label()
        Me.GroupBoxLavorazioneChiamate = New System.Windows.Forms.GroupBox()
        Me.GroupBoxSospensioneChiamate = New System.Windows.Forms.GroupBox()
        Me.GroupBoxValutazioneChiamate = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownMinutiValutazioneChiamataUtente = New System.Windows.Forms.NumericUpDown()
        Me.LabelMinutiPerValutazioneChiamataUtente = New System.Windows.Forms.Label()
        Me.GroupBoxAnnullamentoTicket = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente = New System.Windows.Forms.NumericUpDown()
        Me.LabelMinutiPerAnnullamentoChiamataUtente = New System.Windows.Forms.Label()
        CType(Me.NumericUpDownMinutiRiaperturaChiamataUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMinutiLavoratiValoreMassimo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxLavorazioneChiamate.SuspendLayout()
        Me.GroupBoxSospensioneChiamate.SuspendLayout()
        Me.GroupBoxValutazioneChiamate.SuspendLayout()
        CType(Me.NumericUpDownMinutiValutazioneChiamataUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAnnullamentoTicket.SuspendLayout()
        CType(Me.NumericUpDownMinutiAnnullamentoChiamataUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'CheckBoxConsentiValutazioneChiamate
        '
        resources.ApplyResources(Me.CheckBoxConsentiValutazioneChiamate, "CheckBoxConsentiValutazioneChiamate")
        Me.CheckBoxConsentiValutazioneChiamate.Name = "CheckBoxConsentiValutazioneChiamate"
        Me.CheckBoxConsentiValutazioneChiamate.UseVisualStyleBackColor = True
        '
        'CheckBoxConsentiSospensioneChiamate
        '
        resources.ApplyResources(Me.CheckBoxConsentiSospensioneChiamate, "CheckBoxConsentiSospensioneChiamate")
        Me.CheckBoxConsentiSospensioneChiamate.Name = "CheckBoxConsentiSospensioneChiamate"
        Me.CheckBoxConsentiSospensioneChiamate.UseVisualStyleBackColor = True
        '
        'CheckBoxConsentiInserimentoManualeMinutiLavorati
        '
        resources.ApplyResources(Me.CheckBoxConsentiInserimentoManualeMinutiLavorati, "CheckBoxConsentiInserimentoManualeMinutiLavorati")
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.Name = "CheckBoxConsentiInserimentoManualeMinutiLavorati"
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.UseVisualStyleBackColor = True
        '
        'CheckBoxConsentiRiaperturaChiamate
        '
        resources.ApplyResources(Me.CheckBoxConsentiRiaperturaChiamate, "CheckBoxConsentiRiaperturaChiamate")
        Me.CheckBoxConsentiRiaperturaChiamate.Name = "CheckBoxConsentiRiaperturaChiamate"
        Me.CheckBoxConsentiRiaperturaChiamate.UseVisualStyleBackColor = True
        '
        'CheckBoxConsentiLavorazioneChiamateMultipla
        '
        resources.ApplyResources(Me.CheckBoxConsentiLavorazioneChiamateMultipla, "CheckBoxConsentiLavorazioneChiamateMultipla")
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.Name = "CheckBoxConsentiLavorazioneChiamateMultipla"
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.UseVisualStyleBackColor = True
        '
        'CheckBoxConsentiAnnullamentoChiamate
        '
        resources.ApplyResources(Me.CheckBoxConsentiAnnullamentoChiamate, "CheckBoxConsentiAnnullamentoChiamate")
        Me.CheckBoxConsentiAnnullamentoChiamate.Name = "CheckBoxConsentiAnnullamentoChiamate"
        Me.CheckBoxConsentiAnnullamentoChiamate.UseVisualStyleBackColor = True
        '
        'NumericUpDownMinutiRiaperturaChiamataUtente
        '
        resources.ApplyResources(Me.NumericUpDownMinutiRiaperturaChiamataUtente, "NumericUpDownMinutiRiaperturaChiamataUtente")
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.Name = "NumericUpDownMinutiRiaperturaChiamataUtente"
        '
        'LabelMinutiPerRiaperturaChiamataUtente
        '
        Me.LabelMinutiPerRiaperturaChiamataUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiPerRiaperturaChiamataUtente, "LabelMinutiPerRiaperturaChiamataUtente")
        Me.LabelMinutiPerRiaperturaChiamataUtente.Name = "LabelMinutiPerRiaperturaChiamataUtente"
        '
        'CheckBoxConsentiChiamateDipendenti
        '
        resources.ApplyResources(Me.CheckBoxConsentiChiamateDipendenti, "CheckBoxConsentiChiamateDipendenti")
        Me.CheckBoxConsentiChiamateDipendenti.Name = "CheckBoxConsentiChiamateDipendenti"
        Me.CheckBoxConsentiChiamateDipendenti.UseVisualStyleBackColor = True
        '
        'NumericUpDownMinutiLavoratiValoreMassimo
        '
        resources.ApplyResources(Me.NumericUpDownMinutiLavoratiValoreMassimo, "NumericUpDownMinutiLavoratiValoreMassimo")
        Me.NumericUpDownMinutiLavoratiValoreMassimo.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiLavoratiValoreMassimo.Name = "NumericUpDownMinutiLavoratiValoreMassimo"
        '
        'LabelMinutiLavoratiValoreMassimo
        '
        Me.LabelMinutiLavoratiValoreMassimo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiLavoratiValoreMassimo, "LabelMinutiLavoratiValoreMassimo")
        Me.LabelMinutiLavoratiValoreMassimo.Name = "LabelMinutiLavoratiValoreMassimo"
        '
        'GroupBoxLavorazioneChiamate
        '
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.CheckBoxConsentiLavorazioneChiamateMultipla)
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.NumericUpDownMinutiLavoratiValoreMassimo)
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.CheckBoxConsentiInserimentoManualeMinutiLavorati)
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.LabelMinutiLavoratiValoreMassimo)
        resources.ApplyResources(Me.GroupBoxLavorazioneChiamate, "GroupBoxLavorazioneChiamate")
        Me.GroupBoxLavorazioneChiamate.Name = "GroupBoxLavorazioneChiamate"
        Me.GroupBoxLavorazioneChiamate.TabStop = False
        '
        'GroupBoxSospensioneChiamate
        '
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.CheckBoxConsentiSospensioneChiamate)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.LabelMinutiPerRiaperturaChiamataUtente)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.CheckBoxConsentiChiamateDipendenti)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.NumericUpDownMinutiRiaperturaChiamataUtente)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.CheckBoxConsentiRiaperturaChiamate)
        resources.ApplyResources(Me.GroupBoxSospensioneChiamate, "GroupBoxSospensioneChiamate")
        Me.GroupBoxSospensioneChiamate.Name = "GroupBoxSospensioneChiamate"
        Me.GroupBoxSospensioneChiamate.TabStop = False
        '
        'GroupBoxValutazioneChiamate
        '
        Me.GroupBoxValutazioneChiamate.Controls.Add(Me.NumericUpDownMinutiValutazioneChiamataUtente)
        Me.GroupBoxValutazioneChiamate.Controls.Add(Me.LabelMinutiPerValutazioneChiamataUtente)
        Me.GroupBoxValutazioneChiamate.Controls.Add(Me.CheckBoxConsentiValutazioneChiamate)
        resources.ApplyResources(Me.GroupBoxValutazioneChiamate, "GroupBoxValutazioneChiamate")
        Me.GroupBoxValutazioneChiamate.Name = "GroupBoxValutazioneChiamate"
        Me.GroupBoxValutazioneChiamate.TabStop = False
        '
        'NumericUpDownMinutiValutazioneChiamataUtente
        '
        resources.ApplyResources(Me.NumericUpDownMinutiValutazioneChiamataUtente, "NumericUpDownMinutiValutazioneChiamataUtente")
        Me.NumericUpDownMinutiValutazioneChiamataUtente.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiValutazioneChiamataUtente.Name = "NumericUpDownMinutiValutazioneChiamataUtente"
        '
        'LabelMinutiPerValutazioneChiamataUtente
        '
        Me.LabelMinutiPerValutazioneChiamataUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiPerValutazioneChiamataUtente, "LabelMinutiPerValutazioneChiamataUtente")
        Me.LabelMinutiPerValutazioneChiamataUtente.Name = "LabelMinutiPerValutazioneChiamataUtente"
        '
        'GroupBoxAnnullamentoTicket
        '
        Me.GroupBoxAnnullamentoTicket.Controls.Add(Me.NumericUpDownMinutiAnnullamentoChiamataUtente)
        Me.GroupBoxAnnullamentoTicket.Controls.Add(Me.LabelMinutiPerAnnullamentoChiamataUtente)
        Me.GroupBoxAnnullamentoTicket.Controls.Add(Me.CheckBoxConsentiAnnullamentoChiamate)
        resources.ApplyResources(Me.GroupBoxAnnullamentoTicket, "GroupBoxAnnullamentoTicket")
        Me.GroupBoxAnnullamentoTicket.Name = "GroupBoxAnnullamentoTicket"
        Me.GroupBoxAnnullamentoTicket.TabStop = False
        '
        'NumericUpDownMinutiAnnullamentoChiamataUtente
        '
        resources.ApplyResources(Me.NumericUpDownMinutiAnnullamentoChiamataUtente, "NumericUpDownMinutiAnnullamentoChiamataUtente")
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.Name = "NumericUpDownMinutiAnnullamentoChiamataUtente"
        '
        'LabelMinutiPerAnnullamentoChiamataUtente
        '
        Me.LabelMinutiPerAnnullamentoChiamataUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiPerAnnullamentoChiamataUtente, "LabelMinutiPerAnnullamentoChiamataUtente")
        Me.LabelMinutiPerAnnullamentoChiamataUtente.Name = "LabelMinutiPerAnnullamentoChiamataUtente"
        '
        'FormProprietàOrganizzazioneImpostaChiamateSenzaFornitoreEContratto
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.GroupBoxAnnullamentoTicket)
        Me.Controls.Add(Me.GroupBoxValutazioneChiamate)
        Me.Controls.Add(Me.GroupBoxSospensioneChiamate)
        Me.Controls.Add(Me.GroupBoxLavorazioneChiamate)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàOrganizzazioneImpostaChiamateSenzaFornitoreEContratto"
        Me.ShowInTaskbar = False
        CType(Me.NumericUpDownMinutiRiaperturaChiamataUtente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMinutiLavoratiValoreMassimo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxLavorazioneChiamate.ResumeLayout(False)
        Me.GroupBoxLavorazioneChiamate.PerformLayout()
        Me.GroupBoxSospensioneChiamate.ResumeLayout(False)
        Me.GroupBoxSospensioneChiamate.PerformLayout()
        Me.GroupBoxValutazioneChiamate.ResumeLayout(False)
        Me.GroupBoxValutazioneChiamate.PerformLayout()
        CType(Me.NumericUpDownMinutiValutazioneChiamataUtente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAnnullamentoTicket.ResumeLayout(False)
        Me.GroupBoxAnnullamentoTicket.PerformLayout()
        CType(Me.NumericUpDownMinutiAnnullamentoChiamataUtente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents CheckBoxConsentiValutazioneChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiSospensioneChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiInserimentoManualeMinutiLavorati As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiRiaperturaChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiLavorazioneChiamateMultipla As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiAnnullamentoChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownMinutiRiaperturaChiamataUtente As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMinutiPerRiaperturaChiamataUtente As System.Windows.Forms.Label
    Friend WithEvents CheckBoxConsentiChiamateDipendenti As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownMinutiLavoratiValoreMassimo As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMinutiLavoratiValoreMassimo As System.Windows.Forms.Label
    Friend WithEvents GroupBoxLavorazioneChiamate As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxSospensioneChiamate As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxValutazioneChiamate As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownMinutiValutazioneChiamataUtente As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMinutiPerValutazioneChiamataUtente As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAnnullamentoTicket As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownMinutiAnnullamentoChiamataUtente As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMinutiPerAnnullamentoChiamataUtente As System.Windows.Forms.Label
End Class

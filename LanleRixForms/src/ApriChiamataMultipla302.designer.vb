<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ApriChiamataMultipla302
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ApriChiamataMultipla302))
        Me.TabControlAperturaChiamata = New System.Windows.Forms.TabControl
        Me.TabPageNotifiche = New System.Windows.Forms.TabPage
        Me.TextBoxEMailContatto = New System.Windows.Forms.TextBox
        Me.TextBoxTelefonoContatto = New System.Windows.Forms.TextBox
        Me.TextBoxNomeContatto = New System.Windows.Forms.TextBox
        Me.LabelTelefonoPreferenziale = New System.Windows.Forms.Label
        Me.ComboBoxTelefonoContatto = New System.Windows.Forms.ComboBox
        Me.LabelEMailContatto = New System.Windows.Forms.Label
        Me.LabelTelefonoContatto = New System.Windows.Forms.Label
        Me.RadioButtonContattoRicavatoDaPostazioni = New System.Windows.Forms.RadioButton
        Me.RadioButtonContattoSpecificatoManualmente = New System.Windows.Forms.RadioButton
        Me.LabelNomeContatto = New System.Windows.Forms.Label
        Me.TabPageGuasto = New System.Windows.Forms.TabPage
        Me.ImageComboTipiGuasto = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteGuasto = New System.Windows.Forms.TextBox
        Me.LabelGuasto = New System.Windows.Forms.Label
        Me.LabelNoteGuasto = New System.Windows.Forms.Label
        Me.Albero = New System.Windows.Forms.TreeView
        Me.TabPageSLA = New System.Windows.Forms.TabPage
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiPriorità = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox
        Me.PictureBoxGraficoNascostoVietato = New System.Windows.Forms.PictureBox
        Me.LabelTipoContratto = New System.Windows.Forms.Label
        Me.LabelMinutiFix1 = New System.Windows.Forms.Label
        Me.LabelMinutiFix2 = New System.Windows.Forms.Label
        Me.LabelMinutiResponse1 = New System.Windows.Forms.Label
        Me.LabelMinutiResponse2 = New System.Windows.Forms.Label
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox
        Me.LabelTipoCopertura = New System.Windows.Forms.Label
        Me.LabelTipoPriorità = New System.Windows.Forms.Label
        Me.LabelContratto = New System.Windows.Forms.Label
        Me.TabPageGruppiSupporto = New System.Windows.Forms.TabPage
        Me.CheckBoxAssegnaChiamataDopoApertura = New System.Windows.Forms.CheckBox
        Me.GridOperatori = New System.Windows.Forms.DataGridView
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label
        Me.TabPageFlag = New System.Windows.Forms.TabPage
        Me.ImageComboTipiFlag3 = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiFlag2 = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiFlag1 = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag3 = New System.Windows.Forms.TextBox
        Me.LabelFlag3 = New System.Windows.Forms.Label
        Me.TextBoxNoteFlag2 = New System.Windows.Forms.TextBox
        Me.LabelFlag2 = New System.Windows.Forms.Label
        Me.TextBoxNoteFlag1 = New System.Windows.Forms.TextBox
        Me.LabelFlag1 = New System.Windows.Forms.Label
        Me.TabControlAperturaChiamata.SuspendLayout()
        Me.TabPageNotifiche.SuspendLayout()
        Me.TabPageGuasto.SuspendLayout()
        Me.TabPageSLA.SuspendLayout()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGruppiSupporto.SuspendLayout()
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageFlag.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlAperturaChiamata
        '
        Me.TabControlAperturaChiamata.Controls.Add(Me.TabPageNotifiche)
        Me.TabControlAperturaChiamata.Controls.Add(Me.TabPageGuasto)
        Me.TabControlAperturaChiamata.Controls.Add(Me.TabPageSLA)
        Me.TabControlAperturaChiamata.Controls.Add(Me.TabPageGruppiSupporto)
        Me.TabControlAperturaChiamata.Controls.Add(Me.TabPageFlag)
        resources.ApplyResources(Me.TabControlAperturaChiamata, "TabControlAperturaChiamata")
        Me.TabControlAperturaChiamata.Name = "TabControlAperturaChiamata"
        Me.TabControlAperturaChiamata.SelectedIndex = 0
        '
        'TabPageNotifiche
        '
        Me.TabPageNotifiche.Controls.Add(Me.TextBoxEMailContatto)
        Me.TabPageNotifiche.Controls.Add(Me.TextBoxTelefonoContatto)
        Me.TabPageNotifiche.Controls.Add(Me.TextBoxNomeContatto)
        Me.TabPageNotifiche.Controls.Add(Me.LabelTelefonoPreferenziale)
        Me.TabPageNotifiche.Controls.Add(Me.ComboBoxTelefonoContatto)
        Me.TabPageNotifiche.Controls.Add(Me.LabelEMailContatto)
        Me.TabPageNotifiche.Controls.Add(Me.LabelTelefonoContatto)
        Me.TabPageNotifiche.Controls.Add(Me.RadioButtonContattoRicavatoDaPostazioni)
        Me.TabPageNotifiche.Controls.Add(Me.RadioButtonContattoSpecificatoManualmente)
        Me.TabPageNotifiche.Controls.Add(Me.LabelNomeContatto)
        resources.ApplyResources(Me.TabPageNotifiche, "TabPageNotifiche")
        Me.TabPageNotifiche.Name = "TabPageNotifiche"
        Me.TabPageNotifiche.UseVisualStyleBackColor = True
        '
        'TextBoxEMailContatto
        '
        resources.ApplyResources(Me.TextBoxEMailContatto, "TextBoxEMailContatto")
        Me.TextBoxEMailContatto.Name = "TextBoxEMailContatto"
        '
        'TextBoxTelefonoContatto
        '
        resources.ApplyResources(Me.TextBoxTelefonoContatto, "TextBoxTelefonoContatto")
        Me.TextBoxTelefonoContatto.Name = "TextBoxTelefonoContatto"
        '
        'TextBoxNomeContatto
        '
        resources.ApplyResources(Me.TextBoxNomeContatto, "TextBoxNomeContatto")
        Me.TextBoxNomeContatto.Name = "TextBoxNomeContatto"
        '
        'LabelTelefonoPreferenziale
        '
        Me.LabelTelefonoPreferenziale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoPreferenziale, "LabelTelefonoPreferenziale")
        Me.LabelTelefonoPreferenziale.Name = "LabelTelefonoPreferenziale"
        '
        'ComboBoxTelefonoContatto
        '
        Me.ComboBoxTelefonoContatto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTelefonoContatto.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxTelefonoContatto, "ComboBoxTelefonoContatto")
        Me.ComboBoxTelefonoContatto.Name = "ComboBoxTelefonoContatto"
        '
        'LabelEMailContatto
        '
        Me.LabelEMailContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelEMailContatto, "LabelEMailContatto")
        Me.LabelEMailContatto.Name = "LabelEMailContatto"
        '
        'LabelTelefonoContatto
        '
        Me.LabelTelefonoContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoContatto, "LabelTelefonoContatto")
        Me.LabelTelefonoContatto.Name = "LabelTelefonoContatto"
        '
        'RadioButtonContattoRicavatoDaPostazioni
        '
        resources.ApplyResources(Me.RadioButtonContattoRicavatoDaPostazioni, "RadioButtonContattoRicavatoDaPostazioni")
        Me.RadioButtonContattoRicavatoDaPostazioni.Name = "RadioButtonContattoRicavatoDaPostazioni"
        Me.RadioButtonContattoRicavatoDaPostazioni.UseVisualStyleBackColor = True
        '
        'RadioButtonContattoSpecificatoManualmente
        '
        resources.ApplyResources(Me.RadioButtonContattoSpecificatoManualmente, "RadioButtonContattoSpecificatoManualmente")
        Me.RadioButtonContattoSpecificatoManualmente.Checked = True
        Me.RadioButtonContattoSpecificatoManualmente.Name = "RadioButtonContattoSpecificatoManualmente"
        Me.RadioButtonContattoSpecificatoManualmente.TabStop = True
        Me.RadioButtonContattoSpecificatoManualmente.UseVisualStyleBackColor = True
        '
        'LabelNomeContatto
        '
        Me.LabelNomeContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeContatto, "LabelNomeContatto")
        Me.LabelNomeContatto.Name = "LabelNomeContatto"
        '
        'TabPageGuasto
        '
        Me.TabPageGuasto.Controls.Add(Me.ImageComboTipiGuasto)
        Me.TabPageGuasto.Controls.Add(Me.TextBoxNoteGuasto)
        Me.TabPageGuasto.Controls.Add(Me.LabelGuasto)
        Me.TabPageGuasto.Controls.Add(Me.LabelNoteGuasto)
        Me.TabPageGuasto.Controls.Add(Me.Albero)
        resources.ApplyResources(Me.TabPageGuasto, "TabPageGuasto")
        Me.TabPageGuasto.Name = "TabPageGuasto"
        '
        'ImageComboTipiGuasto
        '
        resources.ApplyResources(Me.ImageComboTipiGuasto, "ImageComboTipiGuasto")
        Me.ImageComboTipiGuasto.Name = "ImageComboTipiGuasto"
        Me.ImageComboTipiGuasto.SelectedIndex = -1
        '
        'TextBoxNoteGuasto
        '
        resources.ApplyResources(Me.TextBoxNoteGuasto, "TextBoxNoteGuasto")
        Me.TextBoxNoteGuasto.Name = "TextBoxNoteGuasto"
        '
        'LabelGuasto
        '
        Me.LabelGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGuasto, "LabelGuasto")
        Me.LabelGuasto.Name = "LabelGuasto"
        '
        'LabelNoteGuasto
        '
        Me.LabelNoteGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteGuasto, "LabelNoteGuasto")
        Me.LabelNoteGuasto.Name = "LabelNoteGuasto"
        '
        'Albero
        '
        resources.ApplyResources(Me.Albero, "Albero")
        Me.Albero.Name = "Albero"
        Me.Albero.ShowRootLines = False
        '
        'TabPageSLA
        '
        Me.TabPageSLA.Controls.Add(Me.ImageComboTipiCopertura)
        Me.TabPageSLA.Controls.Add(Me.ImageComboTipiPriorità)
        Me.TabPageSLA.Controls.Add(Me.ImageComboContratti)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.TabPageSLA.Controls.Add(Me.LabelTipoContratto)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiFix1)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiFix2)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiResponse1)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiResponse2)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGrafico)
        Me.TabPageSLA.Controls.Add(Me.LabelTipoCopertura)
        Me.TabPageSLA.Controls.Add(Me.LabelTipoPriorità)
        Me.TabPageSLA.Controls.Add(Me.LabelContratto)
        resources.ApplyResources(Me.TabPageSLA, "TabPageSLA")
        Me.TabPageSLA.Name = "TabPageSLA"
        '
        'ImageComboTipiCopertura
        '
        resources.ApplyResources(Me.ImageComboTipiCopertura, "ImageComboTipiCopertura")
        Me.ImageComboTipiCopertura.Name = "ImageComboTipiCopertura"
        Me.ImageComboTipiCopertura.SelectedIndex = -1
        '
        'ImageComboTipiPriorità
        '
        resources.ApplyResources(Me.ImageComboTipiPriorità, "ImageComboTipiPriorità")
        Me.ImageComboTipiPriorità.Name = "ImageComboTipiPriorità"
        Me.ImageComboTipiPriorità.SelectedIndex = -1
        '
        'ImageComboContratti
        '
        resources.ApplyResources(Me.ImageComboContratti, "ImageComboContratti")
        Me.ImageComboContratti.Name = "ImageComboContratti"
        Me.ImageComboContratti.SelectedIndex = -1
        '
        'PictureBoxGraficoNascostoVietato
        '
        Me.PictureBoxGraficoNascostoVietato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascostoVietato, "PictureBoxGraficoNascostoVietato")
        Me.PictureBoxGraficoNascostoVietato.Name = "PictureBoxGraficoNascostoVietato"
        Me.PictureBoxGraficoNascostoVietato.TabStop = False
        '
        'LabelTipoContratto
        '
        Me.LabelTipoContratto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelTipoContratto, "LabelTipoContratto")
        Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        Me.LabelTipoContratto.Name = "LabelTipoContratto"
        '
        'LabelMinutiFix1
        '
        Me.LabelMinutiFix1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiFix1, "LabelMinutiFix1")
        Me.LabelMinutiFix1.Name = "LabelMinutiFix1"
        '
        'LabelMinutiFix2
        '
        Me.LabelMinutiFix2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiFix2, "LabelMinutiFix2")
        Me.LabelMinutiFix2.Name = "LabelMinutiFix2"
        '
        'LabelMinutiResponse1
        '
        Me.LabelMinutiResponse1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiResponse1, "LabelMinutiResponse1")
        Me.LabelMinutiResponse1.Name = "LabelMinutiResponse1"
        '
        'LabelMinutiResponse2
        '
        Me.LabelMinutiResponse2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiResponse2, "LabelMinutiResponse2")
        Me.LabelMinutiResponse2.Name = "LabelMinutiResponse2"
        '
        'PictureBoxGraficoNascosto
        '
        Me.PictureBoxGraficoNascosto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascosto, "PictureBoxGraficoNascosto")
        Me.PictureBoxGraficoNascosto.Name = "PictureBoxGraficoNascosto"
        Me.PictureBoxGraficoNascosto.TabStop = False
        '
        'PictureBoxGrafico
        '
        Me.PictureBoxGrafico.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGrafico, "PictureBoxGrafico")
        Me.PictureBoxGrafico.Name = "PictureBoxGrafico"
        Me.PictureBoxGrafico.TabStop = False
        '
        'LabelTipoCopertura
        '
        Me.LabelTipoCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoCopertura, "LabelTipoCopertura")
        Me.LabelTipoCopertura.Name = "LabelTipoCopertura"
        '
        'LabelTipoPriorità
        '
        Me.LabelTipoPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoPriorità, "LabelTipoPriorità")
        Me.LabelTipoPriorità.Name = "LabelTipoPriorità"
        '
        'LabelContratto
        '
        Me.LabelContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelContratto, "LabelContratto")
        Me.LabelContratto.Name = "LabelContratto"
        '
        'TabPageGruppiSupporto
        '
        Me.TabPageGruppiSupporto.Controls.Add(Me.CheckBoxAssegnaChiamataDopoApertura)
        Me.TabPageGruppiSupporto.Controls.Add(Me.GridOperatori)
        Me.TabPageGruppiSupporto.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.TabPageGruppiSupporto.Controls.Add(Me.LabelGruppiSupporto)
        resources.ApplyResources(Me.TabPageGruppiSupporto, "TabPageGruppiSupporto")
        Me.TabPageGruppiSupporto.Name = "TabPageGruppiSupporto"
        '
        'CheckBoxAssegnaChiamataDopoApertura
        '
        resources.ApplyResources(Me.CheckBoxAssegnaChiamataDopoApertura, "CheckBoxAssegnaChiamataDopoApertura")
        Me.CheckBoxAssegnaChiamataDopoApertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAssegnaChiamataDopoApertura.Name = "CheckBoxAssegnaChiamataDopoApertura"
        Me.CheckBoxAssegnaChiamataDopoApertura.UseVisualStyleBackColor = False
        '
        'GridOperatori
        '
        Me.GridOperatori.AllowUserToAddRows = False
        Me.GridOperatori.AllowUserToDeleteRows = False
        Me.GridOperatori.AllowUserToResizeRows = False
        Me.GridOperatori.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GridOperatori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridOperatori.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GridOperatori, "GridOperatori")
        Me.GridOperatori.MultiSelect = False
        Me.GridOperatori.Name = "GridOperatori"
        Me.GridOperatori.RowHeadersVisible = False
        Me.GridOperatori.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridOperatori.RowTemplate.Height = 17
        Me.GridOperatori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'ImageComboGruppiSupporto
        '
        resources.ApplyResources(Me.ImageComboGruppiSupporto, "ImageComboGruppiSupporto")
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        '
        'LabelGruppiSupporto
        '
        Me.LabelGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGruppiSupporto, "LabelGruppiSupporto")
        Me.LabelGruppiSupporto.Name = "LabelGruppiSupporto"
        '
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag3)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag2)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag1)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag3)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag3)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag2)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag2)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag1)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag1)
        resources.ApplyResources(Me.TabPageFlag, "TabPageFlag")
        Me.TabPageFlag.Name = "TabPageFlag"
        '
        'ImageComboTipiFlag3
        '
        resources.ApplyResources(Me.ImageComboTipiFlag3, "ImageComboTipiFlag3")
        Me.ImageComboTipiFlag3.Name = "ImageComboTipiFlag3"
        Me.ImageComboTipiFlag3.SelectedIndex = -1
        '
        'ImageComboTipiFlag2
        '
        resources.ApplyResources(Me.ImageComboTipiFlag2, "ImageComboTipiFlag2")
        Me.ImageComboTipiFlag2.Name = "ImageComboTipiFlag2"
        Me.ImageComboTipiFlag2.SelectedIndex = -1
        '
        'ImageComboTipiFlag1
        '
        resources.ApplyResources(Me.ImageComboTipiFlag1, "ImageComboTipiFlag1")
        Me.ImageComboTipiFlag1.Name = "ImageComboTipiFlag1"
        Me.ImageComboTipiFlag1.SelectedIndex = -1
        '
        'TextBoxNoteFlag3
        '
        resources.ApplyResources(Me.TextBoxNoteFlag3, "TextBoxNoteFlag3")
        Me.TextBoxNoteFlag3.Name = "TextBoxNoteFlag3"
        '
        'LabelFlag3
        '
        Me.LabelFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag3, "LabelFlag3")
        Me.LabelFlag3.Name = "LabelFlag3"
        '
        'TextBoxNoteFlag2
        '
        resources.ApplyResources(Me.TextBoxNoteFlag2, "TextBoxNoteFlag2")
        Me.TextBoxNoteFlag2.Name = "TextBoxNoteFlag2"
        '
        'LabelFlag2
        '
        Me.LabelFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag2, "LabelFlag2")
        Me.LabelFlag2.Name = "LabelFlag2"
        '
        'TextBoxNoteFlag1
        '
        resources.ApplyResources(Me.TextBoxNoteFlag1, "TextBoxNoteFlag1")
        Me.TextBoxNoteFlag1.Name = "TextBoxNoteFlag1"
        '
        'LabelFlag1
        '
        Me.LabelFlag1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag1, "LabelFlag1")
        Me.LabelFlag1.Name = "LabelFlag1"
        '
        'ApriChiamataMultipla302
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlAperturaChiamata)
        Me.Name = "ApriChiamataMultipla302"
        Me.TabControlAperturaChiamata.ResumeLayout(False)
        Me.TabPageNotifiche.ResumeLayout(False)
        Me.TabPageNotifiche.PerformLayout()
        Me.TabPageGuasto.ResumeLayout(False)
        Me.TabPageGuasto.PerformLayout()
        Me.TabPageSLA.ResumeLayout(False)
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGruppiSupporto.ResumeLayout(False)
        Me.TabPageGruppiSupporto.PerformLayout()
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageFlag.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlAperturaChiamata As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGuasto As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiGuasto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteGuasto As System.Windows.Forms.TextBox
    Friend WithEvents LabelGuasto As System.Windows.Forms.Label
    Friend WithEvents LabelNoteGuasto As System.Windows.Forms.Label
    Friend WithEvents Albero As System.Windows.Forms.TreeView
    Friend WithEvents TabPageSLA As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiPriorità As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboContratti As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents PictureBoxGraficoNascostoVietato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix2 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxGraficoNascosto As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGrafico As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipoCopertura As System.Windows.Forms.Label
    Friend WithEvents LabelTipoPriorità As System.Windows.Forms.Label
    Friend WithEvents LabelContratto As System.Windows.Forms.Label
    Friend WithEvents TabPageGruppiSupporto As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxAssegnaChiamataDopoApertura As System.Windows.Forms.CheckBox
    Public WithEvents GridOperatori As System.Windows.Forms.DataGridView
    Friend WithEvents ImageComboGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelGruppiSupporto As System.Windows.Forms.Label
    Friend WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiFlag3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag1 As System.Windows.Forms.Label
    Friend WithEvents TabPageNotifiche As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxEMailContatto As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTelefonoContatto As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNomeContatto As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoPreferenziale As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTelefonoContatto As System.Windows.Forms.ComboBox
    Friend WithEvents LabelEMailContatto As System.Windows.Forms.Label
    Friend WithEvents LabelTelefonoContatto As System.Windows.Forms.Label
    Friend WithEvents RadioButtonContattoRicavatoDaPostazioni As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonContattoSpecificatoManualmente As System.Windows.Forms.RadioButton
    Friend WithEvents LabelNomeContatto As System.Windows.Forms.Label

End Class

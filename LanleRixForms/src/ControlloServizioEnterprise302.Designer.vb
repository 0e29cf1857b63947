<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloServizioEnterprise302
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloServizioEnterprise302))
        Me.TabControlPostazione = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.TextBoxNoteServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.LabelNoteServizioEnterprise = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneServizioEnterprise = New System.Windows.Forms.Label()
        Me.TabPageCentriDiCosto = New System.Windows.Forms.TabPage()
        Me.ImageComboFornitori = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelFornitore = New System.Windows.Forms.Label()
        Me.LabelProprietario = New System.Windows.Forms.Label()
        Me.ButtonSfogliaPostazioneProprietario = New System.Windows.Forms.Button()
        Me.ImageComboProprietario = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriSubSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelCentriSubSubCosto = New System.Windows.Forms.Label()
        Me.LabelCentriSubCosto = New System.Windows.Forms.Label()
        Me.LabelCentriCosto = New System.Windows.Forms.Label()
        Me.TabPageSLA = New System.Windows.Forms.TabPage()
        Me.CheckBoxAttivaAssistenza = New System.Windows.Forms.CheckBox()
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label()
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiPriorità = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.PictureBoxGraficoNascostoVietato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox()
        Me.LabelTipoContratto = New System.Windows.Forms.Label()
        Me.LabelMinutiFix1 = New System.Windows.Forms.Label()
        Me.LabelMinutiFix2 = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse1 = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse2 = New System.Windows.Forms.Label()
        Me.LabelTipiCopertura = New System.Windows.Forms.Label()
        Me.LabelTipiPriorità = New System.Windows.Forms.Label()
        Me.LabelContratti = New System.Windows.Forms.Label()
        Me.TabPageFlag = New System.Windows.Forms.TabPage()
        Me.ImageComboTipiFlag3ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag2ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag1ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelFlag3ServizioEnterprise = New System.Windows.Forms.Label()
        Me.LabelFlag2ServizioEnterprise = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag1ServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.LabelFlag1ServizioEnterprise = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag3ServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag2ServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControlPostazione.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageCentriDiCosto.SuspendLayout()
        Me.TabPageSLA.SuspendLayout()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageFlag.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlPostazione
        '
        Me.TabControlPostazione.Controls.Add(Me.TabPageGenerale)
        Me.TabControlPostazione.Controls.Add(Me.TabPageCentriDiCosto)
        Me.TabControlPostazione.Controls.Add(Me.TabPageSLA)
        Me.TabControlPostazione.Controls.Add(Me.TabPageFlag)
        resources.ApplyResources(Me.TabControlPostazione, "TabControlPostazione")
        Me.TabControlPostazione.Name = "TabControlPostazione"
        Me.TabControlPostazione.SelectedIndex = 0
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.TextBoxNoteServizioEnterprise)
        Me.TabPageGenerale.Controls.Add(Me.LabelNoteServizioEnterprise)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxDescrizioneServizioEnterprise)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizioneServizioEnterprise)
        resources.ApplyResources(Me.TabPageGenerale, "TabPageGenerale")
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'TextBoxNoteServizioEnterprise
        '
        resources.ApplyResources(Me.TextBoxNoteServizioEnterprise, "TextBoxNoteServizioEnterprise")
        Me.TextBoxNoteServizioEnterprise.Name = "TextBoxNoteServizioEnterprise"
        '
        'LabelNoteServizioEnterprise
        '
        Me.LabelNoteServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteServizioEnterprise, "LabelNoteServizioEnterprise")
        Me.LabelNoteServizioEnterprise.Name = "LabelNoteServizioEnterprise"
        '
        'TextBoxDescrizioneServizioEnterprise
        '
        resources.ApplyResources(Me.TextBoxDescrizioneServizioEnterprise, "TextBoxDescrizioneServizioEnterprise")
        Me.TextBoxDescrizioneServizioEnterprise.Name = "TextBoxDescrizioneServizioEnterprise"
        '
        'LabelDescrizioneServizioEnterprise
        '
        Me.LabelDescrizioneServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneServizioEnterprise, "LabelDescrizioneServizioEnterprise")
        Me.LabelDescrizioneServizioEnterprise.Name = "LabelDescrizioneServizioEnterprise"
        '
        'TabPageCentriDiCosto
        '
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboFornitori)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelFornitore)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelProprietario)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ButtonSfogliaPostazioneProprietario)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboProprietario)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboCentriSubSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboCentriSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.ImageComboCentriCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelCentriSubSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelCentriSubCosto)
        Me.TabPageCentriDiCosto.Controls.Add(Me.LabelCentriCosto)
        resources.ApplyResources(Me.TabPageCentriDiCosto, "TabPageCentriDiCosto")
        Me.TabPageCentriDiCosto.Name = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.UseVisualStyleBackColor = True
        '
        'ImageComboFornitori
        '
        resources.ApplyResources(Me.ImageComboFornitori, "ImageComboFornitori")
        Me.ImageComboFornitori.Name = "ImageComboFornitori"
        Me.ImageComboFornitori.SelectedIndex = -1
        '
        'LabelFornitore
        '
        Me.LabelFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFornitore, "LabelFornitore")
        Me.LabelFornitore.Name = "LabelFornitore"
        '
        'LabelProprietario
        '
        Me.LabelProprietario.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelProprietario, "LabelProprietario")
        Me.LabelProprietario.Name = "LabelProprietario"
        '
        'ButtonSfogliaPostazioneProprietario
        '
        resources.ApplyResources(Me.ButtonSfogliaPostazioneProprietario, "ButtonSfogliaPostazioneProprietario")
        Me.ButtonSfogliaPostazioneProprietario.Name = "ButtonSfogliaPostazioneProprietario"
        Me.ButtonSfogliaPostazioneProprietario.UseVisualStyleBackColor = True
        '
        'ImageComboProprietario
        '
        resources.ApplyResources(Me.ImageComboProprietario, "ImageComboProprietario")
        Me.ImageComboProprietario.Name = "ImageComboProprietario"
        Me.ImageComboProprietario.SelectedIndex = -1
        '
        'ImageComboCentriSubSubCosto
        '
        resources.ApplyResources(Me.ImageComboCentriSubSubCosto, "ImageComboCentriSubSubCosto")
        Me.ImageComboCentriSubSubCosto.Name = "ImageComboCentriSubSubCosto"
        Me.ImageComboCentriSubSubCosto.SelectedIndex = -1
        '
        'ImageComboCentriSubCosto
        '
        resources.ApplyResources(Me.ImageComboCentriSubCosto, "ImageComboCentriSubCosto")
        Me.ImageComboCentriSubCosto.Name = "ImageComboCentriSubCosto"
        Me.ImageComboCentriSubCosto.SelectedIndex = -1
        '
        'ImageComboCentriCosto
        '
        resources.ApplyResources(Me.ImageComboCentriCosto, "ImageComboCentriCosto")
        Me.ImageComboCentriCosto.Name = "ImageComboCentriCosto"
        Me.ImageComboCentriCosto.SelectedIndex = -1
        '
        'LabelCentriSubSubCosto
        '
        Me.LabelCentriSubSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubSubCosto, "LabelCentriSubSubCosto")
        Me.LabelCentriSubSubCosto.Name = "LabelCentriSubSubCosto"
        '
        'LabelCentriSubCosto
        '
        Me.LabelCentriSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriSubCosto, "LabelCentriSubCosto")
        Me.LabelCentriSubCosto.Name = "LabelCentriSubCosto"
        '
        'LabelCentriCosto
        '
        Me.LabelCentriCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCentriCosto, "LabelCentriCosto")
        Me.LabelCentriCosto.Name = "LabelCentriCosto"
        '
        'TabPageSLA
        '
        Me.TabPageSLA.Controls.Add(Me.CheckBoxAttivaAssistenza)
        Me.TabPageSLA.Controls.Add(Me.LabelGruppiSupporto)
        Me.TabPageSLA.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.TabPageSLA.Controls.Add(Me.ImageComboTipiCopertura)
        Me.TabPageSLA.Controls.Add(Me.ImageComboTipiPriorità)
        Me.TabPageSLA.Controls.Add(Me.ImageComboContratti)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.TabPageSLA.Controls.Add(Me.PictureBoxGrafico)
        Me.TabPageSLA.Controls.Add(Me.LabelTipoContratto)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiFix1)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiFix2)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiResponse1)
        Me.TabPageSLA.Controls.Add(Me.LabelMinutiResponse2)
        Me.TabPageSLA.Controls.Add(Me.LabelTipiCopertura)
        Me.TabPageSLA.Controls.Add(Me.LabelTipiPriorità)
        Me.TabPageSLA.Controls.Add(Me.LabelContratti)
        resources.ApplyResources(Me.TabPageSLA, "TabPageSLA")
        Me.TabPageSLA.Name = "TabPageSLA"
        Me.TabPageSLA.UseVisualStyleBackColor = True
        '
        'CheckBoxAttivaAssistenza
        '
        Me.CheckBoxAttivaAssistenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxAttivaAssistenza, "CheckBoxAttivaAssistenza")
        Me.CheckBoxAttivaAssistenza.Name = "CheckBoxAttivaAssistenza"
        Me.CheckBoxAttivaAssistenza.UseVisualStyleBackColor = False
        '
        'LabelGruppiSupporto
        '
        Me.LabelGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGruppiSupporto, "LabelGruppiSupporto")
        Me.LabelGruppiSupporto.Name = "LabelGruppiSupporto"
        '
        'ImageComboGruppiSupporto
        '
        resources.ApplyResources(Me.ImageComboGruppiSupporto, "ImageComboGruppiSupporto")
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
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
        'LabelTipiCopertura
        '
        Me.LabelTipiCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiCopertura, "LabelTipiCopertura")
        Me.LabelTipiCopertura.Name = "LabelTipiCopertura"
        '
        'LabelTipiPriorità
        '
        Me.LabelTipiPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiPriorità, "LabelTipiPriorità")
        Me.LabelTipiPriorità.Name = "LabelTipiPriorità"
        '
        'LabelContratti
        '
        Me.LabelContratti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelContratti, "LabelContratti")
        Me.LabelContratti.Name = "LabelContratti"
        '
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag3ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag2ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.ImageComboTipiFlag1ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag3ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag2ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag1ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.LabelFlag1ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag3ServizioEnterprise)
        Me.TabPageFlag.Controls.Add(Me.TextBoxNoteFlag2ServizioEnterprise)
        resources.ApplyResources(Me.TabPageFlag, "TabPageFlag")
        Me.TabPageFlag.Name = "TabPageFlag"
        Me.TabPageFlag.UseVisualStyleBackColor = True
        '
        'ImageComboTipiFlag3ServizioEnterprise
        '
        resources.ApplyResources(Me.ImageComboTipiFlag3ServizioEnterprise, "ImageComboTipiFlag3ServizioEnterprise")
        Me.ImageComboTipiFlag3ServizioEnterprise.Name = "ImageComboTipiFlag3ServizioEnterprise"
        Me.ImageComboTipiFlag3ServizioEnterprise.SelectedIndex = -1
        '
        'ImageComboTipiFlag2ServizioEnterprise
        '
        resources.ApplyResources(Me.ImageComboTipiFlag2ServizioEnterprise, "ImageComboTipiFlag2ServizioEnterprise")
        Me.ImageComboTipiFlag2ServizioEnterprise.Name = "ImageComboTipiFlag2ServizioEnterprise"
        Me.ImageComboTipiFlag2ServizioEnterprise.SelectedIndex = -1
        '
        'ImageComboTipiFlag1ServizioEnterprise
        '
        resources.ApplyResources(Me.ImageComboTipiFlag1ServizioEnterprise, "ImageComboTipiFlag1ServizioEnterprise")
        Me.ImageComboTipiFlag1ServizioEnterprise.Name = "ImageComboTipiFlag1ServizioEnterprise"
        Me.ImageComboTipiFlag1ServizioEnterprise.SelectedIndex = -1
        '
        'LabelFlag3ServizioEnterprise
        '
        Me.LabelFlag3ServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag3ServizioEnterprise, "LabelFlag3ServizioEnterprise")
        Me.LabelFlag3ServizioEnterprise.Name = "LabelFlag3ServizioEnterprise"
        '
        'LabelFlag2ServizioEnterprise
        '
        Me.LabelFlag2ServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag2ServizioEnterprise, "LabelFlag2ServizioEnterprise")
        Me.LabelFlag2ServizioEnterprise.Name = "LabelFlag2ServizioEnterprise"
        '
        'TextBoxNoteFlag1ServizioEnterprise
        '
        resources.ApplyResources(Me.TextBoxNoteFlag1ServizioEnterprise, "TextBoxNoteFlag1ServizioEnterprise")
        Me.TextBoxNoteFlag1ServizioEnterprise.Name = "TextBoxNoteFlag1ServizioEnterprise"
        '
        'LabelFlag1ServizioEnterprise
        '
        Me.LabelFlag1ServizioEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag1ServizioEnterprise, "LabelFlag1ServizioEnterprise")
        Me.LabelFlag1ServizioEnterprise.Name = "LabelFlag1ServizioEnterprise"
        '
        'TextBoxNoteFlag3ServizioEnterprise
        '
        resources.ApplyResources(Me.TextBoxNoteFlag3ServizioEnterprise, "TextBoxNoteFlag3ServizioEnterprise")
        Me.TextBoxNoteFlag3ServizioEnterprise.Name = "TextBoxNoteFlag3ServizioEnterprise"
        '
        'TextBoxNoteFlag2ServizioEnterprise
        '
        resources.ApplyResources(Me.TextBoxNoteFlag2ServizioEnterprise, "TextBoxNoteFlag2ServizioEnterprise")
        Me.TextBoxNoteFlag2ServizioEnterprise.Name = "TextBoxNoteFlag2ServizioEnterprise"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
        '
        'ModificaServizioEnterprise302
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlPostazione)
        Me.Name = "ModificaServizioEnterprise302"
        Me.TabControlPostazione.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageGenerale.PerformLayout()
        Me.TabPageCentriDiCosto.ResumeLayout(False)
        Me.TabPageSLA.ResumeLayout(False)
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageFlag.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlPostazione As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents LabelDescrizioneServizioEnterprise As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiFlag3ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag2ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag1ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelFlag3ServizioEnterprise As System.Windows.Forms.Label
    Friend WithEvents LabelFlag2ServizioEnterprise As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag1ServizioEnterprise As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag1ServizioEnterprise As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag3ServizioEnterprise As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag2ServizioEnterprise As TextBox
    Friend WithEvents TabPageCentriDiCosto As TabPage
    Friend WithEvents ImageComboCentriSubSubCosto As ImageControls.ImageComboBox
    Friend WithEvents ImageComboCentriSubCosto As ImageControls.ImageComboBox
    Friend WithEvents ImageComboCentriCosto As ImageControls.ImageComboBox
    Friend WithEvents LabelCentriSubSubCosto As Label
    Friend WithEvents LabelCentriSubCosto As Label
    Friend WithEvents LabelCentriCosto As Label
    Friend WithEvents TextBoxDescrizioneServizioEnterprise As TextBox
    Friend WithEvents TabPageSLA As TabPage
    Friend WithEvents ImageComboTipiCopertura As ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiPriorità As ImageControls.ImageComboBox
    Friend WithEvents ImageComboContratti As ImageControls.ImageComboBox
    Friend WithEvents PictureBoxGraficoNascostoVietato As PictureBox
    Friend WithEvents PictureBoxGraficoNascosto As PictureBox
    Friend WithEvents PictureBoxGrafico As PictureBox
    Friend WithEvents LabelTipoContratto As Label
    Friend WithEvents LabelMinutiFix1 As Label
    Friend WithEvents LabelMinutiFix2 As Label
    Friend WithEvents LabelMinutiResponse1 As Label
    Friend WithEvents LabelMinutiResponse2 As Label
    Friend WithEvents LabelTipiCopertura As Label
    Friend WithEvents LabelTipiPriorità As Label
    Friend WithEvents LabelContratti As Label
    Friend WithEvents LabelGruppiSupporto As Label
    Friend WithEvents ImageComboGruppiSupporto As ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteServizioEnterprise As TextBox
    Friend WithEvents LabelNoteServizioEnterprise As Label
    Friend WithEvents LabelProprietario As Label
    Friend WithEvents ButtonSfogliaPostazioneProprietario As Button
    Friend WithEvents ImageComboProprietario As ImageControls.ImageComboBox
    Friend WithEvents CheckBoxAttivaAssistenza As CheckBox
    Friend WithEvents ImageComboFornitori As ImageControls.ImageComboBox
    Friend WithEvents LabelFornitore As Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardware351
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
        Me.TabControlOggettoHardware = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.ControlloOggettoHardwareDatiRentador351 = New LanleRix.Forms.ControlloOggettoHardwareEreditatoDatiRentador351()
        Me.TabPageControlloRemoto = New System.Windows.Forms.TabPage()
        Me.ControlloOggettoHardwareControlloRemoto350 = New LanleRix.Forms.ControlloOggettoHardwareEreditatoControlloRemoto350()
        Me.TabPageModello = New System.Windows.Forms.TabPage()
        Me.ControlloOggettoHardwareTipoHardware350 = New LanleRix.Forms.ControlloOggettoHardwareEreditatoTipoHardware350()
        Me.TabPageDatiTecnici = New System.Windows.Forms.TabPage()
        Me.ControlloOggettoHardwareDatiTecnici350 = New LanleRix.Forms.ControlloOggettoHardwareEreditatoDatiTecnici350()
        Me.TabPageDatiEconomici = New System.Windows.Forms.TabPage()
        Me.ControlloOggettoHardwareDatiEconomici350 = New LanleRix.Forms.ControlloOggettoHardwareEreditatoDatiEconomici350()
        Me.TabPageCentriDiCosto = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanelTabControl = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBoxEreditaProprietarioDaPostazione = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEreditaCentriCostoDaProprietario = New System.Windows.Forms.CheckBox()
        Me.ControlloGenericoCentriDiCosto350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoCentriDiCosto350()
        Me.ControlloGenericoSceltaPostazioneProprietario350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSceltaPostazione350()
        Me.TabPageSupportoInterno = New System.Windows.Forms.TabPage()
        Me.ControlloGenericoSupportoInterno350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoInterno350()
        Me.TabPageSupportoEsterno = New System.Windows.Forms.TabPage()
        Me.ControlloGenericoSupportoEsterno350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoEsterno350()
        Me.TabPageFlag = New System.Windows.Forms.TabPage()
        Me.ControlloOggettoHardwareFlag350 = New LanleRix.Forms.ControlloOggettoHardwareEreditatoFlag350()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.ControlloOggettoHardwareDocumenti350 = New LanleRix.Forms.ControlloOggettoHardwareEreditatoDocumenti350()
        Me.TabPageNote = New System.Windows.Forms.TabPage()
        Me.ControlloGenericoNote350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoNote350()
        Me.TextBoxDescrizioneHardware = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneDescrizioneHardware = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOggettiDaCreare = New System.Windows.Forms.Label()
        Me.NumericUpDownOggettiDaCreare = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanelDescrizione = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelPrincipale = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControlOggettoHardware.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageControlloRemoto.SuspendLayout()
        Me.TabPageModello.SuspendLayout()
        Me.TabPageDatiTecnici.SuspendLayout()
        Me.TabPageDatiEconomici.SuspendLayout()
        Me.TabPageCentriDiCosto.SuspendLayout()
        Me.TableLayoutPanelTabControl.SuspendLayout()
        Me.TabPageSupportoInterno.SuspendLayout()
        Me.TabPageSupportoEsterno.SuspendLayout()
        Me.TabPageFlag.SuspendLayout()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        CType(Me.NumericUpDownOggettiDaCreare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelDescrizione.SuspendLayout()
        Me.TableLayoutPanelPrincipale.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlOggettoHardware
        '
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageGenerale)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageControlloRemoto)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageModello)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageDatiTecnici)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageDatiEconomici)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageCentriDiCosto)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageSupportoInterno)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageSupportoEsterno)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageFlag)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlOggettoHardware.Controls.Add(Me.TabPageNote)
        Me.TabControlOggettoHardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlOggettoHardware.Location = New System.Drawing.Point(3, 50)
        Me.TabControlOggettoHardware.Name = "TabControlOggettoHardware"
        Me.TabControlOggettoHardware.SelectedIndex = 0
        Me.TabControlOggettoHardware.Size = New System.Drawing.Size(829, 428)
        Me.TabControlOggettoHardware.TabIndex = 0
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.ControlloOggettoHardwareDatiRentador351)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGenerale.Size = New System.Drawing.Size(821, 402)
        Me.TabPageGenerale.TabIndex = 0
        Me.TabPageGenerale.Text = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'ControlloOggettoHardwareDatiRentador351
        '
        Me.ControlloOggettoHardwareDatiRentador351.ControlloAbilitato = True
        Me.ControlloOggettoHardwareDatiRentador351.ControlloDaRenderizzare = False
        Me.ControlloOggettoHardwareDatiRentador351.ControlloMultioggetto = False
        Me.ControlloOggettoHardwareDatiRentador351.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloOggettoHardwareDatiRentador351.Location = New System.Drawing.Point(3, 3)
        Me.ControlloOggettoHardwareDatiRentador351.Name = "ControlloOggettoHardwareDatiRentador351"
        Me.ControlloOggettoHardwareDatiRentador351.Size = New System.Drawing.Size(815, 396)
        Me.ControlloOggettoHardwareDatiRentador351.TabIndex = 0
        '
        'TabPageControlloRemoto
        '
        Me.TabPageControlloRemoto.Controls.Add(Me.ControlloOggettoHardwareControlloRemoto350)
        Me.TabPageControlloRemoto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageControlloRemoto.Name = "TabPageControlloRemoto"
        Me.TabPageControlloRemoto.Size = New System.Drawing.Size(821, 392)
        Me.TabPageControlloRemoto.TabIndex = 13
        Me.TabPageControlloRemoto.Text = "TabPageControlloRemoto"
        Me.TabPageControlloRemoto.UseVisualStyleBackColor = True
        '
        'ControlloOggettoHardwareControlloRemoto350
        '
        Me.ControlloOggettoHardwareControlloRemoto350.ControlloAbilitato = True
        Me.ControlloOggettoHardwareControlloRemoto350.ControlloDaRenderizzare = False
        Me.ControlloOggettoHardwareControlloRemoto350.ControlloMultioggetto = False
        Me.ControlloOggettoHardwareControlloRemoto350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloOggettoHardwareControlloRemoto350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloOggettoHardwareControlloRemoto350.Name = "ControlloOggettoHardwareControlloRemoto350"
        Me.ControlloOggettoHardwareControlloRemoto350.Size = New System.Drawing.Size(821, 392)
        Me.ControlloOggettoHardwareControlloRemoto350.TabIndex = 0
        '
        'TabPageModello
        '
        Me.TabPageModello.Controls.Add(Me.ControlloOggettoHardwareTipoHardware350)
        Me.TabPageModello.Location = New System.Drawing.Point(4, 22)
        Me.TabPageModello.Name = "TabPageModello"
        Me.TabPageModello.Size = New System.Drawing.Size(821, 402)
        Me.TabPageModello.TabIndex = 11
        Me.TabPageModello.Text = "TabPageModello"
        Me.TabPageModello.UseVisualStyleBackColor = True
        '
        'ControlloOggettoHardwareTipoHardware350
        '
        Me.ControlloOggettoHardwareTipoHardware350.ControlloAbilitato = True
        Me.ControlloOggettoHardwareTipoHardware350.ControlloDaRenderizzare = False
        Me.ControlloOggettoHardwareTipoHardware350.ControlloMultioggetto = False
        Me.ControlloOggettoHardwareTipoHardware350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloOggettoHardwareTipoHardware350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloOggettoHardwareTipoHardware350.Name = "ControlloOggettoHardwareTipoHardware350"
        Me.ControlloOggettoHardwareTipoHardware350.Size = New System.Drawing.Size(821, 402)
        Me.ControlloOggettoHardwareTipoHardware350.TabIndex = 0
        '
        'TabPageDatiTecnici
        '
        Me.TabPageDatiTecnici.Controls.Add(Me.ControlloOggettoHardwareDatiTecnici350)
        Me.TabPageDatiTecnici.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDatiTecnici.Name = "TabPageDatiTecnici"
        Me.TabPageDatiTecnici.Size = New System.Drawing.Size(821, 392)
        Me.TabPageDatiTecnici.TabIndex = 9
        Me.TabPageDatiTecnici.Text = "TabPageDatiTecnici"
        Me.TabPageDatiTecnici.UseVisualStyleBackColor = True
        '
        'ControlloOggettoHardwareDatiTecnici350
        '
        Me.ControlloOggettoHardwareDatiTecnici350.ControlloAbilitato = True
        Me.ControlloOggettoHardwareDatiTecnici350.ControlloDaRenderizzare = False
        Me.ControlloOggettoHardwareDatiTecnici350.ControlloMultioggetto = False
        Me.ControlloOggettoHardwareDatiTecnici350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloOggettoHardwareDatiTecnici350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloOggettoHardwareDatiTecnici350.Name = "ControlloOggettoHardwareDatiTecnici350"
        Me.ControlloOggettoHardwareDatiTecnici350.Size = New System.Drawing.Size(821, 392)
        Me.ControlloOggettoHardwareDatiTecnici350.TabIndex = 0
        '
        'TabPageDatiEconomici
        '
        Me.TabPageDatiEconomici.Controls.Add(Me.ControlloOggettoHardwareDatiEconomici350)
        Me.TabPageDatiEconomici.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDatiEconomici.Name = "TabPageDatiEconomici"
        Me.TabPageDatiEconomici.Size = New System.Drawing.Size(821, 392)
        Me.TabPageDatiEconomici.TabIndex = 12
        Me.TabPageDatiEconomici.Text = "TabPageDatiEconomici"
        Me.TabPageDatiEconomici.UseVisualStyleBackColor = True
        '
        'ControlloOggettoHardwareDatiEconomici350
        '
        Me.ControlloOggettoHardwareDatiEconomici350.ControlloAbilitato = True
        Me.ControlloOggettoHardwareDatiEconomici350.ControlloDaRenderizzare = False
        Me.ControlloOggettoHardwareDatiEconomici350.ControlloMultioggetto = False
        Me.ControlloOggettoHardwareDatiEconomici350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloOggettoHardwareDatiEconomici350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloOggettoHardwareDatiEconomici350.Name = "ControlloOggettoHardwareDatiEconomici350"
        Me.ControlloOggettoHardwareDatiEconomici350.Size = New System.Drawing.Size(821, 392)
        Me.ControlloOggettoHardwareDatiEconomici350.TabIndex = 0
        '
        'TabPageCentriDiCosto
        '
        Me.TabPageCentriDiCosto.Controls.Add(Me.TableLayoutPanelTabControl)
        Me.TabPageCentriDiCosto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCentriDiCosto.Name = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.Size = New System.Drawing.Size(821, 392)
        Me.TabPageCentriDiCosto.TabIndex = 2
        Me.TabPageCentriDiCosto.Text = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelTabControl
        '
        Me.TableLayoutPanelTabControl.ColumnCount = 1
        Me.TableLayoutPanelTabControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelTabControl.Controls.Add(Me.CheckBoxEreditaProprietarioDaPostazione, 0, 1)
        Me.TableLayoutPanelTabControl.Controls.Add(Me.CheckBoxEreditaCentriCostoDaProprietario, 0, 4)
        Me.TableLayoutPanelTabControl.Controls.Add(Me.ControlloGenericoCentriDiCosto350, 0, 5)
        Me.TableLayoutPanelTabControl.Controls.Add(Me.ControlloGenericoSceltaPostazioneProprietario350, 0, 2)
        Me.TableLayoutPanelTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelTabControl.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelTabControl.Name = "TableLayoutPanelTabControl"
        Me.TableLayoutPanelTabControl.RowCount = 6
        Me.TableLayoutPanelTabControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelTabControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanelTabControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanelTabControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelTabControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanelTabControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelTabControl.Size = New System.Drawing.Size(821, 392)
        Me.TableLayoutPanelTabControl.TabIndex = 1
        '
        'CheckBoxEreditaProprietarioDaPostazione
        '
        Me.CheckBoxEreditaProprietarioDaPostazione.AutoSize = True
        Me.CheckBoxEreditaProprietarioDaPostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxEreditaProprietarioDaPostazione.Location = New System.Drawing.Point(3, 11)
        Me.CheckBoxEreditaProprietarioDaPostazione.Name = "CheckBoxEreditaProprietarioDaPostazione"
        Me.CheckBoxEreditaProprietarioDaPostazione.Size = New System.Drawing.Size(227, 16)
        Me.CheckBoxEreditaProprietarioDaPostazione.TabIndex = 2
        Me.CheckBoxEreditaProprietarioDaPostazione.Text = "CheckBoxEreditaProprietarioDaPostazione"
        Me.CheckBoxEreditaProprietarioDaPostazione.UseVisualStyleBackColor = True
        '
        'CheckBoxEreditaCentriCostoDaProprietario
        '
        Me.CheckBoxEreditaCentriCostoDaProprietario.AutoSize = True
        Me.CheckBoxEreditaCentriCostoDaProprietario.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxEreditaCentriCostoDaProprietario.Location = New System.Drawing.Point(3, 91)
        Me.CheckBoxEreditaCentriCostoDaProprietario.Name = "CheckBoxEreditaCentriCostoDaProprietario"
        Me.CheckBoxEreditaCentriCostoDaProprietario.Size = New System.Drawing.Size(229, 16)
        Me.CheckBoxEreditaCentriCostoDaProprietario.TabIndex = 65
        Me.CheckBoxEreditaCentriCostoDaProprietario.Text = "CheckBoxEreditaCentriCostoDaProprietario"
        Me.CheckBoxEreditaCentriCostoDaProprietario.UseVisualStyleBackColor = True
        '
        'ControlloGenericoCentriDiCosto350
        '
        Me.ControlloGenericoCentriDiCosto350.ControlloAbilitato = True
        Me.ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = False
        Me.ControlloGenericoCentriDiCosto350.ControlloMultioggetto = False
        Me.ControlloGenericoCentriDiCosto350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoCentriDiCosto350.Location = New System.Drawing.Point(3, 113)
        Me.ControlloGenericoCentriDiCosto350.Name = "ControlloGenericoCentriDiCosto350"
        Me.ControlloGenericoCentriDiCosto350.Size = New System.Drawing.Size(815, 276)
        Me.ControlloGenericoCentriDiCosto350.TabIndex = 0
        '
        'ControlloGenericoSceltaPostazioneProprietario350
        '
        Me.ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = True
        Me.ControlloGenericoSceltaPostazioneProprietario350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSceltaPostazioneProprietario350.ControlloMultioggetto = False
        Me.ControlloGenericoSceltaPostazioneProprietario350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoSceltaPostazioneProprietario350.Location = New System.Drawing.Point(3, 33)
        Me.ControlloGenericoSceltaPostazioneProprietario350.Name = "ControlloGenericoSceltaPostazioneProprietario350"
        Me.ControlloGenericoSceltaPostazioneProprietario350.Size = New System.Drawing.Size(815, 44)
        Me.ControlloGenericoSceltaPostazioneProprietario350.TabIndex = 1
        '
        'TabPageSupportoInterno
        '
        Me.TabPageSupportoInterno.Controls.Add(Me.ControlloGenericoSupportoInterno350)
        Me.TabPageSupportoInterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoInterno.Name = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.Size = New System.Drawing.Size(821, 392)
        Me.TabPageSupportoInterno.TabIndex = 3
        Me.TabPageSupportoInterno.Text = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.UseVisualStyleBackColor = True
        '
        'ControlloGenericoSupportoInterno350
        '
        Me.ControlloGenericoSupportoInterno350.ControlloAbilitato = True
        Me.ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSupportoInterno350.ControlloMultioggetto = False
        Me.ControlloGenericoSupportoInterno350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoSupportoInterno350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloGenericoSupportoInterno350.Name = "ControlloGenericoSupportoInterno350"
        Me.ControlloGenericoSupportoInterno350.Size = New System.Drawing.Size(821, 392)
        Me.ControlloGenericoSupportoInterno350.TabIndex = 0
        '
        'TabPageSupportoEsterno
        '
        Me.TabPageSupportoEsterno.Controls.Add(Me.ControlloGenericoSupportoEsterno350)
        Me.TabPageSupportoEsterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoEsterno.Name = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSupportoEsterno.Size = New System.Drawing.Size(821, 392)
        Me.TabPageSupportoEsterno.TabIndex = 1
        Me.TabPageSupportoEsterno.Text = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.UseVisualStyleBackColor = True
        '
        'ControlloGenericoSupportoEsterno350
        '
        Me.ControlloGenericoSupportoEsterno350.ControlloAbilitato = True
        Me.ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSupportoEsterno350.ControlloMultioggetto = False
        Me.ControlloGenericoSupportoEsterno350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoSupportoEsterno350.Location = New System.Drawing.Point(3, 3)
        Me.ControlloGenericoSupportoEsterno350.Name = "ControlloGenericoSupportoEsterno350"
        Me.ControlloGenericoSupportoEsterno350.Size = New System.Drawing.Size(815, 386)
        Me.ControlloGenericoSupportoEsterno350.TabIndex = 0
        '
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ControlloOggettoHardwareFlag350)
        Me.TabPageFlag.Location = New System.Drawing.Point(4, 22)
        Me.TabPageFlag.Name = "TabPageFlag"
        Me.TabPageFlag.Size = New System.Drawing.Size(821, 392)
        Me.TabPageFlag.TabIndex = 4
        Me.TabPageFlag.Text = "TabPageFlag"
        Me.TabPageFlag.UseVisualStyleBackColor = True
        '
        'ControlloOggettoHardwareFlag350
        '
        Me.ControlloOggettoHardwareFlag350.ControlloAbilitato = True
        Me.ControlloOggettoHardwareFlag350.ControlloDaRenderizzare = False
        Me.ControlloOggettoHardwareFlag350.ControlloMultioggetto = False
        Me.ControlloOggettoHardwareFlag350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloOggettoHardwareFlag350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloOggettoHardwareFlag350.Name = "ControlloOggettoHardwareFlag350"
        Me.ControlloOggettoHardwareFlag350.Size = New System.Drawing.Size(821, 392)
        Me.ControlloOggettoHardwareFlag350.TabIndex = 0
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ControlloOggettoHardwareDocumenti350)
        Me.TabPageDocumenti.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.Size = New System.Drawing.Size(821, 392)
        Me.TabPageDocumenti.TabIndex = 7
        Me.TabPageDocumenti.Text = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ControlloOggettoHardwareDocumenti350
        '
        Me.ControlloOggettoHardwareDocumenti350.ControlloAbilitato = True
        Me.ControlloOggettoHardwareDocumenti350.ControlloDaRenderizzare = False
        Me.ControlloOggettoHardwareDocumenti350.ControlloMultioggetto = False
        Me.ControlloOggettoHardwareDocumenti350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloOggettoHardwareDocumenti350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloOggettoHardwareDocumenti350.Name = "ControlloOggettoHardwareDocumenti350"
        Me.ControlloOggettoHardwareDocumenti350.Size = New System.Drawing.Size(821, 392)
        Me.ControlloOggettoHardwareDocumenti350.TabIndex = 0
        '
        'TabPageNote
        '
        Me.TabPageNote.Controls.Add(Me.ControlloGenericoNote350)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Size = New System.Drawing.Size(821, 392)
        Me.TabPageNote.TabIndex = 8
        Me.TabPageNote.Text = "TabPageNote"
        Me.TabPageNote.UseVisualStyleBackColor = True
        '
        'ControlloGenericoNote350
        '
        Me.ControlloGenericoNote350.ControlloAbilitato = True
        Me.ControlloGenericoNote350.ControlloDaRenderizzare = False
        Me.ControlloGenericoNote350.ControlloMultioggetto = False
        Me.ControlloGenericoNote350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoNote350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloGenericoNote350.Name = "ControlloGenericoNote350"
        Me.ControlloGenericoNote350.Size = New System.Drawing.Size(821, 392)
        Me.ControlloGenericoNote350.TabIndex = 2
        '
        'TextBoxDescrizioneHardware
        '
        Me.TextBoxDescrizioneHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneHardware.Location = New System.Drawing.Point(160, 3)
        Me.TextBoxDescrizioneHardware.MaxLength = 255
        Me.TextBoxDescrizioneHardware.Name = "TextBoxDescrizioneHardware"
        Me.TextBoxDescrizioneHardware.Size = New System.Drawing.Size(449, 20)
        Me.TextBoxDescrizioneHardware.TabIndex = 69
        Me.TextBoxDescrizioneHardware.Text = "TextBoxDescrizioneHardware"
        '
        'LabelDescrizioneDescrizioneHardware
        '
        Me.LabelDescrizioneDescrizioneHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDescrizioneHardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneDescrizioneHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDescrizioneHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDescrizioneHardware.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneDescrizioneHardware.Name = "LabelDescrizioneDescrizioneHardware"
        Me.LabelDescrizioneDescrizioneHardware.Size = New System.Drawing.Size(151, 32)
        Me.LabelDescrizioneDescrizioneHardware.TabIndex = 68
        Me.LabelDescrizioneDescrizioneHardware.Text = "Descrizione oggetto"
        Me.LabelDescrizioneDescrizioneHardware.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDescrizioneOggettiDaCreare
        '
        Me.LabelDescrizioneOggettiDaCreare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneOggettiDaCreare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneOggettiDaCreare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOggettiDaCreare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOggettiDaCreare.Location = New System.Drawing.Point(615, 0)
        Me.LabelDescrizioneOggettiDaCreare.Name = "LabelDescrizioneOggettiDaCreare"
        Me.LabelDescrizioneOggettiDaCreare.Size = New System.Drawing.Size(126, 32)
        Me.LabelDescrizioneOggettiDaCreare.TabIndex = 70
        Me.LabelDescrizioneOggettiDaCreare.Text = "Oggetti da creare"
        Me.LabelDescrizioneOggettiDaCreare.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumericUpDownOggettiDaCreare
        '
        Me.NumericUpDownOggettiDaCreare.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownOggettiDaCreare.Location = New System.Drawing.Point(754, 3)
        Me.NumericUpDownOggettiDaCreare.Name = "NumericUpDownOggettiDaCreare"
        Me.NumericUpDownOggettiDaCreare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumericUpDownOggettiDaCreare.Size = New System.Drawing.Size(72, 20)
        Me.NumericUpDownOggettiDaCreare.TabIndex = 71
        Me.NumericUpDownOggettiDaCreare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TableLayoutPanelDescrizione
        '
        Me.TableLayoutPanelDescrizione.ColumnCount = 4
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelDescrizioneDescrizioneHardware, 0, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.NumericUpDownOggettiDaCreare, 3, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelDescrizioneOggettiDaCreare, 2, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxDescrizioneHardware, 1, 0)
        Me.TableLayoutPanelDescrizione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDescrizione.Location = New System.Drawing.Point(3, 12)
        Me.TableLayoutPanelDescrizione.Name = "TableLayoutPanelDescrizione"
        Me.TableLayoutPanelDescrizione.RowCount = 1
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDescrizione.Size = New System.Drawing.Size(829, 32)
        Me.TableLayoutPanelDescrizione.TabIndex = 72
        '
        'TableLayoutPanelPrincipale
        '
        Me.TableLayoutPanelPrincipale.ColumnCount = 1
        Me.TableLayoutPanelPrincipale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelPrincipale.Controls.Add(Me.TableLayoutPanelDescrizione, 0, 1)
        Me.TableLayoutPanelPrincipale.Controls.Add(Me.TabControlOggettoHardware, 0, 2)
        Me.TableLayoutPanelPrincipale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelPrincipale.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelPrincipale.Name = "TableLayoutPanelPrincipale"
        Me.TableLayoutPanelPrincipale.RowCount = 3
        Me.TableLayoutPanelPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.TableLayoutPanelPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.TableLayoutPanelPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TableLayoutPanelPrincipale.Size = New System.Drawing.Size(835, 481)
        Me.TableLayoutPanelPrincipale.TabIndex = 73
        '
        'ControlloOggettoHardware350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanelPrincipale)
        Me.Name = "ControlloOggettoHardware350"
        Me.Size = New System.Drawing.Size(835, 481)
        Me.TabControlOggettoHardware.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageControlloRemoto.ResumeLayout(False)
        Me.TabPageModello.ResumeLayout(False)
        Me.TabPageDatiTecnici.ResumeLayout(False)
        Me.TabPageDatiEconomici.ResumeLayout(False)
        Me.TabPageCentriDiCosto.ResumeLayout(False)
        Me.TableLayoutPanelTabControl.ResumeLayout(False)
        Me.TableLayoutPanelTabControl.PerformLayout()
        Me.TabPageSupportoInterno.ResumeLayout(False)
        Me.TabPageSupportoEsterno.ResumeLayout(False)
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageNote.ResumeLayout(False)
        CType(Me.NumericUpDownOggettiDaCreare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelDescrizione.ResumeLayout(False)
        Me.TableLayoutPanelDescrizione.PerformLayout()
        Me.TableLayoutPanelPrincipale.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlOggettoHardware As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoEsterno As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCentriDiCosto As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoInterno As System.Windows.Forms.TabPage
    Friend WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ControlloGenericoCentriDiCosto350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoCentriDiCosto350
    Friend WithEvents ControlloGenericoSupportoInterno350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoInterno350
    Friend WithEvents ControlloGenericoSupportoEsterno350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoEsterno350
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents ControlloGenericoNote350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoNote350
    Friend WithEvents TableLayoutPanelTabControl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ControlloGenericoSceltaPostazioneProprietario350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSceltaPostazione350
    Friend WithEvents TabPageDatiTecnici As System.Windows.Forms.TabPage
    Friend WithEvents ControlloOggettoHardwareDatiRentador351 As LanleRix.Forms.ControlloOggettoHardwareEreditatoDatiRentador351
    Friend WithEvents ControlloOggettoHardwareDatiTecnici350 As LanleRix.Forms.ControlloOggettoHardwareEreditatoDatiTecnici350
    Friend WithEvents CheckBoxEreditaProprietarioDaPostazione As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEreditaCentriCostoDaProprietario As System.Windows.Forms.CheckBox
    Friend WithEvents ControlloOggettoHardwareFlag350 As LanleRix.Forms.ControlloOggettoHardwareEreditatoFlag350
    Friend WithEvents ControlloOggettoHardwareDocumenti350 As LanleRix.Forms.ControlloOggettoHardwareEreditatoDocumenti350
    Friend WithEvents TabPageModello As System.Windows.Forms.TabPage
    Friend WithEvents ControlloOggettoHardwareTipoHardware350 As LanleRix.Forms.ControlloOggettoHardwareEreditatoTipoHardware350
    Friend WithEvents TabPageDatiEconomici As System.Windows.Forms.TabPage
    Friend WithEvents ControlloOggettoHardwareDatiEconomici350 As LanleRix.Forms.ControlloOggettoHardwareEreditatoDatiEconomici350
    Friend WithEvents TextBoxDescrizioneHardware As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneDescrizioneHardware As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOggettiDaCreare As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownOggettiDaCreare As System.Windows.Forms.NumericUpDown
    Friend WithEvents TabPageControlloRemoto As System.Windows.Forms.TabPage
    Friend WithEvents ControlloOggettoHardwareControlloRemoto350 As LanleRix.Forms.ControlloOggettoHardwareEreditatoControlloRemoto350
    Friend WithEvents TableLayoutPanelDescrizione As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelPrincipale As System.Windows.Forms.TableLayoutPanel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloServizioEnterprise350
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
        Me.TabControlServizioEnterprise = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.ControlloServizioEnterpriseDatiRentador350 = New LanleRix.Forms.ControlloServizioEnterpriseEreditatoDatiRentador350()
        Me.TabPageCentriDiCosto = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ControlloGenericoCentriDiCosto350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoCentriDiCosto350()
        Me.ControlloGenericoSceltaPostazioneProprietario350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSceltaPostazione350()
        Me.TabPageSupportoInterno = New System.Windows.Forms.TabPage()
        Me.ControlloGenericoSupportoInterno350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoInterno350()
        Me.TabPageSupportoEsterno = New System.Windows.Forms.TabPage()
        Me.ControlloGenericoSupportoEsterno350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoEsterno350()
        Me.TabPageFlag = New System.Windows.Forms.TabPage()
        Me.ControlloServizioEnterpriseFlag350 = New LanleRix.Forms.ControlloServizioEnterpriseEreditatoFlag350()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.ControlloServizioEnterpriseDocumenti350 = New LanleRix.Forms.ControlloServizioEnterpriseEreditatoDocumenti350()
        Me.TabPageDocumentiPubblici = New System.Windows.Forms.TabPage()
        Me.ControlloServizioEnterpriseDocumentiPubblici350 = New LanleRix.Forms.ControlloServizioEnterpriseEreditatoDocumentiPubblici350()
        Me.TabPageNote = New System.Windows.Forms.TabPage()
        Me.ControlloGenericoNote350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoNote350()
        Me.TabControlServizioEnterprise.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageCentriDiCosto.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabPageSupportoInterno.SuspendLayout()
        Me.TabPageSupportoEsterno.SuspendLayout()
        Me.TabPageFlag.SuspendLayout()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageDocumentiPubblici.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlServizioEnterprise
        '
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageGenerale)
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageCentriDiCosto)
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageSupportoInterno)
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageSupportoEsterno)
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageFlag)
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageDocumentiPubblici)
        Me.TabControlServizioEnterprise.Controls.Add(Me.TabPageNote)
        Me.TabControlServizioEnterprise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlServizioEnterprise.Location = New System.Drawing.Point(0, 0)
        Me.TabControlServizioEnterprise.Name = "TabControlServizioEnterprise"
        Me.TabControlServizioEnterprise.SelectedIndex = 0
        Me.TabControlServizioEnterprise.Size = New System.Drawing.Size(666, 348)
        Me.TabControlServizioEnterprise.TabIndex = 0
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.ControlloServizioEnterpriseDatiRentador350)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGenerale.Size = New System.Drawing.Size(658, 322)
        Me.TabPageGenerale.TabIndex = 0
        Me.TabPageGenerale.Text = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'ControlloServizioEnterpriseDatiRentador350
        '
        Me.ControlloServizioEnterpriseDatiRentador350.ControlloAbilitato = True
        Me.ControlloServizioEnterpriseDatiRentador350.ControlloDaRenderizzare = False
        Me.ControlloServizioEnterpriseDatiRentador350.ControlloMultioggetto = False
        Me.ControlloServizioEnterpriseDatiRentador350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloServizioEnterpriseDatiRentador350.Location = New System.Drawing.Point(3, 3)
        Me.ControlloServizioEnterpriseDatiRentador350.Margin = New System.Windows.Forms.Padding(4)
        Me.ControlloServizioEnterpriseDatiRentador350.Name = "ControlloServizioEnterpriseDatiRentador350"
        Me.ControlloServizioEnterpriseDatiRentador350.Size = New System.Drawing.Size(652, 316)
        Me.ControlloServizioEnterpriseDatiRentador350.TabIndex = 0
        '
        'TabPageCentriDiCosto
        '
        Me.TabPageCentriDiCosto.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPageCentriDiCosto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCentriDiCosto.Name = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.Size = New System.Drawing.Size(658, 322)
        Me.TabPageCentriDiCosto.TabIndex = 2
        Me.TabPageCentriDiCosto.Text = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ControlloGenericoCentriDiCosto350, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.ControlloGenericoSceltaPostazioneProprietario350, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(658, 322)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'ControlloGenericoCentriDiCosto350
        '
        Me.ControlloGenericoCentriDiCosto350.ControlloAbilitato = True
        Me.ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = False
        Me.ControlloGenericoCentriDiCosto350.ControlloMultioggetto = False
        Me.ControlloGenericoCentriDiCosto350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoCentriDiCosto350.Location = New System.Drawing.Point(3, 69)
        Me.ControlloGenericoCentriDiCosto350.Name = "ControlloGenericoCentriDiCosto350"
        Me.ControlloGenericoCentriDiCosto350.Size = New System.Drawing.Size(652, 250)
        Me.ControlloGenericoCentriDiCosto350.TabIndex = 0
        '
        'ControlloGenericoSceltaPostazioneProprietario350
        '
        Me.ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = True
        Me.ControlloGenericoSceltaPostazioneProprietario350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSceltaPostazioneProprietario350.ControlloMultioggetto = False
        Me.ControlloGenericoSceltaPostazioneProprietario350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoSceltaPostazioneProprietario350.Location = New System.Drawing.Point(3, 11)
        Me.ControlloGenericoSceltaPostazioneProprietario350.Name = "ControlloGenericoSceltaPostazioneProprietario350"
        Me.ControlloGenericoSceltaPostazioneProprietario350.Size = New System.Drawing.Size(652, 44)
        Me.ControlloGenericoSceltaPostazioneProprietario350.TabIndex = 1
        '
        'TabPageSupportoInterno
        '
        Me.TabPageSupportoInterno.Controls.Add(Me.ControlloGenericoSupportoInterno350)
        Me.TabPageSupportoInterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoInterno.Name = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.Size = New System.Drawing.Size(658, 322)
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
        Me.ControlloGenericoSupportoInterno350.Size = New System.Drawing.Size(658, 322)
        Me.ControlloGenericoSupportoInterno350.TabIndex = 0
        '
        'TabPageSupportoEsterno
        '
        Me.TabPageSupportoEsterno.Controls.Add(Me.ControlloGenericoSupportoEsterno350)
        Me.TabPageSupportoEsterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoEsterno.Name = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSupportoEsterno.Size = New System.Drawing.Size(658, 322)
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
        Me.ControlloGenericoSupportoEsterno350.Size = New System.Drawing.Size(652, 316)
        Me.ControlloGenericoSupportoEsterno350.TabIndex = 0
        '
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ControlloServizioEnterpriseFlag350)
        Me.TabPageFlag.Location = New System.Drawing.Point(4, 22)
        Me.TabPageFlag.Name = "TabPageFlag"
        Me.TabPageFlag.Size = New System.Drawing.Size(658, 322)
        Me.TabPageFlag.TabIndex = 4
        Me.TabPageFlag.Text = "TabPageFlag"
        Me.TabPageFlag.UseVisualStyleBackColor = True
        '
        'ControlloServizioEnterpriseFlag350
        '
        Me.ControlloServizioEnterpriseFlag350.ControlloAbilitato = True
        Me.ControlloServizioEnterpriseFlag350.ControlloDaRenderizzare = False
        Me.ControlloServizioEnterpriseFlag350.ControlloMultioggetto = False
        Me.ControlloServizioEnterpriseFlag350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloServizioEnterpriseFlag350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloServizioEnterpriseFlag350.Name = "ControlloServizioEnterpriseFlag350"
        Me.ControlloServizioEnterpriseFlag350.Size = New System.Drawing.Size(658, 322)
        Me.ControlloServizioEnterpriseFlag350.TabIndex = 0
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ControlloServizioEnterpriseDocumenti350)
        Me.TabPageDocumenti.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.Size = New System.Drawing.Size(658, 322)
        Me.TabPageDocumenti.TabIndex = 7
        Me.TabPageDocumenti.Text = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ControlloServizioEnterpriseDocumenti350
        '
        Me.ControlloServizioEnterpriseDocumenti350.ControlloAbilitato = True
        Me.ControlloServizioEnterpriseDocumenti350.ControlloDaRenderizzare = False
        Me.ControlloServizioEnterpriseDocumenti350.ControlloMultioggetto = False
        Me.ControlloServizioEnterpriseDocumenti350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloServizioEnterpriseDocumenti350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloServizioEnterpriseDocumenti350.Name = "ControlloServizioEnterpriseDocumenti350"
        Me.ControlloServizioEnterpriseDocumenti350.Size = New System.Drawing.Size(658, 322)
        Me.ControlloServizioEnterpriseDocumenti350.TabIndex = 0
        '
        'TabPageDocumentiPubblici
        '
        Me.TabPageDocumentiPubblici.Controls.Add(Me.ControlloServizioEnterpriseDocumentiPubblici350)
        Me.TabPageDocumentiPubblici.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocumentiPubblici.Name = "TabPageDocumentiPubblici"
        Me.TabPageDocumentiPubblici.Size = New System.Drawing.Size(658, 322)
        Me.TabPageDocumentiPubblici.TabIndex = 9
        Me.TabPageDocumentiPubblici.Text = "TabPageDocumentiPubblici"
        Me.TabPageDocumentiPubblici.UseVisualStyleBackColor = True
        '
        'ControlloServizioEnterpriseDocumentiPubblici350
        '
        Me.ControlloServizioEnterpriseDocumentiPubblici350.ControlloAbilitato = True
        Me.ControlloServizioEnterpriseDocumentiPubblici350.ControlloDaRenderizzare = False
        Me.ControlloServizioEnterpriseDocumentiPubblici350.ControlloMultioggetto = False
        Me.ControlloServizioEnterpriseDocumentiPubblici350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloServizioEnterpriseDocumentiPubblici350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloServizioEnterpriseDocumentiPubblici350.Name = "ControlloServizioEnterpriseDocumentiPubblici350"
        Me.ControlloServizioEnterpriseDocumentiPubblici350.Size = New System.Drawing.Size(658, 322)
        Me.ControlloServizioEnterpriseDocumentiPubblici350.TabIndex = 0
        '
        'TabPageNote
        '
        Me.TabPageNote.Controls.Add(Me.ControlloGenericoNote350)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Size = New System.Drawing.Size(658, 322)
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
        Me.ControlloGenericoNote350.Size = New System.Drawing.Size(658, 322)
        Me.ControlloGenericoNote350.TabIndex = 2
        '
        'ControlloServizioEnterprise350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlServizioEnterprise)
        Me.Name = "ControlloServizioEnterprise350"
        Me.Size = New System.Drawing.Size(666, 348)
        Me.TabControlServizioEnterprise.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageCentriDiCosto.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TabPageSupportoInterno.ResumeLayout(False)
        Me.TabPageSupportoEsterno.ResumeLayout(False)
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageDocumentiPubblici.ResumeLayout(False)
        Me.TabPageNote.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControlServizioEnterprise As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoEsterno As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCentriDiCosto As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoInterno As System.Windows.Forms.TabPage
    Friend WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ControlloGenericoSupportoInterno350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoInterno350
    Friend WithEvents ControlloGenericoSupportoEsterno350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoEsterno350
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents ControlloGenericoNote350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoNote350
    Friend WithEvents ControlloServizioEnterpriseDatiRentador350 As LanleRix.Forms.ControlloServizioEnterpriseEreditatoDatiRentador350
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ControlloGenericoCentriDiCosto350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoCentriDiCosto350
    Friend WithEvents ControlloGenericoSceltaPostazioneProprietario350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSceltaPostazione350
    Friend WithEvents ControlloServizioEnterpriseFlag350 As LanleRix.Forms.ControlloServizioEnterpriseEreditatoFlag350
    Friend WithEvents ControlloServizioEnterpriseDocumenti350 As LanleRix.Forms.ControlloServizioEnterpriseEreditatoDocumenti350
    Friend WithEvents TabPageDocumentiPubblici As System.Windows.Forms.TabPage
    Friend WithEvents ControlloServizioEnterpriseDocumentiPubblici350 As LanleRix.Forms.ControlloServizioEnterpriseEreditatoDocumentiPubblici350
End Class

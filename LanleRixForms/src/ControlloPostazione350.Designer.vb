<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPostazione350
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
        Me.TabControlPostazione = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.TabPageCentriDiCosto = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabPageSupportoInterno = New System.Windows.Forms.TabPage()
        Me.TabPageSupportoEsterno = New System.Windows.Forms.TabPage()
        Me.TabPageFlag = New System.Windows.Forms.TabPage()
        Me.TabPageDelega = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.TabPageNote = New System.Windows.Forms.TabPage()
        Me.ControlloPostazioneDatiRentador350 = New LanleRix.Forms.ControlloPostazioneEreditatoDatiRentador350()
        Me.ControlloGenericoCentriDiCosto350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoCentriDiCosto350()
        Me.ControlloGenericoSceltaPostazione350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSceltaPostazione350()
        Me.ControlloGenericoSupportoInterno350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoInterno350()
        Me.ControlloGenericoSupportoEsterno350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoEsterno350()
        Me.ControlloPostazioneFlag350 = New LanleRix.Forms.ControlloPostazioneEreditatoFlag350()
        Me.ControlloPostazionePostazioniAssistenti350 = New LanleRix.Forms.ControlloPostazioneEreditatoPostazioniAssistenti350()
        Me.ControlloPostazionePostazioniAssistite350 = New LanleRix.Forms.ControlloPostazioneEreditatoPostazioniAssistite350()
        Me.ControlloPostazioneDocumenti350 = New LanleRix.Forms.ControlloPostazioneEreditatoDocumenti350()
        Me.ControlloGenericoNote350 = New LanleRix.Forms.ControlloOggettoGenericoEreditatoNote350()
        Me.TabControlPostazione.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageCentriDiCosto.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabPageSupportoInterno.SuspendLayout()
        Me.TabPageSupportoEsterno.SuspendLayout()
        Me.TabPageFlag.SuspendLayout()
        Me.TabPageDelega.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlPostazione
        '
        Me.TabControlPostazione.Controls.Add(Me.TabPageGenerale)
        Me.TabControlPostazione.Controls.Add(Me.TabPageCentriDiCosto)
        Me.TabControlPostazione.Controls.Add(Me.TabPageSupportoInterno)
        Me.TabControlPostazione.Controls.Add(Me.TabPageSupportoEsterno)
        Me.TabControlPostazione.Controls.Add(Me.TabPageFlag)
        Me.TabControlPostazione.Controls.Add(Me.TabPageDelega)
        Me.TabControlPostazione.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlPostazione.Controls.Add(Me.TabPageNote)
        Me.TabControlPostazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPostazione.Location = New System.Drawing.Point(0, 0)
        Me.TabControlPostazione.Name = "TabControlPostazione"
        Me.TabControlPostazione.SelectedIndex = 0
        Me.TabControlPostazione.Size = New System.Drawing.Size(666, 367)
        Me.TabControlPostazione.TabIndex = 0
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.ControlloPostazioneDatiRentador350)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGenerale.Size = New System.Drawing.Size(658, 341)
        Me.TabPageGenerale.TabIndex = 0
        Me.TabPageGenerale.Text = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'TabPageCentriDiCosto
        '
        Me.TabPageCentriDiCosto.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPageCentriDiCosto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCentriDiCosto.Name = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.Size = New System.Drawing.Size(658, 341)
        Me.TabPageCentriDiCosto.TabIndex = 2
        Me.TabPageCentriDiCosto.Text = "TabPageCentriDiCosto"
        Me.TabPageCentriDiCosto.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ControlloGenericoCentriDiCosto350, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.ControlloGenericoSceltaPostazione350, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(658, 341)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'TabPageSupportoInterno
        '
        Me.TabPageSupportoInterno.Controls.Add(Me.ControlloGenericoSupportoInterno350)
        Me.TabPageSupportoInterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoInterno.Name = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.Size = New System.Drawing.Size(658, 341)
        Me.TabPageSupportoInterno.TabIndex = 3
        Me.TabPageSupportoInterno.Text = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.UseVisualStyleBackColor = True
        '
        'TabPageSupportoEsterno
        '
        Me.TabPageSupportoEsterno.Controls.Add(Me.ControlloGenericoSupportoEsterno350)
        Me.TabPageSupportoEsterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoEsterno.Name = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSupportoEsterno.Size = New System.Drawing.Size(658, 341)
        Me.TabPageSupportoEsterno.TabIndex = 1
        Me.TabPageSupportoEsterno.Text = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.UseVisualStyleBackColor = True
        '
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ControlloPostazioneFlag350)
        Me.TabPageFlag.Location = New System.Drawing.Point(4, 22)
        Me.TabPageFlag.Name = "TabPageFlag"
        Me.TabPageFlag.Size = New System.Drawing.Size(658, 341)
        Me.TabPageFlag.TabIndex = 4
        Me.TabPageFlag.Text = "TabPageFlag"
        Me.TabPageFlag.UseVisualStyleBackColor = True
        '
        'TabPageDelega
        '
        Me.TabPageDelega.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPageDelega.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDelega.Name = "TabPageDelega"
        Me.TabPageDelega.Size = New System.Drawing.Size(658, 341)
        Me.TabPageDelega.TabIndex = 5
        Me.TabPageDelega.Text = "TabPageDelega"
        Me.TabPageDelega.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ControlloPostazionePostazioniAssistenti350, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ControlloPostazionePostazioniAssistite350, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(658, 341)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ControlloPostazioneDocumenti350)
        Me.TabPageDocumenti.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.Size = New System.Drawing.Size(658, 341)
        Me.TabPageDocumenti.TabIndex = 7
        Me.TabPageDocumenti.Text = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'TabPageNote
        '
        Me.TabPageNote.Controls.Add(Me.ControlloGenericoNote350)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Size = New System.Drawing.Size(658, 341)
        Me.TabPageNote.TabIndex = 8
        Me.TabPageNote.Text = "TabPageNote"
        Me.TabPageNote.UseVisualStyleBackColor = True
        '
        'ControlloPostazioneDatiRentador350
        '
        Me.ControlloPostazioneDatiRentador350.ControlloAbilitato = True
        Me.ControlloPostazioneDatiRentador350.ControlloDaRenderizzare = False
        Me.ControlloPostazioneDatiRentador350.ControlloMultioggetto = False
        Me.ControlloPostazioneDatiRentador350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloPostazioneDatiRentador350.Location = New System.Drawing.Point(3, 3)
        Me.ControlloPostazioneDatiRentador350.Name = "ControlloPostazioneDatiRentador350"
        Me.ControlloPostazioneDatiRentador350.Size = New System.Drawing.Size(652, 335)
        Me.ControlloPostazioneDatiRentador350.TabIndex = 0
        '
        'ControlloGenericoCentriDiCosto350
        '
        Me.ControlloGenericoCentriDiCosto350.ControlloAbilitato = True
        Me.ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = False
        Me.ControlloGenericoCentriDiCosto350.ControlloMultioggetto = False
        Me.ControlloGenericoCentriDiCosto350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoCentriDiCosto350.Location = New System.Drawing.Point(3, 69)
        Me.ControlloGenericoCentriDiCosto350.Name = "ControlloGenericoCentriDiCosto350"
        Me.ControlloGenericoCentriDiCosto350.Size = New System.Drawing.Size(652, 269)
        Me.ControlloGenericoCentriDiCosto350.TabIndex = 0
        '
        'ControlloGenericoSceltaPostazione350
        '
        Me.ControlloGenericoSceltaPostazione350.ControlloAbilitato = True
        Me.ControlloGenericoSceltaPostazione350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSceltaPostazione350.ControlloMultioggetto = False
        Me.ControlloGenericoSceltaPostazione350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoSceltaPostazione350.Location = New System.Drawing.Point(3, 11)
        Me.ControlloGenericoSceltaPostazione350.Name = "ControlloGenericoSceltaPostazione350"
        Me.ControlloGenericoSceltaPostazione350.Size = New System.Drawing.Size(652, 44)
        Me.ControlloGenericoSceltaPostazione350.TabIndex = 1
        '
        'ControlloGenericoSupportoInterno350
        '
        Me.ControlloGenericoSupportoInterno350.ControlloAbilitato = True
        Me.ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSupportoInterno350.ControlloMultioggetto = False
        Me.ControlloGenericoSupportoInterno350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoSupportoInterno350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloGenericoSupportoInterno350.Name = "ControlloGenericoSupportoInterno350"
        Me.ControlloGenericoSupportoInterno350.Size = New System.Drawing.Size(658, 341)
        Me.ControlloGenericoSupportoInterno350.TabIndex = 0
        '
        'ControlloGenericoSupportoEsterno350
        '
        Me.ControlloGenericoSupportoEsterno350.ControlloAbilitato = True
        Me.ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSupportoEsterno350.ControlloMultioggetto = False
        Me.ControlloGenericoSupportoEsterno350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoSupportoEsterno350.Location = New System.Drawing.Point(3, 3)
        Me.ControlloGenericoSupportoEsterno350.Name = "ControlloGenericoSupportoEsterno350"
        Me.ControlloGenericoSupportoEsterno350.Size = New System.Drawing.Size(652, 335)
        Me.ControlloGenericoSupportoEsterno350.TabIndex = 0
        '
        'ControlloPostazioneFlag350
        '
        Me.ControlloPostazioneFlag350.ControlloAbilitato = True
        Me.ControlloPostazioneFlag350.ControlloDaRenderizzare = False
        Me.ControlloPostazioneFlag350.ControlloMultioggetto = False
        Me.ControlloPostazioneFlag350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloPostazioneFlag350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloPostazioneFlag350.Name = "ControlloPostazioneFlag350"
        Me.ControlloPostazioneFlag350.Size = New System.Drawing.Size(658, 341)
        Me.ControlloPostazioneFlag350.TabIndex = 0
        '
        'ControlloPostazionePostazioniAssistenti350
        '
        Me.ControlloPostazionePostazioniAssistenti350.ControlloAbilitato = True
        Me.ControlloPostazionePostazioniAssistenti350.ControlloDaRenderizzare = False
        Me.ControlloPostazionePostazioniAssistenti350.ControlloMultioggetto = False
        Me.ControlloPostazionePostazioniAssistenti350.Location = New System.Drawing.Point(3, 3)
        Me.ControlloPostazionePostazioniAssistenti350.Name = "ControlloPostazionePostazioniAssistenti350"
        Me.ControlloPostazionePostazioniAssistenti350.Size = New System.Drawing.Size(652, 155)
        Me.ControlloPostazionePostazioniAssistenti350.TabIndex = 1
        '
        'ControlloPostazionePostazioniAssistite350
        '
        Me.ControlloPostazionePostazioniAssistite350.ControlloAbilitato = True
        Me.ControlloPostazionePostazioniAssistite350.ControlloDaRenderizzare = False
        Me.ControlloPostazionePostazioniAssistite350.ControlloMultioggetto = False
        Me.ControlloPostazionePostazioniAssistite350.Location = New System.Drawing.Point(3, 173)
        Me.ControlloPostazionePostazioniAssistite350.Name = "ControlloPostazionePostazioniAssistite350"
        Me.ControlloPostazionePostazioniAssistite350.Size = New System.Drawing.Size(652, 155)
        Me.ControlloPostazionePostazioniAssistite350.TabIndex = 0
        '
        'ControlloPostazioneDocumenti350
        '
        Me.ControlloPostazioneDocumenti350.ControlloAbilitato = True
        Me.ControlloPostazioneDocumenti350.ControlloDaRenderizzare = False
        Me.ControlloPostazioneDocumenti350.ControlloMultioggetto = False
        Me.ControlloPostazioneDocumenti350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloPostazioneDocumenti350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloPostazioneDocumenti350.Name = "ControlloPostazioneDocumenti350"
        Me.ControlloPostazioneDocumenti350.Size = New System.Drawing.Size(658, 341)
        Me.ControlloPostazioneDocumenti350.TabIndex = 0
        '
        'ControlloGenericoNote350
        '
        Me.ControlloGenericoNote350.ControlloAbilitato = True
        Me.ControlloGenericoNote350.ControlloDaRenderizzare = False
        Me.ControlloGenericoNote350.ControlloMultioggetto = False
        Me.ControlloGenericoNote350.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloGenericoNote350.Location = New System.Drawing.Point(0, 0)
        Me.ControlloGenericoNote350.Name = "ControlloGenericoNote350"
        Me.ControlloGenericoNote350.Size = New System.Drawing.Size(658, 341)
        Me.ControlloGenericoNote350.TabIndex = 2
        '
        'ControlloPostazione350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlPostazione)
        Me.Name = "ControlloPostazione350"
        Me.Size = New System.Drawing.Size(666, 367)
        Me.TabControlPostazione.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageCentriDiCosto.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TabPageSupportoInterno.ResumeLayout(False)
        Me.TabPageSupportoEsterno.ResumeLayout(False)
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageDelega.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageNote.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlPostazione As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage

    Friend WithEvents ControlloPostazioneDatiRentador350 As LanleRix.Forms.ControlloPostazioneEreditatoDatiRentador350

    Friend WithEvents TabPageDelega As System.Windows.Forms.TabPage

    Friend WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoInterno As System.Windows.Forms.TabPage

    Friend WithEvents ControlloGenericoSupportoInterno350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoInterno350
    Friend WithEvents TabPageCentriDiCosto As System.Windows.Forms.TabPage

    Friend WithEvents ControlloGenericoCentriDiCosto350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoCentriDiCosto350

    Friend WithEvents ControlloPostazioneFlag350 As LanleRix.Forms.ControlloPostazioneEreditatoFlag350

    Friend WithEvents ControlloPostazionePostazioniAssistite350 As LanleRix.Forms.ControlloPostazioneEreditatoPostazioniAssistite350
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ControlloPostazioneDocumenti350 As LanleRix.Forms.ControlloPostazioneEreditatoDocumenti350
    Friend WithEvents ControlloGenericoSupportoEsterno350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSupportoEsterno350
    Friend WithEvents TabPageSupportoEsterno As System.Windows.Forms.TabPage
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents ControlloGenericoNote350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoNote350
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ControlloPostazionePostazioniAssistenti350 As LanleRix.Forms.ControlloPostazioneEreditatoPostazioniAssistenti350
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ControlloGenericoSceltaPostazione350 As LanleRix.Forms.ControlloOggettoGenericoEreditatoSceltaPostazione350

End Class

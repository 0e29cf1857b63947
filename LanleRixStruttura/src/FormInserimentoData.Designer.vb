<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormInserimentoData
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormInserimentoData))
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelData = New System.Windows.Forms.Label()
        Me.CalendarioPersonalizzatoData = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.TableLayoutPanelBottoni = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelBottoni.SuspendLayout()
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
        'LabelData
        '
        resources.ApplyResources(Me.LabelData, "LabelData")
        Me.LabelData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelData.Name = "LabelData"
        '
        'CalendarioPersonalizzatoData
        '
        resources.ApplyResources(Me.CalendarioPersonalizzatoData, "CalendarioPersonalizzatoData")
        Me.CalendarioPersonalizzatoData.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoData.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.CalendarioPersonalizzatoData.Name = "CalendarioPersonalizzatoData"
        Me.CalendarioPersonalizzatoData.ShowCheckBox = True
        Me.CalendarioPersonalizzatoData.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'TableLayoutPanelBottoni
        '
        resources.ApplyResources(Me.TableLayoutPanelBottoni, "TableLayoutPanelBottoni")
        Me.TableLayoutPanelBottoni.Controls.Add(Me.ButtonAnnulla, 2, 0)
        Me.TableLayoutPanelBottoni.Controls.Add(Me.ButtonOK, 0, 0)
        Me.TableLayoutPanelBottoni.Name = "TableLayoutPanelBottoni"
        '
        'FormInserimentoData
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelData)
        Me.Controls.Add(Me.TableLayoutPanelBottoni)
        Me.Controls.Add(Me.CalendarioPersonalizzatoData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInserimentoData"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanelBottoni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents LabelData As Label
    Friend WithEvents CalendarioPersonalizzatoData As ImageControls.CalendarioPersonalizzato
    Friend WithEvents TableLayoutPanelBottoni As TableLayoutPanel
End Class

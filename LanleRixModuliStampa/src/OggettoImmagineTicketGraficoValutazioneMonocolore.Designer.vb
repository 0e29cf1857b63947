<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoImmagineTicketGraficoValutazioneMonocolore
    Inherits LanleRix.ModuliStampa.OggettoImmagineBitmap

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBoxVoto00 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto01 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto02 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto03 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto04 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto05 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto06 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto07 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto08 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto09 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto10 As System.Windows.Forms.PictureBox
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmagineTicketGraficoValutazioneMonocolore))
        Me.PictureBoxVoto00 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto01 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto02 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto03 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto04 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto05 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto06 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto07 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto08 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto09 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto10 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxVoto00, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto07, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto08, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto09, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxVoto00
        '
        resources.ApplyResources(Me.PictureBoxVoto00, "PictureBoxVoto00")
        Me.PictureBoxVoto00.Name = "PictureBoxVoto00"
        Me.PictureBoxVoto00.TabStop = False
        '
        'PictureBoxVoto01
        '
        resources.ApplyResources(Me.PictureBoxVoto01, "PictureBoxVoto01")
        Me.PictureBoxVoto01.Name = "PictureBoxVoto01"
        Me.PictureBoxVoto01.TabStop = False
        '
        'PictureBoxVoto02
        '
        resources.ApplyResources(Me.PictureBoxVoto02, "PictureBoxVoto02")
        Me.PictureBoxVoto02.Name = "PictureBoxVoto02"
        Me.PictureBoxVoto02.TabStop = False
        '
        'PictureBoxVoto03
        '
        resources.ApplyResources(Me.PictureBoxVoto03, "PictureBoxVoto03")
        Me.PictureBoxVoto03.Name = "PictureBoxVoto03"
        Me.PictureBoxVoto03.TabStop = False
        '
        'PictureBoxVoto04
        '
        resources.ApplyResources(Me.PictureBoxVoto04, "PictureBoxVoto04")
        Me.PictureBoxVoto04.Name = "PictureBoxVoto04"
        Me.PictureBoxVoto04.TabStop = False
        '
        'PictureBoxVoto05
        '
        resources.ApplyResources(Me.PictureBoxVoto05, "PictureBoxVoto05")
        Me.PictureBoxVoto05.Name = "PictureBoxVoto05"
        Me.PictureBoxVoto05.TabStop = False
        '
        'PictureBoxVoto06
        '
        resources.ApplyResources(Me.PictureBoxVoto06, "PictureBoxVoto06")
        Me.PictureBoxVoto06.Name = "PictureBoxVoto06"
        Me.PictureBoxVoto06.TabStop = False
        '
        'PictureBoxVoto07
        '
        resources.ApplyResources(Me.PictureBoxVoto07, "PictureBoxVoto07")
        Me.PictureBoxVoto07.Name = "PictureBoxVoto07"
        Me.PictureBoxVoto07.TabStop = False
        '
        'PictureBoxVoto08
        '
        resources.ApplyResources(Me.PictureBoxVoto08, "PictureBoxVoto08")
        Me.PictureBoxVoto08.Name = "PictureBoxVoto08"
        Me.PictureBoxVoto08.TabStop = False
        '
        'PictureBoxVoto09
        '
        resources.ApplyResources(Me.PictureBoxVoto09, "PictureBoxVoto09")
        Me.PictureBoxVoto09.Name = "PictureBoxVoto09"
        Me.PictureBoxVoto09.TabStop = False
        '
        'PictureBoxVoto10
        '
        resources.ApplyResources(Me.PictureBoxVoto10, "PictureBoxVoto10")
        Me.PictureBoxVoto10.Name = "PictureBoxVoto10"
        Me.PictureBoxVoto10.TabStop = False
        '
        'OggettoImmagineTicketGraficoValutazioneMonocolore
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxVoto10)
        Me.Controls.Add(Me.PictureBoxVoto09)
        Me.Controls.Add(Me.PictureBoxVoto08)
        Me.Controls.Add(Me.PictureBoxVoto07)
        Me.Controls.Add(Me.PictureBoxVoto06)
        Me.Controls.Add(Me.PictureBoxVoto05)
        Me.Controls.Add(Me.PictureBoxVoto04)
        Me.Controls.Add(Me.PictureBoxVoto03)
        Me.Controls.Add(Me.PictureBoxVoto02)
        Me.Controls.Add(Me.PictureBoxVoto01)
        Me.Controls.Add(Me.PictureBoxVoto00)
        Me.Name = "OggettoImmagineTicketGraficoValutazioneMonocolore"
        Me.Controls.SetChildIndex(Me.PictureBoxVoto00, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto01, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto02, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto03, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto04, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto05, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto06, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto07, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto08, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto09, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVoto10, 0)
        CType(Me.PictureBoxVoto00, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto07, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto08, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto09, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

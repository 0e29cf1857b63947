Partial Class OLD_OggettoImmagineTicketPeriodiCopertura
    Inherits LanleRix.ModuliStampa.OggettoImmagineBitmap

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OLD_OggettoImmagineTicketPeriodiCopertura))
        Me.PictureBoxDefaultVietato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDefault = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVietatoGER = New System.Windows.Forms.PictureBox()
        Me.PictureBoxESP = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVietatoENG = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGER = New System.Windows.Forms.PictureBox()
        Me.PictureBoxENG = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFRA = New System.Windows.Forms.PictureBox()
        Me.PictureBoxITA = New System.Windows.Forms.PictureBox()
        Me.PictureBoxPOR = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVietatoESP = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVietatoFRA = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVietatoITA = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVietatoPOR = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxDefaultVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVietatoGER, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxESP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVietatoENG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGER, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxENG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFRA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVietatoESP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVietatoFRA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVietatoITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVietatoPOR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxDefaultVietato
        '
        resources.ApplyResources(Me.PictureBoxDefaultVietato, "PictureBoxDefaultVietato")
        Me.PictureBoxDefaultVietato.Name = "PictureBoxDefaultVietato"
        Me.PictureBoxDefaultVietato.TabStop = False
        '
        'PictureBoxDefault
        '
        resources.ApplyResources(Me.PictureBoxDefault, "PictureBoxDefault")
        Me.PictureBoxDefault.Name = "PictureBoxDefault"
        Me.PictureBoxDefault.TabStop = False
        '
        'PictureBoxVietatoGER
        '
        resources.ApplyResources(Me.PictureBoxVietatoGER, "PictureBoxVietatoGER")
        Me.PictureBoxVietatoGER.Name = "PictureBoxVietatoGER"
        Me.PictureBoxVietatoGER.TabStop = False
        '
        'PictureBoxESP
        '
        resources.ApplyResources(Me.PictureBoxESP, "PictureBoxESP")
        Me.PictureBoxESP.Name = "PictureBoxESP"
        Me.PictureBoxESP.TabStop = False
        '
        'PictureBoxVietatoENG
        '
        resources.ApplyResources(Me.PictureBoxVietatoENG, "PictureBoxVietatoENG")
        Me.PictureBoxVietatoENG.Name = "PictureBoxVietatoENG"
        Me.PictureBoxVietatoENG.TabStop = False
        '
        'PictureBoxGER
        '
        resources.ApplyResources(Me.PictureBoxGER, "PictureBoxGER")
        Me.PictureBoxGER.Name = "PictureBoxGER"
        Me.PictureBoxGER.TabStop = False
        '
        'PictureBoxENG
        '
        resources.ApplyResources(Me.PictureBoxENG, "PictureBoxENG")
        Me.PictureBoxENG.Name = "PictureBoxENG"
        Me.PictureBoxENG.TabStop = False
        '
        'PictureBoxFRA
        '
        resources.ApplyResources(Me.PictureBoxFRA, "PictureBoxFRA")
        Me.PictureBoxFRA.Name = "PictureBoxFRA"
        Me.PictureBoxFRA.TabStop = False
        '
        'PictureBoxITA
        '
        resources.ApplyResources(Me.PictureBoxITA, "PictureBoxITA")
        Me.PictureBoxITA.Name = "PictureBoxITA"
        Me.PictureBoxITA.TabStop = False
        '
        'PictureBoxPOR
        '
        resources.ApplyResources(Me.PictureBoxPOR, "PictureBoxPOR")
        Me.PictureBoxPOR.Name = "PictureBoxPOR"
        Me.PictureBoxPOR.TabStop = False
        '
        'PictureBoxVietatoESP
        '
        resources.ApplyResources(Me.PictureBoxVietatoESP, "PictureBoxVietatoESP")
        Me.PictureBoxVietatoESP.Name = "PictureBoxVietatoESP"
        Me.PictureBoxVietatoESP.TabStop = False
        '
        'PictureBoxVietatoFRA
        '
        resources.ApplyResources(Me.PictureBoxVietatoFRA, "PictureBoxVietatoFRA")
        Me.PictureBoxVietatoFRA.Name = "PictureBoxVietatoFRA"
        Me.PictureBoxVietatoFRA.TabStop = False
        '
        'PictureBoxVietatoITA
        '
        resources.ApplyResources(Me.PictureBoxVietatoITA, "PictureBoxVietatoITA")
        Me.PictureBoxVietatoITA.Name = "PictureBoxVietatoITA"
        Me.PictureBoxVietatoITA.TabStop = False
        '
        'PictureBoxVietatoPOR
        '
        resources.ApplyResources(Me.PictureBoxVietatoPOR, "PictureBoxVietatoPOR")
        Me.PictureBoxVietatoPOR.Name = "PictureBoxVietatoPOR"
        Me.PictureBoxVietatoPOR.TabStop = False
        '
        'OggettoImmagineTicketPeriodiCopertura
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxVietatoPOR)
        Me.Controls.Add(Me.PictureBoxVietatoITA)
        Me.Controls.Add(Me.PictureBoxVietatoFRA)
        Me.Controls.Add(Me.PictureBoxVietatoESP)
        Me.Controls.Add(Me.PictureBoxPOR)
        Me.Controls.Add(Me.PictureBoxITA)
        Me.Controls.Add(Me.PictureBoxFRA)
        Me.Controls.Add(Me.PictureBoxESP)
        Me.Controls.Add(Me.PictureBoxENG)
        Me.Controls.Add(Me.PictureBoxGER)
        Me.Controls.Add(Me.PictureBoxVietatoENG)
        Me.Controls.Add(Me.PictureBoxVietatoGER)
        Me.Controls.Add(Me.PictureBoxDefaultVietato)
        Me.Controls.Add(Me.PictureBoxDefault)
        Me.Name = "OggettoImmagineTicketPeriodiCopertura"
        Me.Controls.SetChildIndex(Me.PictureBoxDefault, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxDefaultVietato, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVietatoGER, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVietatoENG, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxGER, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxENG, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxESP, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxFRA, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxITA, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxPOR, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVietatoESP, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVietatoFRA, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVietatoITA, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxVietatoPOR, 0)
        CType(Me.PictureBoxDefaultVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVietatoGER, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxESP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVietatoENG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGER, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxENG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFRA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVietatoESP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVietatoFRA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVietatoITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVietatoPOR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBoxGER As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxENG As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxESP As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFRA As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxITA As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxPOR As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVietatoGER As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVietatoENG As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVietatoESP As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVietatoFRA As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVietatoITA As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVietatoPOR As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxDefaultVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxDefault As System.Windows.Forms.PictureBox

End Class

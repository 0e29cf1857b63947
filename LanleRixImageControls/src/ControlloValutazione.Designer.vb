<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloValutazione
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloValutazione))
        Me.TableLayoutPanelValutazione = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBoxVoto01 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto02 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto03 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto04 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVoto05 = New System.Windows.Forms.PictureBox()
        Me.PictureBox00 = New System.Windows.Forms.PictureBox()
        Me.PictureBox01 = New System.Windows.Forms.PictureBox()
        Me.PictureBox02 = New System.Windows.Forms.PictureBox()
        Me.PictureBox03 = New System.Windows.Forms.PictureBox()
        Me.PictureBox04 = New System.Windows.Forms.PictureBox()
        Me.PictureBox05 = New System.Windows.Forms.PictureBox()
        Me.PictureBox06 = New System.Windows.Forms.PictureBox()
        Me.PictureBox07 = New System.Windows.Forms.PictureBox()
        Me.PictureBox08 = New System.Windows.Forms.PictureBox()
        Me.PictureBox09 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanelValutazione.SuspendLayout()
        CType(Me.PictureBoxVoto01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVoto05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox00, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox07, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox08, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox09, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanelValutazione
        '
        Me.TableLayoutPanelValutazione.ColumnCount = 5
        Me.TableLayoutPanelValutazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelValutazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelValutazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelValutazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelValutazione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelValutazione.Controls.Add(Me.PictureBoxVoto01, 0, 0)
        Me.TableLayoutPanelValutazione.Controls.Add(Me.PictureBoxVoto02, 1, 0)
        Me.TableLayoutPanelValutazione.Controls.Add(Me.PictureBoxVoto03, 2, 0)
        Me.TableLayoutPanelValutazione.Controls.Add(Me.PictureBoxVoto04, 3, 0)
        Me.TableLayoutPanelValutazione.Controls.Add(Me.PictureBoxVoto05, 4, 0)
        Me.TableLayoutPanelValutazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelValutazione.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelValutazione.Name = "TableLayoutPanelValutazione"
        Me.TableLayoutPanelValutazione.RowCount = 1
        Me.TableLayoutPanelValutazione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelValutazione.Size = New System.Drawing.Size(567, 254)
        Me.TableLayoutPanelValutazione.TabIndex = 0
        '
        'PictureBoxVoto01
        '
        Me.PictureBoxVoto01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxVoto01.Image = CType(resources.GetObject("PictureBoxVoto01.Image"), System.Drawing.Image)
        Me.PictureBoxVoto01.Location = New System.Drawing.Point(3, 3)
        Me.PictureBoxVoto01.Name = "PictureBoxVoto01"
        Me.PictureBoxVoto01.Size = New System.Drawing.Size(107, 248)
        Me.PictureBoxVoto01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxVoto01.TabIndex = 12
        Me.PictureBoxVoto01.TabStop = False
        '
        'PictureBoxVoto02
        '
        Me.PictureBoxVoto02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxVoto02.Image = CType(resources.GetObject("PictureBoxVoto02.Image"), System.Drawing.Image)
        Me.PictureBoxVoto02.Location = New System.Drawing.Point(116, 3)
        Me.PictureBoxVoto02.Name = "PictureBoxVoto02"
        Me.PictureBoxVoto02.Size = New System.Drawing.Size(107, 248)
        Me.PictureBoxVoto02.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxVoto02.TabIndex = 13
        Me.PictureBoxVoto02.TabStop = False
        '
        'PictureBoxVoto03
        '
        Me.PictureBoxVoto03.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxVoto03.Image = CType(resources.GetObject("PictureBoxVoto03.Image"), System.Drawing.Image)
        Me.PictureBoxVoto03.Location = New System.Drawing.Point(229, 3)
        Me.PictureBoxVoto03.Name = "PictureBoxVoto03"
        Me.PictureBoxVoto03.Size = New System.Drawing.Size(107, 248)
        Me.PictureBoxVoto03.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxVoto03.TabIndex = 14
        Me.PictureBoxVoto03.TabStop = False
        '
        'PictureBoxVoto04
        '
        Me.PictureBoxVoto04.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxVoto04.Image = CType(resources.GetObject("PictureBoxVoto04.Image"), System.Drawing.Image)
        Me.PictureBoxVoto04.Location = New System.Drawing.Point(342, 3)
        Me.PictureBoxVoto04.Name = "PictureBoxVoto04"
        Me.PictureBoxVoto04.Size = New System.Drawing.Size(107, 248)
        Me.PictureBoxVoto04.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxVoto04.TabIndex = 15
        Me.PictureBoxVoto04.TabStop = False
        '
        'PictureBoxVoto05
        '
        Me.PictureBoxVoto05.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxVoto05.Image = CType(resources.GetObject("PictureBoxVoto05.Image"), System.Drawing.Image)
        Me.PictureBoxVoto05.Location = New System.Drawing.Point(455, 3)
        Me.PictureBoxVoto05.Name = "PictureBoxVoto05"
        Me.PictureBoxVoto05.Size = New System.Drawing.Size(109, 248)
        Me.PictureBoxVoto05.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxVoto05.TabIndex = 16
        Me.PictureBoxVoto05.TabStop = False
        '
        'PictureBox00
        '
        Me.PictureBox00.Image = CType(resources.GetObject("PictureBox00.Image"), System.Drawing.Image)
        Me.PictureBox00.Location = New System.Drawing.Point(40, 128)
        Me.PictureBox00.Name = "PictureBox00"
        Me.PictureBox00.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox00.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox00.TabIndex = 1
        Me.PictureBox00.TabStop = False
        Me.PictureBox00.Visible = False
        '
        'PictureBox01
        '
        Me.PictureBox01.Image = CType(resources.GetObject("PictureBox01.Image"), System.Drawing.Image)
        Me.PictureBox01.Location = New System.Drawing.Point(80, 128)
        Me.PictureBox01.Name = "PictureBox01"
        Me.PictureBox01.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox01.TabIndex = 2
        Me.PictureBox01.TabStop = False
        Me.PictureBox01.Visible = False
        '
        'PictureBox02
        '
        Me.PictureBox02.Image = CType(resources.GetObject("PictureBox02.Image"), System.Drawing.Image)
        Me.PictureBox02.Location = New System.Drawing.Point(120, 128)
        Me.PictureBox02.Name = "PictureBox02"
        Me.PictureBox02.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox02.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox02.TabIndex = 3
        Me.PictureBox02.TabStop = False
        Me.PictureBox02.Visible = False
        '
        'PictureBox03
        '
        Me.PictureBox03.Image = CType(resources.GetObject("PictureBox03.Image"), System.Drawing.Image)
        Me.PictureBox03.Location = New System.Drawing.Point(160, 128)
        Me.PictureBox03.Name = "PictureBox03"
        Me.PictureBox03.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox03.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox03.TabIndex = 4
        Me.PictureBox03.TabStop = False
        Me.PictureBox03.Visible = False
        '
        'PictureBox04
        '
        Me.PictureBox04.Image = CType(resources.GetObject("PictureBox04.Image"), System.Drawing.Image)
        Me.PictureBox04.Location = New System.Drawing.Point(200, 128)
        Me.PictureBox04.Name = "PictureBox04"
        Me.PictureBox04.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox04.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox04.TabIndex = 5
        Me.PictureBox04.TabStop = False
        Me.PictureBox04.Visible = False
        '
        'PictureBox05
        '
        Me.PictureBox05.Image = CType(resources.GetObject("PictureBox05.Image"), System.Drawing.Image)
        Me.PictureBox05.Location = New System.Drawing.Point(240, 128)
        Me.PictureBox05.Name = "PictureBox05"
        Me.PictureBox05.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox05.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox05.TabIndex = 6
        Me.PictureBox05.TabStop = False
        Me.PictureBox05.Visible = False
        '
        'PictureBox06
        '
        Me.PictureBox06.Image = CType(resources.GetObject("PictureBox06.Image"), System.Drawing.Image)
        Me.PictureBox06.Location = New System.Drawing.Point(280, 128)
        Me.PictureBox06.Name = "PictureBox06"
        Me.PictureBox06.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox06.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox06.TabIndex = 7
        Me.PictureBox06.TabStop = False
        Me.PictureBox06.Visible = False
        '
        'PictureBox07
        '
        Me.PictureBox07.Image = CType(resources.GetObject("PictureBox07.Image"), System.Drawing.Image)
        Me.PictureBox07.Location = New System.Drawing.Point(320, 128)
        Me.PictureBox07.Name = "PictureBox07"
        Me.PictureBox07.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox07.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox07.TabIndex = 8
        Me.PictureBox07.TabStop = False
        Me.PictureBox07.Visible = False
        '
        'PictureBox08
        '
        Me.PictureBox08.Image = CType(resources.GetObject("PictureBox08.Image"), System.Drawing.Image)
        Me.PictureBox08.Location = New System.Drawing.Point(360, 128)
        Me.PictureBox08.Name = "PictureBox08"
        Me.PictureBox08.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox08.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox08.TabIndex = 9
        Me.PictureBox08.TabStop = False
        Me.PictureBox08.Visible = False
        '
        'PictureBox09
        '
        Me.PictureBox09.Image = CType(resources.GetObject("PictureBox09.Image"), System.Drawing.Image)
        Me.PictureBox09.Location = New System.Drawing.Point(400, 128)
        Me.PictureBox09.Name = "PictureBox09"
        Me.PictureBox09.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox09.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox09.TabIndex = 10
        Me.PictureBox09.TabStop = False
        Me.PictureBox09.Visible = False
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(440, 128)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox10.TabIndex = 11
        Me.PictureBox10.TabStop = False
        Me.PictureBox10.Visible = False
        '
        'ControlloValutazione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox10)
        Me.Controls.Add(Me.PictureBox09)
        Me.Controls.Add(Me.PictureBox08)
        Me.Controls.Add(Me.PictureBox07)
        Me.Controls.Add(Me.PictureBox06)
        Me.Controls.Add(Me.PictureBox05)
        Me.Controls.Add(Me.PictureBox04)
        Me.Controls.Add(Me.PictureBox03)
        Me.Controls.Add(Me.PictureBox02)
        Me.Controls.Add(Me.PictureBox01)
        Me.Controls.Add(Me.PictureBox00)
        Me.Controls.Add(Me.TableLayoutPanelValutazione)
        Me.Name = "ControlloValutazione"
        Me.Size = New System.Drawing.Size(567, 254)
        Me.TableLayoutPanelValutazione.ResumeLayout(False)
        CType(Me.PictureBoxVoto01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVoto05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox00, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox07, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox08, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox09, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanelValutazione As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox00 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto01 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto02 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto03 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto04 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxVoto05 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox01 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox02 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox03 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox04 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox05 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox06 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox07 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox08 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox09 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloControlloRemoto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloControlloRemoto))
        Me.ButtonControlloRemoto11 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto10 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto09 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto08 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto07 = New System.Windows.Forms.Button()
        Me.ButtonFTP = New System.Windows.Forms.Button()
        Me.ImageListBottoniGrossi = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonPing = New System.Windows.Forms.Button()
        Me.ButtonHTTPS = New System.Windows.Forms.Button()
        Me.ButtonHTTP = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto06 = New System.Windows.Forms.Button()
        Me.ButtonTelnet = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto02 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto03 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto05 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto04 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto01 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto12 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto13 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto14 = New System.Windows.Forms.Button()
        Me.ButtonControlloRemoto15 = New System.Windows.Forms.Button()
        Me.LabelIdentificativiDiReteMancanti = New System.Windows.Forms.Label()
        Me.TableLayoutPanelBottoniConfigurabili = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelBottoniPredefiniti = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelBottoniConfigurabili.SuspendLayout()
        Me.TableLayoutPanelBottoniPredefiniti.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonControlloRemoto11
        '
        Me.ButtonControlloRemoto11.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto11.Location = New System.Drawing.Point(200, 204)
        Me.ButtonControlloRemoto11.Name = "ButtonControlloRemoto11"
        Me.ButtonControlloRemoto11.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto11.TabIndex = 80
        Me.ButtonControlloRemoto11.Text = "ButtonControlloRemoto11"
        Me.ButtonControlloRemoto11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto10
        '
        Me.ButtonControlloRemoto10.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto10.Location = New System.Drawing.Point(3, 204)
        Me.ButtonControlloRemoto10.Name = "ButtonControlloRemoto10"
        Me.ButtonControlloRemoto10.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto10.TabIndex = 79
        Me.ButtonControlloRemoto10.Text = "ButtonControlloRemoto10"
        Me.ButtonControlloRemoto10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto09
        '
        Me.ButtonControlloRemoto09.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto09.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto09.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto09.Location = New System.Drawing.Point(397, 137)
        Me.ButtonControlloRemoto09.Name = "ButtonControlloRemoto09"
        Me.ButtonControlloRemoto09.Size = New System.Drawing.Size(192, 61)
        Me.ButtonControlloRemoto09.TabIndex = 78
        Me.ButtonControlloRemoto09.Text = "ButtonControlloRemoto09"
        Me.ButtonControlloRemoto09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto09.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto08
        '
        Me.ButtonControlloRemoto08.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto08.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto08.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto08.Location = New System.Drawing.Point(200, 137)
        Me.ButtonControlloRemoto08.Name = "ButtonControlloRemoto08"
        Me.ButtonControlloRemoto08.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto08.TabIndex = 77
        Me.ButtonControlloRemoto08.Text = "ButtonControlloRemoto08"
        Me.ButtonControlloRemoto08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto08.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto07
        '
        Me.ButtonControlloRemoto07.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto07.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto07.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto07.Location = New System.Drawing.Point(3, 137)
        Me.ButtonControlloRemoto07.Name = "ButtonControlloRemoto07"
        Me.ButtonControlloRemoto07.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto07.TabIndex = 76
        Me.ButtonControlloRemoto07.Text = "ButtonControlloRemoto07"
        Me.ButtonControlloRemoto07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto07.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonFTP
        '
        Me.ButtonFTP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ButtonFTP.ImageKey = "ControlloFTP"
        Me.ButtonFTP.ImageList = Me.ImageListBottoniGrossi
        Me.ButtonFTP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonFTP.Location = New System.Drawing.Point(3, 204)
        Me.ButtonFTP.Name = "ButtonFTP"
        Me.ButtonFTP.Size = New System.Drawing.Size(50, 61)
        Me.ButtonFTP.TabIndex = 69
        Me.ButtonFTP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonFTP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ImageListBottoniGrossi
        '
        Me.ImageListBottoniGrossi.ImageStream = CType(resources.GetObject("ImageListBottoniGrossi.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoniGrossi.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoniGrossi.Images.SetKeyName(0, "ControlloTelnet")
        Me.ImageListBottoniGrossi.Images.SetKeyName(1, "ControlloHTTP")
        Me.ImageListBottoniGrossi.Images.SetKeyName(2, "ControlloHTTPS")
        Me.ImageListBottoniGrossi.Images.SetKeyName(3, "ControlloFTP")
        Me.ImageListBottoniGrossi.Images.SetKeyName(4, "ControlloPING")
        '
        'ButtonPing
        '
        Me.ButtonPing.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ButtonPing.ImageKey = "ControlloPING"
        Me.ButtonPing.ImageList = Me.ImageListBottoniGrossi
        Me.ButtonPing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPing.Location = New System.Drawing.Point(3, 271)
        Me.ButtonPing.Name = "ButtonPing"
        Me.ButtonPing.Size = New System.Drawing.Size(50, 62)
        Me.ButtonPing.TabIndex = 68
        Me.ButtonPing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonPing.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonHTTPS
        '
        Me.ButtonHTTPS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHTTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ButtonHTTPS.ImageKey = "ControlloHTTPS"
        Me.ButtonHTTPS.ImageList = Me.ImageListBottoniGrossi
        Me.ButtonHTTPS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonHTTPS.Location = New System.Drawing.Point(3, 137)
        Me.ButtonHTTPS.Name = "ButtonHTTPS"
        Me.ButtonHTTPS.Size = New System.Drawing.Size(50, 61)
        Me.ButtonHTTPS.TabIndex = 61
        Me.ButtonHTTPS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonHTTPS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonHTTP
        '
        Me.ButtonHTTP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHTTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ButtonHTTP.ImageKey = "ControlloHTTP"
        Me.ButtonHTTP.ImageList = Me.ImageListBottoniGrossi
        Me.ButtonHTTP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonHTTP.Location = New System.Drawing.Point(3, 70)
        Me.ButtonHTTP.Name = "ButtonHTTP"
        Me.ButtonHTTP.Size = New System.Drawing.Size(50, 61)
        Me.ButtonHTTP.TabIndex = 60
        Me.ButtonHTTP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonHTTP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto06
        '
        Me.ButtonControlloRemoto06.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto06.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto06.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto06.Location = New System.Drawing.Point(397, 70)
        Me.ButtonControlloRemoto06.Name = "ButtonControlloRemoto06"
        Me.ButtonControlloRemoto06.Size = New System.Drawing.Size(192, 61)
        Me.ButtonControlloRemoto06.TabIndex = 67
        Me.ButtonControlloRemoto06.Text = "ButtonControlloRemoto06"
        Me.ButtonControlloRemoto06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto06.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonTelnet
        '
        Me.ButtonTelnet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonTelnet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ButtonTelnet.ImageKey = "ControlloTelnet"
        Me.ButtonTelnet.ImageList = Me.ImageListBottoniGrossi
        Me.ButtonTelnet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonTelnet.Location = New System.Drawing.Point(3, 3)
        Me.ButtonTelnet.Name = "ButtonTelnet"
        Me.ButtonTelnet.Size = New System.Drawing.Size(50, 61)
        Me.ButtonTelnet.TabIndex = 59
        Me.ButtonTelnet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonTelnet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto02
        '
        Me.ButtonControlloRemoto02.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto02.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto02.Location = New System.Drawing.Point(200, 3)
        Me.ButtonControlloRemoto02.Name = "ButtonControlloRemoto02"
        Me.ButtonControlloRemoto02.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto02.TabIndex = 63
        Me.ButtonControlloRemoto02.Text = "ButtonControlloRemoto02"
        Me.ButtonControlloRemoto02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto02.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto03
        '
        Me.ButtonControlloRemoto03.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto03.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto03.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto03.Location = New System.Drawing.Point(397, 3)
        Me.ButtonControlloRemoto03.Name = "ButtonControlloRemoto03"
        Me.ButtonControlloRemoto03.Size = New System.Drawing.Size(192, 61)
        Me.ButtonControlloRemoto03.TabIndex = 64
        Me.ButtonControlloRemoto03.Text = "ButtonControlloRemoto03"
        Me.ButtonControlloRemoto03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto03.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto05
        '
        Me.ButtonControlloRemoto05.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto05.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto05.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto05.Location = New System.Drawing.Point(200, 70)
        Me.ButtonControlloRemoto05.Name = "ButtonControlloRemoto05"
        Me.ButtonControlloRemoto05.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto05.TabIndex = 66
        Me.ButtonControlloRemoto05.Text = "ButtonControlloRemoto05"
        Me.ButtonControlloRemoto05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto05.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto04
        '
        Me.ButtonControlloRemoto04.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto04.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto04.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto04.Location = New System.Drawing.Point(3, 70)
        Me.ButtonControlloRemoto04.Name = "ButtonControlloRemoto04"
        Me.ButtonControlloRemoto04.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto04.TabIndex = 65
        Me.ButtonControlloRemoto04.Text = "ButtonControlloRemoto04"
        Me.ButtonControlloRemoto04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto04.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto01
        '
        Me.ButtonControlloRemoto01.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto01.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto01.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto01.Location = New System.Drawing.Point(3, 3)
        Me.ButtonControlloRemoto01.Name = "ButtonControlloRemoto01"
        Me.ButtonControlloRemoto01.Size = New System.Drawing.Size(191, 61)
        Me.ButtonControlloRemoto01.TabIndex = 62
        Me.ButtonControlloRemoto01.Text = "ButtonControlloRemoto01"
        Me.ButtonControlloRemoto01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto01.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto12
        '
        Me.ButtonControlloRemoto12.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto12.Location = New System.Drawing.Point(397, 204)
        Me.ButtonControlloRemoto12.Name = "ButtonControlloRemoto12"
        Me.ButtonControlloRemoto12.Size = New System.Drawing.Size(192, 61)
        Me.ButtonControlloRemoto12.TabIndex = 81
        Me.ButtonControlloRemoto12.Text = "ButtonControlloRemoto12"
        Me.ButtonControlloRemoto12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto12.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto13
        '
        Me.ButtonControlloRemoto13.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto13.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto13.Location = New System.Drawing.Point(3, 271)
        Me.ButtonControlloRemoto13.Name = "ButtonControlloRemoto13"
        Me.ButtonControlloRemoto13.Size = New System.Drawing.Size(191, 62)
        Me.ButtonControlloRemoto13.TabIndex = 88
        Me.ButtonControlloRemoto13.Text = "ButtonControlloRemoto13"
        Me.ButtonControlloRemoto13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto13.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto14
        '
        Me.ButtonControlloRemoto14.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto14.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto14.Location = New System.Drawing.Point(200, 271)
        Me.ButtonControlloRemoto14.Name = "ButtonControlloRemoto14"
        Me.ButtonControlloRemoto14.Size = New System.Drawing.Size(191, 62)
        Me.ButtonControlloRemoto14.TabIndex = 90
        Me.ButtonControlloRemoto14.Text = "ButtonControlloRemoto14"
        Me.ButtonControlloRemoto14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto14.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'ButtonControlloRemoto15
        '
        Me.ButtonControlloRemoto15.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonControlloRemoto15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonControlloRemoto15.Location = New System.Drawing.Point(397, 271)
        Me.ButtonControlloRemoto15.Name = "ButtonControlloRemoto15"
        Me.ButtonControlloRemoto15.Size = New System.Drawing.Size(192, 62)
        Me.ButtonControlloRemoto15.TabIndex = 92
        Me.ButtonControlloRemoto15.Text = "ButtonControlloRemoto15"
        Me.ButtonControlloRemoto15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonControlloRemoto15.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'LabelIdentificativiDiReteMancanti
        '
        Me.LabelIdentificativiDiReteMancanti.BackColor = System.Drawing.Color.White
        Me.LabelIdentificativiDiReteMancanti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelIdentificativiDiReteMancanti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelIdentificativiDiReteMancanti.ForeColor = System.Drawing.Color.Red
        Me.LabelIdentificativiDiReteMancanti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelIdentificativiDiReteMancanti.Location = New System.Drawing.Point(120, 88)
        Me.LabelIdentificativiDiReteMancanti.Name = "LabelIdentificativiDiReteMancanti"
        Me.LabelIdentificativiDiReteMancanti.Size = New System.Drawing.Size(464, 32)
        Me.LabelIdentificativiDiReteMancanti.TabIndex = 94
        Me.LabelIdentificativiDiReteMancanti.Text = "L'oggetto non possiede identificativi di rete utilizzabili per la connessione"
        Me.LabelIdentificativiDiReteMancanti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelIdentificativiDiReteMancanti.Visible = False
        '
        'TableLayoutPanelBottoniConfigurabili
        '
        Me.TableLayoutPanelBottoniConfigurabili.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelBottoniConfigurabili.ColumnCount = 3
        Me.TableLayoutPanelBottoniConfigurabili.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelBottoniConfigurabili.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelBottoniConfigurabili.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto01, 0, 0)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto07, 0, 2)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto02, 1, 0)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto13, 0, 4)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto03, 2, 0)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto08, 1, 2)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto06, 2, 1)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto15, 2, 4)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto04, 0, 1)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto05, 1, 1)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto09, 2, 2)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto10, 0, 3)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto11, 1, 3)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto12, 2, 3)
        Me.TableLayoutPanelBottoniConfigurabili.Controls.Add(Me.ButtonControlloRemoto14, 1, 4)
        Me.TableLayoutPanelBottoniConfigurabili.Location = New System.Drawing.Point(72, 8)
        Me.TableLayoutPanelBottoniConfigurabili.Name = "TableLayoutPanelBottoniConfigurabili"
        Me.TableLayoutPanelBottoniConfigurabili.RowCount = 5
        Me.TableLayoutPanelBottoniConfigurabili.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniConfigurabili.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniConfigurabili.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniConfigurabili.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniConfigurabili.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniConfigurabili.Size = New System.Drawing.Size(592, 336)
        Me.TableLayoutPanelBottoniConfigurabili.TabIndex = 95
        '
        'TableLayoutPanelBottoniPredefiniti
        '
        Me.TableLayoutPanelBottoniPredefiniti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelBottoniPredefiniti.ColumnCount = 1
        Me.TableLayoutPanelBottoniPredefiniti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBottoniPredefiniti.Controls.Add(Me.ButtonTelnet, 0, 0)
        Me.TableLayoutPanelBottoniPredefiniti.Controls.Add(Me.ButtonHTTP, 0, 1)
        Me.TableLayoutPanelBottoniPredefiniti.Controls.Add(Me.ButtonFTP, 0, 3)
        Me.TableLayoutPanelBottoniPredefiniti.Controls.Add(Me.ButtonHTTPS, 0, 2)
        Me.TableLayoutPanelBottoniPredefiniti.Controls.Add(Me.ButtonPing, 0, 4)
        Me.TableLayoutPanelBottoniPredefiniti.Location = New System.Drawing.Point(8, 8)
        Me.TableLayoutPanelBottoniPredefiniti.Name = "TableLayoutPanelBottoniPredefiniti"
        Me.TableLayoutPanelBottoniPredefiniti.RowCount = 5
        Me.TableLayoutPanelBottoniPredefiniti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniPredefiniti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniPredefiniti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniPredefiniti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniPredefiniti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelBottoniPredefiniti.Size = New System.Drawing.Size(56, 336)
        Me.TableLayoutPanelBottoniPredefiniti.TabIndex = 96
        '
        'ControlloControlloRemoto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanelBottoniPredefiniti)
        Me.Controls.Add(Me.LabelIdentificativiDiReteMancanti)
        Me.Controls.Add(Me.TableLayoutPanelBottoniConfigurabili)
        Me.Name = "ControlloControlloRemoto"
        Me.Size = New System.Drawing.Size(675, 351)
        Me.TableLayoutPanelBottoniConfigurabili.ResumeLayout(False)
        Me.TableLayoutPanelBottoniPredefiniti.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonControlloRemoto11 As Button
    Friend WithEvents ButtonControlloRemoto10 As Button
    Friend WithEvents ButtonControlloRemoto09 As Button
    Friend WithEvents ButtonControlloRemoto08 As Button
    Friend WithEvents ButtonControlloRemoto07 As Button
    Friend WithEvents ButtonFTP As Windows.Forms.Button
    Friend WithEvents ButtonPing As Windows.Forms.Button
    Friend WithEvents ButtonHTTPS As Windows.Forms.Button
    Friend WithEvents ButtonHTTP As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto06 As Windows.Forms.Button
    Friend WithEvents ButtonTelnet As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto02 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto03 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto05 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto04 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto01 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto12 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto13 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto14 As Windows.Forms.Button
    Friend WithEvents ButtonControlloRemoto15 As Windows.Forms.Button
    Friend WithEvents ImageListBottoniGrossi As Windows.Forms.ImageList
    Friend WithEvents LabelIdentificativiDiReteMancanti As Windows.Forms.Label
    Friend WithEvents TableLayoutPanelBottoniConfigurabili As TableLayoutPanel
    Friend WithEvents TableLayoutPanelBottoniPredefiniti As TableLayoutPanel
End Class

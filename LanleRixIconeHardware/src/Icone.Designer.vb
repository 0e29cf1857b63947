Partial Public Class Icone

    'Richiesto da Progettazione componenti
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Warning icons, 16x16, taken by position: 0 info, 1 warning, 2 critical (TipoIconaAvviso).
    ''' </summary>
    Public WithEvents ImageListIconeAvviso As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Large server images, 32x32, taken by position: 0 normal, 1 forbidden, 2 warning, 3 critical
    ''' (TipoImmagineGrande).
    ''' </summary>
    Public WithEvents ImageListImmaginiGrandi As System.Windows.Forms.ImageList

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ImageListIconeDinamiche_internal = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListIconeAvviso = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListImmaginiGrandi = New System.Windows.Forms.ImageList(Me.components)
        '
        'ImageListIconeDinamiche_internal
        '
        Me.ImageListIconeDinamiche_internal.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListIconeDinamiche_internal.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListIconeDinamiche_internal.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListIconeAvviso (the order of TipoIconaAvviso)
        '
        Me.ImageListIconeAvviso.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListIconeAvviso.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListIconeAvviso.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListIconeAvviso.Images.Add(My.Resources.I099_IMMAGINE_LOG_INFO)
        Me.ImageListIconeAvviso.Images.Add(My.Resources.I100_IMMAGINE_LOG_WARNING)
        Me.ImageListIconeAvviso.Images.Add(My.Resources.I101_IMMAGINE_LOG_ERRORE)
        '
        'ImageListImmaginiGrandi (the order of TipoImmagineGrande)
        '
        Me.ImageListImmaginiGrandi.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListImmaginiGrandi.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageListImmaginiGrandi.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListImmaginiGrandi.Images.Add(My.Resources.I000_IMMAGINE_SERVER)
        Me.ImageListImmaginiGrandi.Images.Add(My.Resources.I001_IMMAGINE_SERVER_VIETATO)
        Me.ImageListImmaginiGrandi.Images.Add(My.Resources.I107_IMMAGINE_SERVER_ALLARME)
        Me.ImageListImmaginiGrandi.Images.Add(My.Resources.I108_IMMAGINE_SERVER_CRITICO)
    End Sub

End Class

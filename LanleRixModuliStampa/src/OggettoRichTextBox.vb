' Puts a rich-text box on a print-module layout, where it can be moved as one object and printed.
' InizializzaOggetto copies the class's fixed settings into the inherited state once and shows the
' element name as the starting text. Mouse events from an invisible covering panel are forwarded
' to the base class, and focus is moved off the text box, so clicks never reach the editor itself.
' At print time StampaOggetto gets an image of the content from FormOggettoRichTextBox and draws
' it scaled and rotated onto the page.
Option Explicit On
Option Strict On

Imports LanleRix.IconeHardware
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures


Public Class OggettoRichTextBox
    Inherits OggettoGrafico


    ''' <summary>
    ''' Label shown as the initial content; it passes through ValorizzaTextbox, so any
    ''' incompatibility tag goes in front of it.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_GB & ": " & My.Resources.Casella_di_testo.ToUpper() & " RTF]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.RICHTEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.GB_RICHTEXTBOX
    Private CONTROLLO_AUTOMATICO As Boolean = False
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stays False in the code shown here; other code in the assembly can read or set it.
    ''' </summary>
    Friend SwTestoManualeImpostato As Boolean = False
    Dim IconeImageUtilities As New ImageUtilities

    ''' <summary>
    ''' The initialized flag makes repeat calls do nothing, so the text set on the first call is not
    ''' overwritten later. The resize defaults and locks are copied in separate pairs, so the
    ''' current resizable state can change while the default stays available.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = CType(TIPO_ELEMENTO, TipoElementoModuloStampa)
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ' Compatibility here is always ELEMENTO_COMPATIBILE, so the text is the plain element
            ' name with no tag.
            Me.ImpostaTestoManuale(ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo()))
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End Get
    End Property

    ''' <summary>
    ''' Any compatibility value not listed in the cases returns an empty string. For example,
    ''' ELEMENTO_NON_COMPATIBILE gives "[" plus the upper-cased resource text, then "] " and the
    ''' original string.
    ''' </summary>
    Friend Function ValorizzaTextbox(ByVal StringaTesto As String, ByVal TipoCompatibilitàCorrente As TipoCompatibilitàElementoConModuloDiStampa) As String
        Dim StringaAppoggio As String = ""

        Select Case TipoCompatibilitàCorrente
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                StringaAppoggio = StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_DEPRECATO
                StringaAppoggio = "[" & My.Resources.Deprecato.ToUpper() & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                StringaAppoggio = "[" & My.Resources.Non_supportato.ToUpper() & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
                StringaAppoggio = "[" & My.Resources.Non_compatibile.ToUpper() & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_RICONOSCIUTO
                StringaAppoggio = "[" & My.Resources.Non_riconosciuto.ToUpper() & "] " & StringaTesto
        End Select

        Return StringaAppoggio
    End Function

    ''' <summary>
    ''' Opens the properties dialog modally with this object, then disposes it once the dialog
    ''' closes.
    ''' </summary>
    Public Overrides Sub MostraProprietà()
        Dim FormOggettoRichTextBox As New OggettoRichTextBoxProprietà
        FormOggettoRichTextBox.ShowDialogConDati(Me)
        FormOggettoRichTextBox.Dispose()
    End Sub

    Public Overrides Property FontBackColor() As System.Drawing.Color
        Get
            Return Me.ControlloRichTextBox.BackColor()
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.ControlloRichTextBox.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the RTF markup, not the plain text, so callers get the formatting too.
    ''' </summary>
    Public Overrides Function Testo() As String
        Return Me.ControlloRichTextBox.Rtf()
    End Function

    ''' <summary>
    ''' RichTextBox raises an exception when the string is not valid RTF, so plain strings such as
    ''' the element label are shown as literal text instead.
    ''' </summary>
    Public Overrides Sub ImpostaTestoManuale(ByVal Testo As String)
        Try
            Me.ControlloRichTextBox.Rtf = Testo
        Catch ex As Exception
            Me.ControlloRichTextBox.Text = Testo
        End Try
    End Sub

    Public Sub OLD_AggiornaControlloRTF()
        With Me.ControlloRichTextBox
            .Left = 0
            .Top = 0
            .Width = Me.Width()
            .Height = Me.Height()
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' Automatic values go through the same RTF-or-plain-text path and always report success.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreStringa As String) As Boolean
        ImpostaTestoManuale(ValoreStringa)
        Return True
    End Function

    ''' <summary>
    ''' The covering panel receives the mouse input; passing Me rather than the panel lets the base
    ''' class treat the whole element as the one being dragged or selected.
    ''' </summary>
    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloPanelScudoInvisibile.MouseDown
        AvviaEventoMouseDown(Me, e)
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloPanelScudoInvisibile.MouseUp
        AvviaEventoMouseUp(Me, e)
    End Sub

    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloPanelScudoInvisibile.MouseMove
        AvviaEventoMouseMove(Me, e)
    End Sub

    ''' <summary>
    ''' Keeps the rich-text box filling the whole element at the origin after every resize, so the
    ''' layout matches the element's bounds.
    ''' </summary>
    Private Sub OggettoRichTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With Me.ControlloRichTextBox
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
        End With
    End Sub

    ''' <summary>
    ''' Focus is sent straight back to the covering panel, so the text box never keeps keyboard
    ''' focus and cannot be typed into on the layout.
    ''' </summary>
    Private Sub ControlloRichTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloRichTextBox.GotFocus
        Me.ControlloPanelScudoInvisibile.Focus()
    End Sub

    ''' <summary>
    ''' Changes the page's Graphics transform for its own drawing and resets it at the end, so the
    ''' next element drawn on the same page starts from an untransformed surface.
    ''' </summary>
    Public Overrides Sub StampaOggetto(ByRef e As PrintPageEventArgs)

        Dim Rettangolo As RectangleF
        Dim RettangoloBmp As Rectangle

        Dim PenContorno As Pen
        Dim CorrectSize As SizeF

        Dim FormOggettoRichTextBox As New FormOggettoRichTextBox()
        ' The printed content is the image returned by the form, cloned into the picture box, not
        ' the live rich-text control.
        Me.ControlloPictureBox.Image = CType(FormOggettoRichTextBox.ShowDialogConDati(Me).Clone, System.Drawing.Image)
        CorrectSize = New Size(FunzioniDiStampa.DocumentoCorrenteWidth_global, FunzioniDiStampa.DocumentoCorrenteHeight_global)
        PenContorno = New Pen(Color.Black)

        ' Translate then rotate means points are rotated first and then shifted. For G_90 on a
        ' portrait page of width W, (x,y) becomes (W−y,x), which keeps the rotated content on the
        ' page. Landscape uses the height instead.
        Select Case FunzioniDiStampa.DocumentoCorrenteRotazione_global
            Case GradiDiRotazione.G_0
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)
            Case GradiDiRotazione.G_90
                If FunzioniDiStampa.DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(CorrectSize.Height, 0)
                Else
                    e.Graphics.TranslateTransform(CorrectSize.Width, 0)
                End If
                e.Graphics.RotateTransform(90)
            Case GradiDiRotazione.G_180
                If FunzioniDiStampa.DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(CorrectSize.Height, CorrectSize.Width)
                Else
                    e.Graphics.TranslateTransform(CorrectSize.Width, CorrectSize.Height)
                End If
                e.Graphics.RotateTransform(180)
            Case GradiDiRotazione.G_270
                If FunzioniDiStampa.DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(0, CorrectSize.Width)
                Else
                    e.Graphics.TranslateTransform(0, CorrectSize.Height)
                End If
                e.Graphics.RotateTransform(270)
        End Select

        ' Layout coordinates are scaled to page units. For example, Left 100 with an X coefficient
        ' of 0.5 gives X = 50.
        Rettangolo.X = CSng(Me.Left * FunzioniDiStampa.CoefficienteDisplacement_X_global)
        Rettangolo.Y = CSng(Me.Top * FunzioniDiStampa.CoefficienteDisplacement_Y_global)
        Rettangolo.Width = CSng(Me.Width * FunzioniDiStampa.CoefficienteDisplacement_X_global)
        Rettangolo.Height = CSng(Me.Height * FunzioniDiStampa.CoefficienteDisplacement_Y_global)

        ' The border needs integer coordinates. CInt rounds halves to even, so 2.5 becomes 2 and
        ' the border can sit up to half a unit off the image.
        RettangoloBmp.X = CInt(Rettangolo.X)
        RettangoloBmp.Y = CInt(Rettangolo.Y)
        RettangoloBmp.Width = CInt(Rettangolo.Width)
        RettangoloBmp.Height = CInt(Rettangolo.Height)

        ' An element that was never initialized draws no image, but its border can still be drawn.
        If (SwControlloInizializzato_internal) Then
            Select Case CompatibilitàConModulo()
                Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                    e.Graphics.DrawImage(Me.ControlloPictureBox.Image, Rettangolo)
                ' Any value other than ELEMENTO_COMPATIBILE draws the fixed non-compatible picture
                ' in the same rectangle.
                Case Else 'Caso in cui l'elemento non è compatibile con il tipo di modulo
                    e.Graphics.DrawImage(Me.ControlloPictureBoxNonCompatibile.Image, Rettangolo)
            End Select

        End If

        If Me.SwBorder_internal Then
            e.Graphics.DrawRectangle(PenContorno, RettangoloBmp)
        End If

        e.Graphics.ResetTransform()
        PenContorno.Dispose()

    End Sub


End Class

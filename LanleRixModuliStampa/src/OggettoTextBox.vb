' Implements a text-box element for a print-form layout, showing its text in the inner label
' LabelText and drawing the same text onto a printed page. InizializzaOggetto runs once and copies
' this element's fixed settings into the inherited fields. The font, colour, alignment and border
' properties all act on LabelText, so the screen view holds the state that printing reads back.
' Text comes either from ImpostaTestoManuale or from a GeneraValoreAutomatico overload, which
' applies the format string when one is enabled. StampaOggetto then rotates the page, scales the
' control's bounds with the global coefficients and draws the background, border and text.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.GestoreParametriComuni
Imports LanleRix.ModuliComuni.GestoreMonitorComuni
Imports LanleRix.StoredProcedures.CartelliniStored
Imports LanleRix.ModuliComuni.FunzioniComuni
Imports LanleRix.StoredProcedures.ElementoModuloStored

Partial Public Class OggettoTextBox
    Inherits OggettoGrafico

    ''' <summary>
    ''' Display name: the prefix and the upper-cased resource text inside brackets, for example
    ''' "[&lt;prefix&gt;: &lt;RESOURCE TEXT&gt;]". InizializzaOggetto copies it into
    ''' NomeElemento_internal and shows it in the label.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_GB & ": " & My.Resources.Casella_di_testo.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.Stringa
    Private CONTROLLO_AUTOMATICO As Boolean = False
    ''' <summary>
    ''' Stays False here and is copied into FontHasFormat_internal. Each GeneraValoreAutomatico
    ''' overload checks that field before it applies FontFormatString.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO
    ''' <summary>
    ''' The defaults and locks below control resizing in the vertical (NS) and horizontal (WE)
    ''' directions. Each default is copied into both the live field and the matching Default field,
    ''' so the element starts in its default state.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
    ''' <summary>
    ''' Set to True by ImpostaTestoManuale. Nothing in this class clears it, so once set it stays
    ''' True for the life of the object.
    ''' </summary>
    Friend SwTestoManualeImpostato As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The guard makes a second call do nothing, so the first call's database version, module
        ' type and format string stay in place.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ' CompatibilitàConModulo always returns ELEMENTO_COMPATIBILE here, so the label shows
            ' the plain name with no warning tag.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            ' The control takes the label's size. Because the label sits at 0,0, the Resize
            ' handler then stretches it to exactly the same bounds.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' The element is compatible with every module type, which matches
    ''' ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End Get
    End Property

    ''' <summary>
    ''' Puts a bracketed, upper-cased warning from the resources in front of the text for every
    ''' compatibility level except fully compatible. For example, ELEMENTO_COMPATIBILE_MA_DEPRECATO
    ''' gives "[&lt;DEPRECATED TEXT&gt;] " followed by the name. A value that matches no case
    ''' returns an empty string.
    ''' </summary>
    Friend Function ValorizzaTextbox(ByVal StringaTesto As String, ByVal TipoCompatibilitàCorrente As TipoCompatibilitàElementoConModuloDiStampa) As String
        Dim StringaTestoCorrente = ""
        Select Case TipoCompatibilitàCorrente
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                StringaTestoCorrente = StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_DEPRECATO
                StringaTestoCorrente = "[" & My.Resources.Deprecato.ToUpper & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                StringaTestoCorrente = "[" & My.Resources.Non_supportato.ToUpper & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
                StringaTestoCorrente = "[" & My.Resources.Non_compatibile.ToUpper & "] " & StringaTesto
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_RICONOSCIUTO
                StringaTestoCorrente = "[" & My.Resources.Non_riconosciuto.ToUpper & "] " & StringaTesto
        End Select
        Return StringaTestoCorrente
    End Function

    ''' <summary>
    ''' Draws the element onto the print page. It maps the two alignment settings onto StringFormat,
    ''' rotates the Graphics for the page rotation, scales the control's screen bounds into page
    ''' units, then fills, outlines and writes the text. Finally it resets the transform and
    ''' disposes the GDI objects it created.
    ''' </summary>
    Public Overrides Sub StampaOggetto(ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        Dim RectF As RectangleF
        Dim Rect As Rectangle
        Dim fPenCorrente As Pen
        Dim fBrushBack As SolidBrush
        Dim fBrushFore As SolidBrush
        Dim sf As New StringFormat()
        ' If the text overflows the rectangle, it is cut at a word boundary instead of in the
        ' middle of a word.
        sf.Trimming = StringTrimming.Word
        ' SINISTRA/CENTRO/DESTRA map to Near/Center/Far for Alignment, and ALTO/MEDIO/BASSO map to
        ' the same three values for LineAlignment. Any value not listed leaves the StringFormat
        ' defaults (Near, Near).
        Select Case SwFontHorizontalAlignment_internal
            Case TipoAllineamentoOrizzontale.SINISTRA
                Select Case SwFontVerticalAlignment_internal
                    Case TipoAllineamentoVerticale.ALTO
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near
                    Case TipoAllineamentoVerticale.MEDIO
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Center
                    Case TipoAllineamentoVerticale.BASSO
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Far
                End Select
            Case TipoAllineamentoOrizzontale.CENTRO
                Select Case SwFontVerticalAlignment_internal
                    Case TipoAllineamentoVerticale.ALTO
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Near
                    Case TipoAllineamentoVerticale.MEDIO
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                    Case TipoAllineamentoVerticale.BASSO
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Far
                End Select
            Case TipoAllineamentoOrizzontale.DESTRA
                Select Case SwFontVerticalAlignment_internal
                    Case TipoAllineamentoVerticale.ALTO
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Near
                    Case TipoAllineamentoVerticale.MEDIO
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Center
                    Case TipoAllineamentoVerticale.BASSO
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Far
                End Select
        End Select

        fPenCorrente = New Pen(Color.Black)
        ' The brushes take the label's colours, so the printout matches what the user sees on
        ' screen.
        fBrushBack = New SolidBrush(LabelText.BackColor)
        fBrushFore = New SolidBrush(LabelText.ForeColor)
        ' The integer page size is turned into a SizeF, so the translations below use the global
        ' width and height as floats.
        Dim DimensioneCarta As SizeF = New Size(DocumentoCorrenteWidth_global, DocumentoCorrenteHeight_global)

        'Rotazione della carta
        Select Case DocumentoCorrenteRotazione_global
            Case GradiDiRotazione.G_0
                'Nessuna Rotazione
                e.Graphics.TranslateTransform(0, 0)
                e.Graphics.RotateTransform(0)
            ' The translate is applied after the rotation. A point (x, y) first becomes (-y, x)
            ' and is then shifted to (W - y, x), which keeps the rotated content on the page. In
            ' landscape the shift uses the Height instead, because the sides are swapped.
            Case GradiDiRotazione.G_90
                If DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(DimensioneCarta.Height, 0)
                Else
                    e.Graphics.TranslateTransform(DimensioneCarta.Width, 0)
                End If
                e.Graphics.RotateTransform(90)
            ' A 180° rotation sends (x, y) to (-x, -y), so moving by both page sides brings it
            ' back to (W - x, H - y). In landscape the width and height swap places.
            Case GradiDiRotazione.G_180
                If DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(DimensioneCarta.Height, DimensioneCarta.Width)
                Else
                    e.Graphics.TranslateTransform(DimensioneCarta.Width, DimensioneCarta.Height)
                End If
                e.Graphics.RotateTransform(180)
            ' A 270° rotation sends (x, y) to (y, -x), so only a vertical shift is needed, giving
            ' (y, H - x). In landscape the shift is the Width.
            Case GradiDiRotazione.G_270
                If DocumentoCorrenteLandscape_global Then
                    e.Graphics.TranslateTransform(0, DimensioneCarta.Width)
                Else
                    e.Graphics.TranslateTransform(0, DimensioneCarta.Height)
                End If
                e.Graphics.RotateTransform(270)
        End Select

        ' Screen coordinates are scaled separately on each axis. For example, Left = 100 with an X
        ' coefficient of 0.5 puts the rectangle at X = 50 on the page.
        RectF.X = CSng(Me.Left * CoefficienteDisplacement_X_global)
        RectF.Y = CSng(Me.Top * CoefficienteDisplacement_Y_global)
        RectF.Width = CSng(Me.Width * CoefficienteDisplacement_X_global)
        RectF.Height = CSng(Me.Height * CoefficienteDisplacement_Y_global)
        ' The border needs a Rectangle of whole numbers. CInt rounds half to even, so 12.5 becomes
        ' 12 and 13.5 becomes 14. The fill and the text keep the float bounds.
        Rect.X = CInt(RectF.X)
        Rect.Y = CInt(RectF.Y)
        Rect.Width = CInt(RectF.Width)
        Rect.Height = CInt(RectF.Height)

        e.Graphics.FillRectangle(fBrushBack, RectF)
        ' Reads SwBorder_internal, which only the Border setter writes. It is not read back from
        ' the label's BorderStyle.
        If SwBorder_internal Then
            e.Graphics.DrawRectangle(fPenCorrente, Rect)
        End If
        ' The label text goes through FormattaStringaPerStampa before it is drawn. It is laid out
        ' inside RectF with the alignment and trimming set above.
        e.Graphics.DrawString(FormattaStringaPerStampa(LabelText.Text), LabelText.Font, fBrushFore, RectF, sf)

        'Resetta il contesto grafico alle impostazioni iniziali
        e.Graphics.ResetTransform()

        fPenCorrente.Dispose()
        fBrushBack.Dispose()
        fBrushFore.Dispose()
        sf.Dispose()

    End Sub

    ''' <summary>
    ''' Opens the property dialog modally with this object as its data, and disposes the dialog once
    ''' it closes.
    ''' </summary>
    Public Overrides Sub MostraProprietà()
        Dim ProprietàOggetto As New OggettoTextBoxProprietà
        ProprietàOggetto.ShowDialogConDati(Me)
        ProprietàOggetto.Dispose()
    End Sub

    Public Overrides ReadOnly Property FontFont() As Font
        Get
            Return LabelText.Font
        End Get
    End Property

    ''' <summary>
    ''' The setter combines the new horizontal value with the current vertical one into a single
    ''' ContentAlignment for the label. For example, with MEDIO already set, choosing DESTRA gives
    ''' MiddleRight. The value is stored first, so StampaOggetto prints with the same pair.
    ''' </summary>
    Public Overrides Property FontHorizontalAlignment() As TipoAllineamentoOrizzontale
        Get
            Return SwFontHorizontalAlignment_internal
        End Get
        Set
            SwFontHorizontalAlignment_internal = Value
            Select Case SwFontHorizontalAlignment_internal
                Case TipoAllineamentoOrizzontale.SINISTRA
                    Select Case SwFontVerticalAlignment_internal
                        Case TipoAllineamentoVerticale.ALTO
                            LabelText.TextAlign = ContentAlignment.TopLeft
                        Case TipoAllineamentoVerticale.MEDIO
                            LabelText.TextAlign = ContentAlignment.MiddleLeft
                        Case TipoAllineamentoVerticale.BASSO
                            LabelText.TextAlign = ContentAlignment.BottomLeft
                    End Select
                Case TipoAllineamentoOrizzontale.CENTRO
                    Select Case SwFontVerticalAlignment_internal
                        Case TipoAllineamentoVerticale.ALTO
                            LabelText.TextAlign = ContentAlignment.TopCenter
                        Case TipoAllineamentoVerticale.MEDIO
                            LabelText.TextAlign = ContentAlignment.MiddleCenter
                        Case TipoAllineamentoVerticale.BASSO
                            LabelText.TextAlign = ContentAlignment.BottomCenter
                    End Select
                Case TipoAllineamentoOrizzontale.DESTRA
                    Select Case SwFontVerticalAlignment_internal
                        Case TipoAllineamentoVerticale.ALTO
                            LabelText.TextAlign = ContentAlignment.TopRight
                        Case TipoAllineamentoVerticale.MEDIO
                            LabelText.TextAlign = ContentAlignment.MiddleRight
                        Case TipoAllineamentoVerticale.BASSO
                            LabelText.TextAlign = ContentAlignment.BottomRight
                    End Select
            End Select
        End Set
    End Property

    ''' <summary>
    ''' This is the mirror of FontHorizontalAlignment: it pairs the new vertical value with the
    ''' stored horizontal one. Either setter can therefore be called first and the same
    ''' ContentAlignment results.
    ''' </summary>
    Public Overrides Property FontVerticalAlignment() As TipoAllineamentoVerticale
        Get
            Return SwFontVerticalAlignment_internal
        End Get
        Set
            SwFontVerticalAlignment_internal = Value
            Select Case SwFontVerticalAlignment_internal
                Case TipoAllineamentoVerticale.ALTO
                    Select Case SwFontHorizontalAlignment_internal
                        Case TipoAllineamentoOrizzontale.SINISTRA
                            LabelText.TextAlign = ContentAlignment.TopLeft
                        Case TipoAllineamentoOrizzontale.CENTRO
                            LabelText.TextAlign = ContentAlignment.TopCenter
                        Case TipoAllineamentoOrizzontale.DESTRA
                            LabelText.TextAlign = ContentAlignment.TopRight
                    End Select
                Case TipoAllineamentoVerticale.MEDIO
                    Select Case SwFontHorizontalAlignment_internal
                        Case TipoAllineamentoOrizzontale.SINISTRA
                            LabelText.TextAlign = ContentAlignment.MiddleLeft
                        Case TipoAllineamentoOrizzontale.CENTRO
                            LabelText.TextAlign = ContentAlignment.MiddleCenter
                        Case TipoAllineamentoOrizzontale.DESTRA
                            LabelText.TextAlign = ContentAlignment.MiddleRight
                    End Select
                Case TipoAllineamentoVerticale.BASSO
                    Select Case SwFontHorizontalAlignment_internal
                        Case TipoAllineamentoOrizzontale.SINISTRA
                            LabelText.TextAlign = ContentAlignment.BottomLeft
                        Case TipoAllineamentoOrizzontale.CENTRO
                            LabelText.TextAlign = ContentAlignment.BottomCenter
                        Case TipoAllineamentoOrizzontale.DESTRA
                            LabelText.TextAlign = ContentAlignment.BottomRight
                    End Select
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The setter builds a new Font from the given name at the current size, then reapplies the
    ''' bold, italic and underline flags read from the old font. If creating the font throws, the
    ''' label keeps its current font.
    ''' </summary>
    Public Overrides Property FontName() As String
        Get
            Return LabelText.Font.Name
        End Get
        Set(ByVal Value As String)
            ' Nothing converts to FontStyle.Regular (0), so the flags are ORed onto an empty
            ' style.
            Dim StyleTemp As FontStyle = Nothing
            If LabelText.Font.Bold Then
                StyleTemp = StyleTemp Or FontStyle.Bold
            End If
            If LabelText.Font.Italic Then
                StyleTemp = StyleTemp Or FontStyle.Italic
            End If
            If LabelText.Font.Underline Then
                StyleTemp = StyleTemp Or FontStyle.Underline
            End If
            Try
                ' Using disposes only the temporary FontBase. The Font(Font, FontStyle)
                ' constructor creates a separate object, and that object is the one assigned to
                ' the label.
                Using FontBase As New Font(Value, LabelText.Font.Size)
                    LabelText.Font = New Font(FontBase, StyleTemp)
                End Using
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as FontName but changes the size and keeps the family. A size the Font
    ''' constructor rejects, such as zero or a negative value, raises an exception that is caught,
    ''' so the font stays unchanged.
    ''' </summary>
    Public Overrides Property FontSize() As Single
        Get
            Return LabelText.Font.Size
        End Get
        Set(ByVal Value As Single)
            Dim StyleTemp As FontStyle = Nothing
            If LabelText.Font.Bold Then
                StyleTemp = StyleTemp Or FontStyle.Bold
            End If
            If LabelText.Font.Italic Then
                StyleTemp = StyleTemp Or FontStyle.Italic
            End If
            If LabelText.Font.Underline Then
                StyleTemp = StyleTemp Or FontStyle.Underline
            End If
            Try
                Using FontBase As New Font(LabelText.Font.Name, Value)
                    LabelText.Font = New Font(FontBase, StyleTemp)
                End Using
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Overrides Property FontForeColor() As Color
        Get
            Return LabelText.ForeColor
        End Get
        Set(ByVal Value As Color)
            LabelText.ForeColor = Value
        End Set
    End Property

    Public Overrides Property FontBackColor() As Color
        Get
            Return LabelText.BackColor
        End Get
        Set(ByVal Value As Color)
            LabelText.BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds the Bold flag by ORing it into the current style, or removes it by taking the Style of
    ''' the font returned by FontSenzaStyle. TempFont starts as the current font, so if the
    ''' constructor throws, the label is given its existing font again.
    ''' </summary>
    Public Overrides Property FontBold() As Boolean
        Get
            Return LabelText.Font.Bold
        End Get
        Set(ByVal Value As Boolean)
            Dim TempFont As Font = LabelText.Font
            If Value Then
                Try
                    TempFont = New Font(LabelText.Font, LabelText.Font.Style Or FontStyle.Bold)
                Catch ex As Exception
                End Try
            Else
                Try
                    TempFont = New Font(LabelText.Font, FontSenzaStyle(LabelText.Font, FontStyle.Bold).Style)
                Catch ex As Exception
                End Try
            End If
            LabelText.Font = TempFont
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as FontBold, applied to the Italic flag.
    ''' </summary>
    Public Overrides Property FontItalic() As Boolean
        Get
            Return LabelText.Font.Italic
        End Get
        Set(ByVal Value As Boolean)
            Dim TempFont As Font = LabelText.Font
            If Value Then
                Try
                    TempFont = New Font(LabelText.Font, LabelText.Font.Style Or FontStyle.Italic)
                Catch ex As Exception
                End Try
            Else
                Try
                    TempFont = New Font(LabelText.Font, FontSenzaStyle(LabelText.Font, FontStyle.Italic).Style)
                Catch ex As Exception
                End Try
            End If
            LabelText.Font = TempFont
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as FontBold, applied to the Underline flag.
    ''' </summary>
    Public Overrides Property FontUnderline() As Boolean
        Get
            Return LabelText.Font.Underline
        End Get
        Set(ByVal Value As Boolean)
            Dim TempFont As Font = LabelText.Font
            If Value Then
                Try
                    TempFont = New Font(LabelText.Font, LabelText.Font.Style Or FontStyle.Underline)
                Catch ex As Exception
                End Try
            Else
                Try
                    TempFont = New Font(LabelText.Font, FontSenzaStyle(LabelText.Font, FontStyle.Underline).Style)
                Catch ex As Exception
                End Try
            End If
            LabelText.Font = TempFont
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the label's BorderStyle, while the setter also stores SwBorder_internal for
    ''' printing. Setting the property keeps the screen border and the printed border in step.
    ''' </summary>
    Public Overrides Property Border() As Boolean
        Get
            If LabelText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            SwBorder_internal = Value
            If SwBorder_internal Then
                LabelText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Else
                LabelText.BorderStyle = System.Windows.Forms.BorderStyle.None
            End If
        End Set
    End Property

    Public Overrides Function Testo() As String
        Return LabelText.Text
    End Function

    ''' <summary>
    ''' Replaces the label text directly, with no formatting, and marks the text as set by hand.
    ''' </summary>
    Public Overrides Sub ImpostaTestoManuale(ByVal Testo As String)
        LabelText.Text = Testo
        SwTestoManualeImpostato = True
    End Sub

    ''' <summary>
    ''' Formatting happens only when FontHasFormat_internal is True and the format string is not
    ''' blank. And evaluates both operands, so Trim is always called. Returns True when the text was
    ''' formatted or when no format applied. Returns False when Format threw and the raw value was
    ''' shown instead.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreStringa As String) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreStringa, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreStringa
            End Try
        Else
            LabelText.Text = ValoreStringa
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    ''' <summary>
    ''' The sentinel date literal means "no date": the label is emptied and the function returns
    ''' False, the Boolean default, because SwValoreCorretto is never set on that path. Any other
    ''' date follows the same format-or-ToString rule as the other overloads.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreData As Date) As Boolean
        Dim SwValoreCorretto As Boolean
        If ValoreData = #1/1/1800# Then
            LabelText.Text = ""
        Else
            If FontHasFormat_internal And FontFormatString.Trim <> "" Then
                Try
                    LabelText.Text = Format(ValoreData, FontFormatString)
                    SwValoreCorretto = True
                Catch ex As Exception
                    LabelText.Text = ValoreData.ToString
                End Try
            Else
                LabelText.Text = ValoreData.ToString
                SwValoreCorretto = True
            End If
        End If
        Return SwValoreCorretto
    End Function

    ''' <summary>
    ''' Byte overload of the same rule: apply the format string when enabled, and on failure fall
    ''' back to ToString and return False.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreByte As Byte) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreByte, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreByte.ToString
            End Try
        Else
            LabelText.Text = ValoreByte.ToString
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreInt16 As Int16) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreInt16, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreInt16.ToString
            End Try
        Else
            LabelText.Text = ValoreInt16.ToString
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    ''' <summary>
    ''' With a style such as "#,##0", Format turns 1234 into "1,234" in a culture that groups digits
    ''' with a comma. If Format throws, the label gets "1234" and the function returns False.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreInt32 As Int32) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreInt32, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreInt32.ToString
            End Try
        Else
            LabelText.Text = ValoreInt32.ToString
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreInt64 As Int64) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreInt64, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreInt64.ToString
            End Try
        Else
            LabelText.Text = ValoreInt64.ToString
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreSingle As Single) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreSingle, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreSingle.ToString
            End Try
        Else
            LabelText.Text = ValoreSingle.ToString
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    ''' <summary>
    ''' With the style "0.00", 3.5 prints as "3.50" in a culture whose decimal separator is a
    ''' period. Without a format, ToString uses the current culture.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreDouble As Double) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreDouble, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreDouble.ToString
            End Try
        Else
            LabelText.Text = ValoreDouble.ToString
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreDecimal As Decimal) As Boolean
        Dim SwValoreCorretto = False
        If FontHasFormat_internal And FontFormatString.Trim <> "" Then
            Try
                LabelText.Text = Format(ValoreDecimal, FontFormatString)
                SwValoreCorretto = True
            Catch ex As Exception
                LabelText.Text = ValoreDecimal.ToString
            End Try
        Else
            LabelText.Text = ValoreDecimal.ToString
            SwValoreCorretto = True
        End If
        Return SwValoreCorretto
    End Function

    ''' <summary>
    ''' A GUID ignores the format settings. It is always written with ToString, and the function
    ''' always returns True.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByVal ValoreGUID As System.Guid) As Boolean
        LabelText.Text = ValoreGUID.ToString
        Return True
    End Function

#Region "Image Event"

    ''' <summary>
    ''' Keeps the label filling the whole control. This way every part of the element shows the
    ''' label's colours and border, and receives its mouse events.
    ''' </summary>
    Private Sub OggettoTextBox_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        LabelText.Left = 0
        LabelText.Top = 0
        LabelText.Width = Me.Width
        LabelText.Height = Me.Height
    End Sub


    ''' <summary>
    ''' Forwards the event with Me as the source instead of the label, so the shared handlers work
    ''' with the graphic object itself.
    ''' </summary>
    Private Sub LabelText_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LabelText.MouseDown
        AvviaEventoMouseDown(Me, e)
    End Sub

    ''' <summary>
    ''' Same forwarding as MouseDown, for the mouse-up that follows a press on the label.
    ''' </summary>
    Private Sub LabelText_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LabelText.MouseUp
        AvviaEventoMouseUp(Me, e)
    End Sub

    ''' <summary>
    ''' Forwards every mouse move over the label, again with Me as the source.
    ''' </summary>
    Private Sub LabelText_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LabelText.MouseMove
        AvviaEventoMouseMove(Me, e)
    End Sub

#End Region

End Class

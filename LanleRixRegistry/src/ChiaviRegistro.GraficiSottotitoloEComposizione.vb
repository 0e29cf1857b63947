' Presents the user's chart settings for the subtitle, the composition of series and the legend as
' typed properties, each kept as a named value under a subkey of REGISTRY_KEY_CU_GRAFICI. Getters
' call a ModuloChiaviRegistro read helper with the key path, the value name and a default. They
' then turn the text into a Color through ColoreDaNome, or into an enum member through Enum.Parse,
' and fall back to the matching _DEFAULT constant when that conversion throws. Setters write the
' reverse form: Color.Name, the enum's ToString, a bounded DWORD or a Boolean. These properties
' declare no fields and read no other property, so they can be called in any order.
Partial Public Class ChiaviRegistro

    'GRAFICI
    '-----------------------------------------------------------------------------------------------

    'SOTTOTITOLO
    '------------------------------------------------------------------------------------------

    Public Property GraficiSottotitoloBackColor() As Drawing.Color
        Get
            Dim strValore As String = ""
            Dim prgValore As Drawing.Color
            ' The default is passed as its Name, the same text form the setter writes, so the
            ' stored value and the fallback share one format for ColoreDaNome.
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackColor, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackColor_DEFAULT.Name)
            Try
                ' Only the conversion sits inside Try; an exception from the read helper above is
                ' not caught here and reaches the caller.
                prgValore = ColoreDaNome(strValore)
            Catch ex As Exception
                ' Any exception from ColoreDaNome, for example on empty or hand-edited text,
                ' yields the default colour instead of an error, and the unreadable text stays
                ' stored until the setter overwrites it.
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackColor_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As Drawing.Color)
            ' Color.Name gives the known name for a named colour, e.g. Color.Red stores "Red", but
            ' an eight-digit hex ARGB string for others, e.g. Color.FromArgb(255, 10, 20, 30)
            ' stores "ff0a141e"; for the getter to return the same colour, ColoreDaNome has to
            ' understand both forms.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackColor, value.Name)
        End Set
    End Property

    ''' <summary>
    ''' Same read, convert and fallback sequence as GraficiSottotitoloBackColor, stored under its
    ''' own value name in the subtitle subkey.
    ''' </summary>
    Public Property GraficiSottotitoloBackSecondaryColor() As Drawing.Color
        Get
            Dim strValore As String = ""
            Dim prgValore As Drawing.Color
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackSecondaryColor, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackSecondaryColor_DEFAULT.Name)
            Try
                prgValore = ColoreDaNome(strValore)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackSecondaryColor_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackSecondaryColor, value.Name)
        End Set
    End Property

    Public Property GraficiSottotitoloBorderColor() As Drawing.Color
        Get
            Dim strValore As String = ""
            Dim prgValore As Drawing.Color
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderColor, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderColor_DEFAULT.Name)
            Try
                prgValore = ColoreDaNome(strValore)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderColor_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderColor, value.Name)
        End Set
    End Property

    Public Property GraficiSottotitoloShadowColor() As Drawing.Color
        Get
            Dim strValore As String = ""
            Dim prgValore As Drawing.Color
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowColor, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowColor_DEFAULT.Name)
            Try
                prgValore = ColoreDaNome(strValore)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowColor_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowColor, value.Name)
        End Set
    End Property

    Public Property GraficiSottotitoloAlignment() As Drawing.ContentAlignment
        Get
            Dim strValore As String = ""
            Dim prgValore As Drawing.ContentAlignment
            ' Enum defaults are passed through ToString, which for a defined member is its name,
            ' e.g. MiddleCenter, the same text the setter writes.
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Alignment, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Alignment_DEFAULT.ToString)
            Try
                ' The two-argument Enum.Parse is case-sensitive, so "middlecenter" throws and the
                ' default is returned; it also accepts a numeric string, so "3" parses to the
                ' value 3 without error even though no ContentAlignment member has that value, and
                ' in that case the default is not used.
                prgValore = DirectCast([Enum].Parse(GetType(Drawing.ContentAlignment), strValore), Drawing.ContentAlignment)
            Catch ex As Exception
                ' Empty text also lands here, since Enum.Parse throws ArgumentException on an
                ' empty or whitespace-only string.
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Alignment_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As Drawing.ContentAlignment)
            ' A value with no defined member is written by ToString as digits, e.g. "3", which the
            ' getter parses back to the same value.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Alignment, value.ToString)
        End Set
    End Property

    Public Property GraficiSottotitoloBorderDashStyle() As DataVisualization.Charting.ChartDashStyle
        Get
            Dim strValore As String = ""
            Dim prgValore As DataVisualization.Charting.ChartDashStyle
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderDashStyle, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderDashStyle_DEFAULT.ToString)
            Try
                ' Same parse and fallback rules as the alignment getter, applied to
                ' ChartDashStyle; the stored text must match a member name exactly, including
                ' case.
                prgValore = DirectCast([Enum].Parse(GetType(DataVisualization.Charting.ChartDashStyle), strValore), DataVisualization.Charting.ChartDashStyle)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderDashStyle_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As DataVisualization.Charting.ChartDashStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderDashStyle, value.ToString)
        End Set
    End Property

    Public Property GraficiSottotitoloBackHatchStyle() As DataVisualization.Charting.ChartHatchStyle
        Get
            Dim strValore As String = ""
            Dim prgValore As DataVisualization.Charting.ChartHatchStyle
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackHatchStyle, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackHatchStyle_DEFAULT.ToString)
            Try
                ' Hatch style follows the same pattern, so a name from any other enum, or a
                ' misspelt one, returns the hatch default.
                prgValore = DirectCast([Enum].Parse(GetType(DataVisualization.Charting.ChartHatchStyle), strValore), DataVisualization.Charting.ChartHatchStyle)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackHatchStyle_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As DataVisualization.Charting.ChartHatchStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackHatchStyle, value.ToString)
        End Set
    End Property

    Public Property GraficiSottotitoloDocking() As DataVisualization.Charting.Docking
        Get
            Dim strValore As String = ""
            Dim prgValore As DataVisualization.Charting.Docking
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Docking, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Docking_DEFAULT.ToString)
            Try
                ' Docking members are parsed by name; a name that belongs to a different enum,
                ' such as the alignment name MiddleCenter, throws here and yields the Docking
                ' default.
                prgValore = DirectCast([Enum].Parse(GetType(DataVisualization.Charting.Docking), strValore), DataVisualization.Charting.Docking)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Docking_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As DataVisualization.Charting.Docking)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Docking, value.ToString)
        End Set
    End Property

    Public Property GraficiSottotitoloGradientStyle() As DataVisualization.Charting.GradientStyle
        Get
            Dim strValore As String = ""
            Dim prgValore As DataVisualization.Charting.GradientStyle
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_GradientStyle, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_GradientStyle_DEFAULT.ToString)
            Try
                ' Gradient style uses the same enum read; the catch covers only the parse, so its
                ' default is returned whenever the text is neither a member name nor a number.
                prgValore = DirectCast([Enum].Parse(GetType(DataVisualization.Charting.GradientStyle), strValore), DataVisualization.Charting.GradientStyle)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_GradientStyle_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As DataVisualization.Charting.GradientStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_GradientStyle, value.ToString)
        End Set
    End Property

    Public Property GraficiSottotitoloTextOrientation() As DataVisualization.Charting.TextOrientation
        Get
            Dim strValore As String = ""
            Dim prgValore As DataVisualization.Charting.TextOrientation
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextOrientation, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextOrientation_DEFAULT.ToString)
            Try
                prgValore = DirectCast([Enum].Parse(GetType(DataVisualization.Charting.TextOrientation), strValore), DataVisualization.Charting.TextOrientation)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextOrientation_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As DataVisualization.Charting.TextOrientation)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextOrientation, value.ToString)
        End Set
    End Property

    Public Property GraficiSottotitoloTextStyle() As DataVisualization.Charting.TextStyle
        Get
            Dim strValore As String = ""
            Dim prgValore As DataVisualization.Charting.TextStyle
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextStyle, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextStyle_DEFAULT.ToString)
            Try
                ' Text style closes the subtitle enums; as with each of them, setter and getter
                ' round-trip through the member name that ToString produces.
                prgValore = DirectCast([Enum].Parse(GetType(DataVisualization.Charting.TextStyle), strValore), DataVisualization.Charting.TextStyle)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextStyle_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As DataVisualization.Charting.TextStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextStyle, value.ToString)
        End Set
    End Property

    Public Property GraficiSottotitoloFontName() As String
        Get
            ' The font name is returned as the helper gives it, with no check that such a font
            ' exists; assigning to the property name is what the Get returns.
            GraficiSottotitoloFontName = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontName, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontName_DEFAULT)
        End Get
        Set(ByVal value As String)
            ' Any string, an empty one included, is written unchanged.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontName, value)
        End Set
    End Property

    ''' <summary>
    ''' Declared without an As clause, so the property is typed Object: the getter hands back a
    ''' boxed Byte and the setter accepts any value CInt can convert.
    ''' </summary>
    Public Property GraficiSottotitoloFontSize()
        Get
            ' The read helper receives the default together with the min and max bounds; CByte
            ' then narrows its result and raises OverflowException for a number below 0 or above
            ' 255, which nothing here catches.
            GraficiSottotitoloFontSize = CByte(ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_DEFAULT, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MINVALUE, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MAXVALUE))
        End Get
        Set(ByVal value)
            ' CInt rounds a fractional value half to even, so 9.5 is stored as 10 and 10.5 also as
            ' 10; a numeric string such as "12" converts too, while non-numeric text throws
            ' InvalidCastException before anything is written.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MINVALUE, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MAXVALUE, CInt(value))
        End Set
    End Property

    ''' <summary>
    ''' Exposes the lower bound that both the read and the write helpers receive, so callers can
    ''' limit input to the same range; the constant is returned as Byte.
    ''' </summary>
    Public ReadOnly Property GraficiSottotitoloFontSize_MinValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MINVALUE
        End Get
    End Property


    ''' <summary>
    ''' Upper counterpart of the minimum, likewise returned as Byte and passed to both helpers.
    ''' </summary>
    Public ReadOnly Property GraficiSottotitoloFontSize_MaxValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MAXVALUE
        End Get
    End Property

    'COMPOSIZIONE
    '------------------------------------------------------------------------------------------

    Public Property GraficiComposizioneSeriesAllowOutsidePlotArea() As Boolean
        Get
            ' Unlike the write below, the read call is given no TipoChiave argument, so the hive
            ' it reads is decided inside LeggiValoreBoolean rather than here.
            Return (ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesAllowOutsidePlotArea, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesAllowOutsidePlotArea_DEFAULT))
        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesAllowOutsidePlotArea, value)
        End Set
    End Property

    Public Property GraficiComposizioneSeriesMostraEtichette() As Boolean
        Get
            Return (ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraEtichette, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraEtichette_DEFAULT))
        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraEtichette, value)
        End Set
    End Property

    Public Property GraficiComposizioneSeriesMostraValori() As Boolean
        Get
            Return (ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValori, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValori_DEFAULT))
        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValori, value)
        End Set
    End Property

    Public Property GraficiComposizioneSeriesMostraValoriPercentuali() As Boolean
        Get
            ' Same Boolean read as SeriesAllowOutsidePlotArea, under its own value name in the
            ' composition subkey.
            Return (ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValoriPercentuali, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValoriPercentuali_DEFAULT))
        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValoriPercentuali, value)
        End Set
    End Property

    Public Property GraficiComposizioneSeriesFormatoValorePercentuale() As String
        Get
            ' The percentage format is kept as free text and is not checked here, so a malformed
            ' pattern passes through this getter unchanged.
            Return (ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesFormatoValorePercentuale, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesFormatoValorePercentuale_DEFAULT))
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesFormatoValorePercentuale, value)
        End Set
    End Property

    Public Property GraficiComposizioneSeriesColorPalette() As DataVisualization.Charting.ChartColorPalette
        Get
            Dim strValore As String = ""
            Dim prgValore As DataVisualization.Charting.ChartColorPalette
            ' The palette is stored under the value name
            ' REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_ColorPalette, without the Series prefix the
            ' property carries, so a search for the stored setting has to use that name.
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_ColorPalette, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_ColorPalette_DEFAULT.ToString)
            Try
                ' Parsing follows the same case-sensitive Enum.Parse rule as the subtitle enums,
                ' with a ChartColorPalette member name as the expected text.
                prgValore = DirectCast([Enum].Parse(GetType(DataVisualization.Charting.ChartColorPalette), strValore), DataVisualization.Charting.ChartColorPalette)
            Catch ex As Exception
                prgValore = REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_ColorPalette_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As DataVisualization.Charting.ChartColorPalette)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE, REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_ColorPalette, value.ToString)
        End Set
    End Property

    'LEGENDA
    '------------------------------------------------------------------------------------------

    Public Property GraficiLegendaBorderWidth() As Short
        Get
            ' Legend border width is a bounded DWORD narrowed with CShort, which throws
            ' OverflowException outside -32768 to 32767; the min and max constants go to the read
            ' helper along with the default.
            Return (CShort(ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_DEFAULT, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MAXVALUE)))
        End Get
        Set(ByVal value As Short)
            ' The Short value is passed with the same min and max pair the getter uses, so reads
            ' and writes share one range.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Returned as Short to match the property's type, so callers can bound input with the same
    ''' range the helpers apply.
    ''' </summary>
    Public ReadOnly Property GraficiLegendaBorderWidth_MinValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MINVALUE
        End Get
    End Property

    Public ReadOnly Property GraficiLegendaBorderWidth_MaxValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MAXVALUE
        End Get
    End Property

    Public Property GraficiLegendaShadowOffset() As Short
        Get
            ' Shadow offset uses the same bounded DWORD read and CShort narrowing as the border
            ' width, with its own default and range.
            Return (CShort(ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_DEFAULT, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MAXVALUE)))
        End Get
        Set(ByVal value As Short)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MAXVALUE, value)
        End Set
    End Property

    Public ReadOnly Property GraficiLegendaShadowOffset_MinValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MINVALUE
        End Get
    End Property

    Public ReadOnly Property GraficiLegendaShadowOffset_MaxValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MAXVALUE
        End Get
    End Property

    Public Property GraficiLegendaShadowColor() As Drawing.Color
        Get
            Dim strValore As String = ""
            Dim prgValore As Drawing.Color
            ' Legend shadow colour follows the subtitle colour pattern but reads from the legend
            ' subkey, with its own default passed as Name.
            strValore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowColor, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowColor_DEFAULT.Name)
            Try
                prgValore = ColoreDaNome(strValore)
            Catch ex As Exception
                ' A conversion failure returns the legend's own default, not the subtitle
                ' ShadowColor default, even though both are shadow colours.
                prgValore = REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowColor_DEFAULT
            End Try
            Return (prgValore)
        End Get
        Set(ByVal value As Drawing.Color)
            ' Stored as Color.Name, so the same named-or-hex text rules as the subtitle colours
            ' apply when the value is read back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowColor, value.Name)
        End Set
    End Property

End Class

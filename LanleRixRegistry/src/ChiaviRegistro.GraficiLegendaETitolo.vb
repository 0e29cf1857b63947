Imports System.Data.OleDb
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Color
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math
Imports System.Windows.Forms

Partial Public Class ChiaviRegistro

    ' Turns a stored colour name back into a Color: a predefined name gives its colour,
    ' any other text is read as the hexadecimal ARGB digits that Name holds for a custom one.
    Private Shared Function ColoreDaNome(ByVal nome As String) As Color
        Dim c As Color = Color.FromName(nome)
        If c.IsKnownColor Then Return c
        Return Color.FromArgb(Integer.Parse(nome, System.Globalization.NumberStyles.HexNumber))
    End Function

#Region " Grafici - Legenda "
    ''' <summary>
    ''' Restituisce o imposta la proprietà BackColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaBackColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BackColor, REGISTRY_VALUE_GRAFICI_LEGENDA_BackColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' A predefined name gives its colour. Any other text is read as hexadecimal
                ' ARGB digits; text that is neither throws and yields the default below. Only
                ' the name goes through the registry.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                ' This is the same default whose Name was handed to the reader as fallback
                ' text, so a missing value and a failed conversion both end at this colour.
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_BackColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores value.Name, the text the getter passes back to FromName. A colour with no
            ' predefined name has a Name made of its hexadecimal ARGB digits.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA,
                                      REGISTRY_VALUE_GRAFICI_LEGENDA_BackColor, value.Name)
        End Set
    End Property ' GraficiLegendaBackColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà BackSecondaryColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaBackSecondaryColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BackSecondaryColor, REGISTRY_VALUE_GRAFICI_LEGENDA_BackSecondaryColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' As with BackColor, a predefined name or hexadecimal ARGB digits give the
                ' colour, and other text yields the default.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_BackSecondaryColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA,
                                     REGISTRY_VALUE_GRAFICI_LEGENDA_BackSecondaryColor, value.Name)
        End Set
    End Property ' GraficiLegendaBackSecondaryColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà BorderColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaBorderColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderColor, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' The name is converted the same as for BackColor.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_BorderColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA,
                                     REGISTRY_VALUE_GRAFICI_LEGENDA_BorderColor, value.Name)
        End Set
    End Property ' GraficiLegendaBorderColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà ForeColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaForeColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_ForeColor, REGISTRY_VALUE_GRAFICI_LEGENDA_ForeColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' The name is converted the same as for BackColor.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_ForeColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA,
                                     REGISTRY_VALUE_GRAFICI_LEGENDA_ForeColor, value.Name)
        End Set
    End Property ' GraficiLegendaForeColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà StringAlignment
    ''' </summary>
    ''' <value>Oggetto <strong>StringAlignment</strong>.</value>
    ''' <returns>Il tipo di allineamento della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaAlignment() As System.Drawing.StringAlignment
        Get
            ' The fallback given to the reader is the default's member name, so a missing
            ' value goes through the same Enum.Parse as a stored one.
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_Alignment, REGISTRY_VALUE_GRAFICI_LEGENDA_Alignment_DEFAULT.ToString)
            ' Tenta la conversione della stringa letta in StringAlignement.
            Try
                ' Enum.Parse is case-sensitive here and throws ArgumentException for empty,
                ' blank or unknown text, which returns the default below. A numeric string
                ' also parses, even one that matches no named member. Enum.Parse returns
                ' Object, so this return relies on implicit conversion to StringAlignment.
                Return [Enum].Parse(GetType(StringAlignment), ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_Alignment_DEFAULT
            End Try
        End Get
        Set(ByVal value As StringAlignment)
            ' ToString writes the member name, the form Enum.Parse reads back. A value with no
            ' named member is written as its number, which Enum.Parse also accepts.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_Alignment, value.ToString)
        End Set
    End Property ' GraficiLegendaAlignment

    ''' <summary>
    ''' Restituisce o imposta la proprietà BorderDashStyle
    ''' </summary>
    ''' <value>Oggetto <strong>ChartDashStyle</strong>.</value>
    ''' <returns>Lo stile della linea di bordo della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaBorderDashStyle() As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle
        Get
            ' The default's member name is the fallback text, so an absent value is parsed
            ' like a stored one.
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderDashStyle, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderDashStyle_DEFAULT.ToString)
            ' Tenta la conversione della stringa letta in ChartDashStyle.
            Try
                ' This follows the same Enum.Parse rules as the legend alignment: it is
                ' case-sensitive, accepts numeric strings, and any exception yields the
                ' default.
                Return [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_BorderDashStyle_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle)
            ' Writes the ChartDashStyle member name that the getter parses.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BorderDashStyle, value.ToString)
        End Set
    End Property ' GraficiLegendaBorderDashStyle

    ''' <summary>
    ''' Restituisce o imposta la proprietà BackHatchStyle
    ''' </summary>
    ''' <value>Oggetto <strong>ChartHatchStyle</strong>.</value>
    ''' <returns>Lo stile dello sfondo della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaBackHatchStyle() As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BackHatchStyle, REGISTRY_VALUE_GRAFICI_LEGENDA_BackHatchStyle_DEFAULT.ToString)
            ' Tenta la conversione della stringa letta in ChartHatchStyle.
            Try
                ' This follows the same Enum.Parse rules as above, applied to ChartHatchStyle.
                Return [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle), ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_BackHatchStyle_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle)
            ' Writes the ChartHatchStyle member name that the getter parses.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BackHatchStyle, value.ToString)
        End Set
    End Property ' GraficiLegendaBackHatchStyle

    ''' <summary>
    ''' Restituisce o imposta la proprietà Docking
    ''' </summary>
    ''' <value>Oggetto <strong>Docking</strong>.</value>
    ''' <returns>La posizione memorizzata nella chiave di registro.</returns>
    Public Property GraficiLegendaDocking() As System.Windows.Forms.DataVisualization.Charting.Docking
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_Docking, REGISTRY_VALUE_GRAFICI_LEGENDA_Docking_DEFAULT.ToString)
            ' Tenta la conversione della stringa letta in Docking.
            Try
                ' This follows the same Enum.Parse rules as above, applied to Docking.
                Return [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.Docking), ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_Docking_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Windows.Forms.DataVisualization.Charting.Docking)
            ' Writes the Docking member name that the getter parses.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_Docking, value.ToString)
        End Set
    End Property ' GraficiLegendaDocking

    ''' <summary>
    ''' Restituisce o imposta la proprietà BackGradientStyle
    ''' </summary>
    ''' <value>Oggetto <strong>GradientStyle</strong>.</value>
    ''' <returns>Lo stile dello sfondo gradiente della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaBackGradientStyle() As System.Windows.Forms.DataVisualization.Charting.GradientStyle
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_BackGradientStyle, REGISTRY_VALUE_GRAFICI_LEGENDA_BackGradientStyle_DEFAULT.ToString)
            ' Tenta la conversione della stringa letta a GradientStyle.
            Try
                ' This follows the same Enum.Parse rules as above, applied to GradientStyle.
                Return [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle), ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_LEGENDA_BackGradientStyle_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Windows.Forms.DataVisualization.Charting.GradientStyle)
            ' Writes the GradientStyle member name that the getter parses.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA,
                                     REGISTRY_VALUE_GRAFICI_LEGENDA_BackGradientStyle, value.ToString)
        End Set
    End Property ' GraficiLegendaBackGradientStyle

    ''' <summary>
    ''' Restituisce o imposta la proprietà FontName
    ''' </summary>
    ''' <value>Oggetto <strong>String</strong>.</value>
    ''' <returns>Il nome del font della legenda memorizzato nella chiave di registro.</returns>
    Public Property GraficiLegendaFontName() As String
        Get
            ' There is no conversion here. The stored text is returned as read, or the default
            ' when the reader falls back, with no check that a font of that name exists.
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_FontName, REGISTRY_VALUE_GRAFICI_LEGENDA_FontName_DEFAULT)
        End Get
        Set(ByVal value As String)
            ' The name is written exactly as given.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_FontName, value)
        End Set
    End Property ' GraficiLegendaFontName

    ''' <summary>
    ''' Restituisce o imposta la proprietà FontSize
    ''' </summary>
    ''' <value>Oggetto <strong>Byte</strong>, compreso tra gli estremi.</value>
    ''' <returns>La dimensione del font della legenda memorizzata nella chiave di registro.</returns>
    Public Property GraficiLegendaFontSize() As Object
        Get
            ' CByte rounds a fractional result to the nearest whole number, with halves going
            ' to the even one, and throws OverflowException for anything outside 0 to 255. The
            ' default, minimum and maximum constants passed here all need to lie in that range
            ' for this getter to return.
            Return CByte(ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize, REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_DEFAULT, REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MINVALUE, REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MAXVALUE))
        End Get
        Set(ByVal value As Object)
            ' The value is passed on as Object, unconverted, with the same minimum and maximum
            ' constants the getter uses, so reading and writing share one range.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_LEGENDA, REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize, REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MINVALUE, REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MAXVALUE, value)
        End Set
    End Property ' GraficiLegendaFontSize

    ''' <summary>
    ''' Il valore minimo della proprietà FontSize
    ''' </summary>
    Public ReadOnly Property GraficiLegendaFontSize_MinValue() As Byte
        Get
            ' This is the constant passed as the lower limit to both the read and the write of
            ' the legend FontSize.
            Return REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MINVALUE
        End Get
    End Property ' GraficiLegendaFontSize_MinValue

    ''' <summary>
    ''' Il valore massimo della proprietà FontSize
    ''' </summary>
    Public ReadOnly Property GraficiLegendaFontSize_MaxValue() As Byte
        Get
            ' This is the constant passed as the upper limit to both the read and the write of
            ' the legend FontSize.
            Return REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MAXVALUE
        End Get
    End Property ' GraficiLegendaFontSize_MaxValue

#End Region

#Region " Grafici - Titolo - Region "
    ''' <summary>
    ''' Restituisce o imposta la proprietà Mostra o nasconde il titolo del grafico.
    ''' </summary>
    ''' <value>Oggetto <strong>Boolean</strong>.</value>
    ''' <returns>La scelta memorizzata nella chiave di registro.</returns>
    Public Property GraficiTitoloMostraTitolo() As Boolean
        Get
            ' This read passes no TipoChiave, unlike ScriviValoreBoolean in the setter. Both
            ' calls still name the same chart key, title subkey and value.
            Return ModuloChiaviRegistro.LeggiValoreBoolean(ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_MostraTitolo, REGISTRY_VALUE_GRAFICI_TITOLO_MostraTitolo_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_MostraTitolo, value)
        End Set
    End Property ' GraficiTitoloMostraTitolo

    ''' <summary>
    ''' Restituisce o imposta la proprietà ShadowOffset del titolo
    ''' </summary>
    ''' <value>Oggetto <strong>Short</strong>, compreso tra gli estremi.</value>
    ''' <returns>Il valore numerico memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloShadowOffset() As Short
        Get
            ' The result of LeggiValoreDWORD becomes a Short by implicit conversion. A value
            ' outside -32768 to 32767 would throw OverflowException here, so the default and
            ' both limits must fit in a Short.
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_DEFAULT, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MAXVALUE)
        End Get
        Set(ByVal value As Short)
            ' Uses the same minimum and maximum constants as the getter, so the limits for
            ' ShadowOffset live in one place for both directions.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MAXVALUE, value)
        End Set
    End Property ' GraficiTitoloShadowOffset()

    ''' <summary>
    ''' Restituisce il valore minimo della proprietà ShadowOffset.
    ''' </summary>
    Public ReadOnly Property GraficiTitoloShadowOffset_MinValue() As Short
        Get
            ' This is the constant passed as the lower limit to both the read and the write of
            ' ShadowOffset.
            Return REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MINVALUE
        End Get
    End Property ' GraficiTitoloShadowOffset_MinValue()

    ''' <summary>
    ''' Restituisce il valore massimo della proprietà ShadowOffset.
    ''' </summary>
    Public ReadOnly Property GraficiTitoloShadowOffset_MaxValue() As Short
        Get
            ' This is the constant passed as the upper limit to both the read and the write of
            ' ShadowOffset.
            Return REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MAXVALUE
        End Get
    End Property ' GraficiTitoloShadowOffset_MaxValue()

    ''' <summary>
    ''' Restituisce o imposta proprietà BorderWidth del titolo
    ''' </summary>
    ''' <value>Oggetto <strong>Short</strong>, compreso tra gli estremi.</value>
    ''' <returns>Il valore numerico memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloBorderWidth() As Short
        Get
            ' Follows the same Short conversion rule as ShadowOffset: the default and both
            ' limits must fit in -32768 to 32767.
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth, REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_DEFAULT, REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MAXVALUE)
        End Get
        Set(ByVal value As Short)
            ' Uses the same limit constants as the getter above.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth, REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MAXVALUE, value)
        End Set
    End Property ' GraficiTitoloBorderWidth()

    ''' <summary>
    ''' Restituisce il valore minimo della proprietà BorderWidth.
    ''' </summary>
    Public ReadOnly Property GraficiTitoloBorderWidth_MinValue() As Short
        Get
            ' This is the constant passed as the lower limit to both the read and the write of
            ' BorderWidth.
            Return REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MINVALUE
        End Get
    End Property ' GraficiTitoloBorderWidth_MinValue()

    ''' <summary>
    ''' Restituisce il valore massimo della proprietà BorderWidth.
    ''' </summary>
    Public ReadOnly Property GraficiTitoloBorderWidth_MaxValue() As Short
        Get
            ' This is the constant passed as the upper limit to both the read and the write of
            ' BorderWidth.
            Return REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MAXVALUE
        End Get
    End Property ' GraficiTitoloBorderWidth_MaxValue()


    ''' <summary>
    ''' Restituisce o imposta la proprietà ForeColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore del titolo memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloForeColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_ForeColor, REGISTRY_VALUE_GRAFICI_TITOLO_ForeColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' The title colours use the title subkey with the same conversion as the
                ' legend: text that is neither a name nor ARGB digits yields the default.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_ForeColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO,
                                     REGISTRY_VALUE_GRAFICI_TITOLO_ForeColor, value.Name)
        End Set
    End Property ' GraficiTitoloForeColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà BackColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore del titolo memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloBackColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_BackColor, REGISTRY_VALUE_GRAFICI_TITOLO_BackColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' The name is converted the same as for the title ForeColor.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_BackColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO,
                                     REGISTRY_VALUE_GRAFICI_TITOLO_BackColor, value.Name)
        End Set
    End Property ' GraficiTitoloBackColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà BackSecondaryColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore sfondo secondario del titolo memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloBackSecondaryColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_BackSecondaryColor, REGISTRY_VALUE_GRAFICI_TITOLO_BackSecondaryColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' The name is converted the same as for the title ForeColor.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_BackSecondaryColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO,
                                     REGISTRY_VALUE_GRAFICI_TITOLO_BackSecondaryColor, value.Name)
        End Set
    End Property ' GraficiTitoloBackSecondaryColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà BorderColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore del titolo memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloBorderColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_BorderColor, REGISTRY_VALUE_GRAFICI_TITOLO_BorderColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' The name is converted the same as for the title ForeColor.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_BorderColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO,
                                     REGISTRY_VALUE_GRAFICI_TITOLO_BorderColor, value.Name)
        End Set
    End Property ' GraficiTitoloBorderColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà ShadowColor
    ''' </summary>
    ''' <value>Oggetto <strong>Color</strong>.</value>
    ''' <returns>Il colore dell'ombra del titolo memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloShadowColor() As Color
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowColor, REGISTRY_VALUE_GRAFICI_TITOLO_ShadowColor_DEFAULT.Name)
            ' Tenta la conversione della stringa letta a Color.
            Try
                ' The name is converted the same as for the title ForeColor.
                Return ColoreDaNome(ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_ShadowColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As Color)
            ' Stores only the Name, the text FromName reads back.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO,
                                     REGISTRY_VALUE_GRAFICI_TITOLO_ShadowColor, value.Name)
        End Set
    End Property ' GraficiTitoloShadowColor

    ''' <summary>
    ''' Restituisce o imposta la proprietà Alignment
    ''' </summary>
    ''' <value>Oggetto <strong>ContentAlignment</strong>.</value>
    ''' <returns>Il tipo di allineamento del titolo memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloAlignment() As System.Drawing.ContentAlignment
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_Alignment, REGISTRY_VALUE_GRAFICI_TITOLO_Alignment_DEFAULT.ToString)
            ' Tenta la conversione della stringa letta in ContentAlignment.
            Try
                ' The legend stores a StringAlignment name and the title stores a
                ' ContentAlignment name. Text valid for one enum is not a member of the other,
                ' so the two values cannot share a registry entry.
                Return [Enum].Parse(GetType(ContentAlignment), ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_Alignment_DEFAULT
            End Try
        End Get
        Set(ByVal value As ContentAlignment)
            ' Writes the ContentAlignment member name, which is the same form the getter
            ' parses.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_Alignment, value.ToString)
        End Set
    End Property ' GraficiTitoloAlignment

    ''' <summary>
    ''' Restituisce o imposta la proprietà BorderDashStyle
    ''' </summary>
    ''' <value>Oggetto <strong>ChartDashStyle</strong>.</value>
    ''' <returns>Lo stile della linea di bordo del titolo memorizzato nella chiave di registro.</returns>
    Public Property GraficiTitoloBorderDashStyle() As ChartDashStyle
        Get
            Dim ret As String = ""
            ' Legge il valore dalla chiave..
            ret = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_BorderDashStyle, REGISTRY_VALUE_GRAFICI_TITOLO_BorderDashStyle_DEFAULT.ToString)
            ' Tenta la conversione della stringa letta in ChartDashStyle.
            Try
                ' The title's dash style is stored under the title subkey, separately from the
                ' legend's, and follows the same Enum.Parse rules.
                Return [Enum].Parse(GetType(ChartDashStyle), ret)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_BorderDashStyle_DEFAULT
            End Try
        End Get
        Set(ByVal value As ChartDashStyle)
            ' Writes the ChartDashStyle member name that the getter parses.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_TITOLO, REGISTRY_VALUE_GRAFICI_TITOLO_BorderDashStyle, value.ToString)
        End Set
    End Property ' GraficiTitoloBorderDashStyle

#End Region

End Class

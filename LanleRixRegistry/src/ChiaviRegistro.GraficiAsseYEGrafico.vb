' Exposes chart appearance settings (Y-axis grid lines and font, the chart's border, background
' and anti-aliasing, and evaluation-chart options) as typed properties, stored in the current
' user's hive through ModuloChiaviRegistro. Each getter passes the root REGISTRY_KEY_CU_GRAFICI,
' one of three subkey constants (ASSE_Y, GRAFICO, VALUTAZIONE), a value name and a default to a
' read helper, then converts the raw result to the property's type, and each setter writes the
' value back in the same form. Colours are stored as Color.Name text and most chart enums as
' member names read back with Enum.Parse. Sizes, widths, offsets, transparency and BorderSkinStyle
' are stored as DWORDs, and their min and max constants go to both the read and the write. The
' properties here keep no fields, so each get or set is a separate helper call and no call order
' is needed.
Imports System.Security.Permissions
Imports Microsoft.Win32

Imports LogX.Parametri
Imports LogX.Configuratore

Partial Public Class ChiaviRegistro

    '-> FUNZIONI PER HKEY_CURRENT_USER\...\Grafici
    Public Property GraficiAsseYMajorGridLineColor() As System.Drawing.Color
        Get
            Dim valore As String = ""
            ' The default is passed as text, its Color.Name, because the stored form of every
            ' colour is its name. The same _DEFAULT constant serves as the Color fallback below,
            ' so both paths refer to one colour.
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineColor, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineColor_DEFAULT.Name)
            ' If the conversion throws, the default colour constant is returned instead.
            Try
                ' ColoreDaNome gets whatever Color.Name produced on the last write: a known name
                ' such as "Red", or an eight-digit ARGB hex string such as "ff102030" for a colour
                ' built from components.
                Return ColoreDaNome(valore)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineColor_DEFAULT
            End Try
        End Get
        Set(value As System.Drawing.Color)
            ' Writing value.Name keeps the stored text in the form the getter hands to
            ' ColoreDaNome; a colour written here should read back through that same conversion.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Same read, convert, fall back pattern as the major grid line colour, with its own value name
    ''' and default under the ASSE_Y subkey.
    ''' </summary>
    Public Property GraficiAsseYMinorGridLineColor() As System.Drawing.Color
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineColor, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineColor_DEFAULT.Name)
            Try
                Return ColoreDaNome(valore)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineColor_DEFAULT
            End Try
        End Get
        Set(value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineColor, value.Name)
        End Set
    End Property
    Public Property GraficiAsseYMajorGridLineDashStyle() As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle
        Get
            Dim valore As String = ""
            ' The default goes in as the enum member's name, matching how the setter stores the
            ' value, so the helper always deals with name strings for this setting.
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineDashStyle, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineDashStyle_DEFAULT.ToString)
            Try
                ' Enum.Parse is case-sensitive here and throws ArgumentException on empty or
                ' unknown text: "Dash" parses, but "dash" or "" lands in the Catch and yields the
                ' default. A purely numeric string such as "2" also parses, even if no member has
                ' that number.
                Return CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), valore), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineDashStyle_DEFAULT
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle)
            ' ToString on a defined member gives its name, for example ChartDashStyle.Dot becomes
            ' "Dot", which is exactly the text the getter's Enum.Parse expects.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineDashStyle, value.ToString)
        End Set
    End Property
    ''' <summary>
    ''' Minor grid lines use the same name-string storage and Enum.Parse fallback as the major grid
    ''' line dash style, under the ASSE_Y subkey.
    ''' </summary>
    Public Property GraficiAsseYMinorGridLineDashStyle() As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineDashStyle, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineDashStyle_DEFAULT.ToString)
            Try
                Return CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), valore), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineDashStyle_DEFAULT
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineDashStyle, value.ToString)
        End Set
    End Property
    Public Property GraficiAsseYFontName() As String
        Get
            ' The helper's result is returned as is, with no parsing and no Try block, so nothing
            ' here checks that the text names an installed font; any checking of the stored name
            ' happens outside this property.
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_FontName, _
                                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_FontName_DEFAULT)

        End Get
        Set(value As String)
            ' The string is written unchanged, so an empty or misspelled font name is stored and
            ' later returned by the getter exactly as given.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_FontName, value)
        End Set
    End Property
    ''' <summary>
    ''' Declared with no As clause, so the property's type is Object; the getter hands back a boxed
    ''' Byte and the setter accepts any object.
    ''' </summary>
    Public Property GraficiAsseYFontSize() '-> byte
        Get
            ' CByte throws OverflowException if the helper returns anything outside 0 to 255, and
            ' nothing here catches it, so the FontSize bounds and default must stay within the
            ' Byte range.
            Return CByte(ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                            REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                            REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize, _
                                                            REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_DEFAULT, _
                                                            REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MINVALUE, _
                                                            REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MAXVALUE))
        End Get
        Set(value) '-> value is byte
            ' value arrives as Object because the Set has no typed parameter, so its conversion to
            ' the helper's parameter type happens at run time; a value that cannot convert fails
            ' at this call rather than at compile time.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y, _
                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize, _
                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MINVALUE, _
                                                REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MAXVALUE, value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the same lower bound the read and write helpers receive, so code elsewhere can limit
    ''' input to the stored range without referring to the constant directly.
    ''' </summary>
    Public ReadOnly Property GraficiAsseYFontSize_MinValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MINVALUE
        End Get
    End Property
    ''' <summary>
    ''' Upper counterpart of the bound above; changing the constant changes both the stored range
    ''' and what this property reports.
    ''' </summary>
    Public ReadOnly Property GraficiAsseYFontSize_MaxValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other chart enums in this file, this one is stored as a number (a DWORD) rather
    ''' than by member name, so its read and write use the DWORD helpers with min and max bounds.
    ''' </summary>
    Public Property GraficiGraficoBorderSkinStyle() As System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle
        Get
            Dim valore As Integer = 0

            ' The bounds passed here are the same ones the setter passes on write.
            valore = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                            REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_DEFAULT, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_MINVALUE, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_MAXVALUE)
            Try
                ' Converting an Integer to an enum with CType does not check that the number names
                ' a defined member, so any integer the helper returns becomes a BorderSkinStyle as
                ' it stands.
                Return CType(valore, System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle)
            Catch ex As Exception
                Return CType(REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle, System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle)
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle)
            Dim valoreInt As Integer
            Try
                ' Converting the enum to Integer yields its underlying number, which is what the
                ' DWORD stores and what the getter casts back.
                valoreInt = CType(value, Integer)
            Catch ex As Exception
                ' Zero is written if the conversion throws.
                valoreInt = 0
            End Try
            ' The same min and max constants as the read are passed, so both directions use one
            ' range.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_MINVALUE, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_MAXVALUE, _
                                                    valoreInt)
        End Set
    End Property
    Public Property GraficiGraficoBorderlineWidth() As Short    '-> .NET compact framework non supporta Int16 in values di registro.
        Get
            ' The value is stored as a 32-bit DWORD, as the trailing comment on the property
            ' explains, so it is read into an Int32 first.
            Dim valore As Int32 = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                        REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                                        REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth, _
                                                                        REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_DEFAULT, _
                                                                        REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MINVALUE, _
                                                                        REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MAXVALUE)
            ' Returning an Int32 from a Short property is an implicit narrowing conversion, which
            ' throws OverflowException for results outside -32768 to 32767; the width bounds keep
            ' that from being reached only if they lie inside that range.
            Return valore
        End Get
        Set(value As Short)
            ' The Short is widened to the helper's integer parameter, so no value of the property
            ' can overflow on the way in.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MINVALUE, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MAXVALUE, value)
        End Set
    End Property
    ''' <summary>
    ''' Reports the width's lower bound as a Short, the same constant used by the DWORD read and
    ''' write above.
    ''' </summary>
    Public ReadOnly Property GraficiGraficoBorderlineWidth_MinValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MINVALUE
        End Get
    End Property
    ''' <summary>
    ''' Reports the width's upper bound, paired with the minimum above.
    ''' </summary>
    Public ReadOnly Property GraficiGraficoBorderlineWidth_MaxValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Chart border colour, using the colour-name pattern under the GRAFICO subkey rather than
    ''' ASSE_Y.
    ''' </summary>
    Public Property GraficiGraficoBorderlineColor() As System.Drawing.Color
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineColor, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineColor_DEFAULT.Name)

            Try
                ' If this conversion throws, the border colour default is returned; the same
                ' constant's Name was also the read default above.
                Return ColoreDaNome(valore)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineColor_DEFAULT
            End Try
        End Get
        Set(value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Primary background colour of the chart, stored by Color.Name under the GRAFICO subkey with
    ''' the usual fallback to its _DEFAULT.
    ''' </summary>
    Public Property GraficiGraficoSfondoBackColor() As System.Drawing.Color
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackColor, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackColor_DEFAULT.Name)

            Try
                Return ColoreDaNome(valore)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackColor_DEFAULT
            End Try
        End Get
        Set(value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Second background colour, kept separately from the primary one with its own value name and
    ''' default.
    ''' </summary>
    Public Property GraficiGraficoSfondoBackSecondaryColor() As System.Drawing.Color
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackSecondaryColor, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackSecondaryColor_DEFAULT.Name)

            Try
                Return ColoreDaNome(valore)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackSecondaryColor_DEFAULT
            End Try
        End Get
        Set(value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackSecondaryColor, value.Name)
        End Set
    End Property

    Public Property GraficiGraficoAntiAliasing() As System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles
        Get
            Dim valore As String = ""
            ' AntiAliasingStyles is a flags enum, so its stored text may name a combination of
            ' members instead of a single one.
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                            REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_AntiAliasing, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_AntiAliasing_DEFAULT.ToString)
            Try
                ' Enum.Parse accepts comma-separated names such as "Text, Graphics", so a
                ' combination written by ToString in the setter parses back to the same flags.
                Return CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles), valore), System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_AntiAliasing_DEFAULT
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles)
            ' ToString prefers a single member whose value equals the whole combination, writing
            ' "All" rather than listing each flag, and the getter parses either form.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_AntiAliasing, value.ToString)
        End Set
    End Property
    ''' <summary>
    ''' Text anti-aliasing quality, stored by member name and parsed back with the default used
    ''' whenever Enum.Parse throws.
    ''' </summary>
    Public Property GraficiGraficoTextAntiAliasingQuality() As System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                            REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_TextAntiAliasingQuality, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_TextAntiAliasingQuality_DEFAULT.ToString)
            Try
                Return CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality), valore), System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_TextAntiAliasingQuality_DEFAULT
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_TextAntiAliasingQuality, value.ToString)
        End Set
    End Property
    ''' <summary>
    ''' The chart border's dash style uses the same ChartDashStyle name storage as the Y-axis grid
    ''' lines, but under the GRAFICO subkey with its own default.
    ''' </summary>
    Public Property GraficiGraficoBorderlineDashStyle() As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                            REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineDashStyle, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineDashStyle_DEFAULT.ToString)
            Try
                Return CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), valore), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineDashStyle_DEFAULT
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineDashStyle, value.ToString)
        End Set
    End Property
    ''' <summary>
    ''' Background hatch pattern, stored by member name; an unknown or empty name read back returns
    ''' the hatch default.
    ''' </summary>
    Public Property GraficiGraficoBackHatchStyle() As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                            REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BackHatchStyle, _
                                                            REGISTRY_VALUE_GRAFICI_GRAFICO_BackHatchStyle_DEFAULT.ToString)
            Try
                Return CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle), valore), System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_BackHatchStyle_DEFAULT
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BackHatchStyle, value.ToString)
        End Set
    End Property
    ''' <summary>
    ''' Background gradient style, following the same name-string and Enum.Parse pattern as the
    ''' other GRAFICO enums.
    ''' </summary>
    Public Property GraficiGraficoBackGradientStyle() As System.Windows.Forms.DataVisualization.Charting.GradientStyle
        Get
            Dim valore As String = ""
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_BackGradientStyle, _
                                                                REGISTRY_VALUE_GRAFICI_GRAFICO_BackGradientStyle_DEFAULT.ToString)
            Try
                Return CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle), valore), System.Windows.Forms.DataVisualization.Charting.GradientStyle)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_GRAFICO_BackGradientStyle_DEFAULT
            End Try
        End Get
        Set(value As System.Windows.Forms.DataVisualization.Charting.GradientStyle)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_GRAFICO, _
                                                    REGISTRY_VALUE_GRAFICI_GRAFICO_BackGradientStyle, value.ToString)
        End Set
    End Property

    Public Property GraficiValutazioneMostraColonneComeCilindri() As Boolean
        Get
            ' The read calls the Boolean helper without a TipoChiave argument, while the write
            ' below names TipoChiave.CURRENT_USER explicitly, so the two calls use different
            ' helper signatures.
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                                REGISTRY_VALUE_GRAFICI_VALUTAZIONE_MostraColonneComeCilindri, _
                                                                REGISTRY_VALUE_GRAFICI_VALUTAZIONE_MostraColonneComeCilindri_DEFAULT)
        End Get
        Set(value As Boolean)
            ' Writes the flag under the VALUTAZIONE subkey, alongside the other evaluation-chart
            ' settings.
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                        REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                        REGISTRY_VALUE_GRAFICI_VALUTAZIONE_MostraColonneComeCilindri, value)
        End Set
    End Property
    Public Property GraficiValutazioneShadowOffset() As Short '-> Int16
        Get
            ' The DWORD result is narrowed implicitly to Short on return, which throws
            ' OverflowException outside -32768 to 32767; the offset's min and max constants are
            ' what keep the stored value in range.
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                        REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                        REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset, _
                                                        REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_DEFAULT, _
                                                        REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MINVALUE, _
                                                        REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MAXVALUE)
        End Get
        Set(value As Short)
            ' The Short widens to the helper's integer parameter, and the same bounds as the read
            ' are supplied on write.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                    REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset, _
                                                    REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MINVALUE, _
                                                    REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MAXVALUE, value)
        End Set
    End Property
    ''' <summary>
    ''' Lower limit of the shadow offset as a Short, the constant also passed to the read and write.
    ''' </summary>
    Public ReadOnly Property GraficiValutazioneShadowOffset_MinValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MINVALUE
        End Get
    End Property
    ''' <summary>
    ''' Upper limit of the shadow offset, paired with the minimum above.
    ''' </summary>
    Public ReadOnly Property GraficiValutazioneShadowOffset_MaxValue() As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MAXVALUE
        End Get
    End Property
    Public Property GraficiValutazioneTicketColor() As System.Drawing.Color
        Get
            Dim valore As String = ""
            ' The ticket colour's default name is passed as the read default, matching the
            ' Color.Name form that the setter stores.
            valore = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                            REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                            REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColor, _
                                                            REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColor_DEFAULT.Name)
            Try
                ' Falls back to the default ticket colour if the conversion throws.
                Return ColoreDaNome(valore)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColor_DEFAULT
            End Try
        End Get
        Set(value As System.Drawing.Color)
            ' Stores Color.Name under VALUTAZIONE, so a custom colour is stored as its ARGB hex
            ' text and a known colour by name.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                    REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColor, value.Name)
        End Set
    End Property
    Public Property GraficiValutazioneTicketColorTransparency() As Byte
        Get
            ' The DWORD result is narrowed implicitly to Byte on return, so a value outside 0 to
            ' 255 throws OverflowException here; the transparency bounds must stay inside the Byte
            ' range.
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                         REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                         REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency, _
                                                         REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_DEFAULT, _
                                                         REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MINVALUE, _
                                                         REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MAXVALUE)
        End Get
        Set(value As Byte)
            ' Writes the transparency as a DWORD with the same min and max constants that the
            ' getter passes.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, _
                                                    REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency, _
                                                    REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MINVALUE, _
                                                    REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MAXVALUE, value)
        End Set
    End Property
    ''' <summary>
    ''' Exposes the transparency's lower bound as a Byte, the same constant used by the DWORD read
    ''' and write.
    ''' </summary>
    Public ReadOnly Property GraficiValutazioneTicketColorTransparency_MinValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MINVALUE
        End Get
    End Property

End Class

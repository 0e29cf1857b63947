' Defines, for each instance, the names, starting values and permitted ranges of the settings the
' program keeps in the Windows registry. These cover chart appearance, date and interval formats,
' timeouts, ticket warnings, print choices, remote-control entries and the sizes of many windows.
' A stored setting is addressed by pairing a key field (REGISTRY_KEY_ or REGISTRY_PATH_) with a
' value-name field; the matching _DEFAULT and bound fields give its starting value and the range
' to test it against. Later groups repeat several earlier strings, so two fields can reach one
' stored value, while near-identical strings reach different ones. Window sizes use two naming
' schemes for their default and bound fields, and because the fields are writable, reassigning one
' changes only the instance that owns it.
Partial Public Class ChiaviRegistro

#Region " Campi e proprietà "
#Region " Grafici "
#Region " Background "
#Region " Option "
#Region " Backlog "

''' <summary>
''' These are Public instance fields, not Const. Each is read through an instance and set when that
''' instance is constructed, in declaration order within this file. Each setting is a value name
''' plus a _DEFAULT, and numeric settings add _MINVALUE and _MAXVALUE; every default here lies
''' inside its bounds, and a changed bound must keep it there. Value names such as ShadowOffset,
''' BorderWidth and ShadowColor repeat across sections and stay apart only because each section has
''' its own key name. Changing a name string stops it finding values already stored under the old
''' one.
''' </summary>
Public REGISTRY_KEY_CU_GRAFICI_BACKLOG As String = "Backlog"

''' <summary>
''' Composizione also stores a value named MostraValori, and it too defaults to False. Changing this
''' default leaves that one untouched, and the reverse is also true, since each group holds its own
''' copy.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_BACKLOG_MostraValori As String = "MostraValori"
Public REGISTRY_VALUE_GRAFICI_BACKLOG_MostraValori_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset As String = "ShadowOffset"
''' <summary>
''' Backlog draws its shadow 5 units out, as Valutazione and SLA do, while titles and the legend use
''' 3. Each section keeps its own number, so making them match means editing every section
''' separately.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_DEFAULT As Integer = 5
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth As String = "BorderWidth"
Public REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_DEFAULT As Integer = 2
''' <summary>
''' With a minimum of 0, a stored width of 0 passes a range test on these bounds, so the bounds
''' alone do not rule out a zero-width border. The same 0–100 bounds recur for every BorderWidth and
''' BorderlineWidth in the chart groups.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_BACKLOG_Color As String = "Color"
''' <summary>
''' Colour and alpha are stored under separate names, so one drawn colour needs both values. For
''' example, Red with a ColorTransparency of 128 is red at 128/255, a little over half opacity.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_BACKLOG_Color_DEFAULT As System.Drawing.Color = System.Drawing.Color.Red

''' <summary>
''' 0–255 is the range of the alpha byte of System.Drawing.Color, where 255 is fully opaque;
''' Color.FromArgb rejects an alpha outside it. The other Transparency settings use the same bounds.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency As String = "ColorTransparency"
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MAXVALUE As Integer = 255

Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColor As String = "ShadowColor"
''' <summary>
''' This section's ShadowOffset defaults to 5, so this Gray shadow shows from the start. The drawing
''' area is different: its Silver shadow sits at offset 0.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency As String = "ShadowColorTransparency"
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MAXVALUE As Integer = 255

#End Region
#End Region
#Region " AreaDisegno "

''' <summary>
''' The drawing area's colours have no Transparency partners, unlike Backlog, SLA and Valutazione.
''' Any alpha for ForeColor, BackColor, BorderColor or ShadowColor under this key must therefore
''' come from the stored colour value itself.
''' </summary>
Public REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO As String = "AreaDisegno"

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_Enable3D As String = "Enable3D"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_Enable3D_DEFAULT As Boolean = False

''' <summary>
''' The 3DStyle settings below change the drawing only while Enable3D is true.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsClustered As String = "3DStyleIsClustered"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsClustered_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsRightAngleAxes As String = "3DStyleIsRightAngleAxes"
''' <summary>
''' RightAngleAxes starts False while IsClustered starts True. The 3D switches are separate stored
''' values, and setting one does not change another.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsRightAngleAxes_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth As String = "3DStyleWallWidth"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_DEFAULT As Integer = 10
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation As String = "3DStyleRotation"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_DEFAULT As Integer = 20
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MINVALUE As Integer = 0
''' <summary>
''' Rotation, Inclination and Perspective share bounds of 0 to 100 and a default of 20. A range test
''' with these bounds rejects a negative value such as −10, and anything above 100, for all three.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination As String = "3DStyleInclination"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_DEFAULT As Integer = 20
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective As String = "3DStylePerspective"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_DEFAULT As Integer = 20
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth As String = "3DStylePointGapDepth"
''' <summary>
''' PointGapDepth and PointDepth both start at their maximum of 100, so from the default they can
''' only be lowered. A stored 150 fails the range test, while 0 through 100 pass.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_DEFAULT As Integer = 100
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth As String = "3DStylePointDepth"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_DEFAULT As Integer = 100
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset As String = "ShadowOffset"
''' <summary>
''' An offset of 0 draws no shadow, so ShadowColor has no visible effect until this value is raised.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_DEFAULT As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth As String = "BorderWidth"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ForeColor As String = "ForeColor"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ForeColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackColor As String = "BackColor"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackSecondaryColor As String = "BackSecondaryColor"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackSecondaryColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderColor As String = "BorderColor"
''' <summary>
''' Transparent has zero alpha, so the area border is invisible by default even though BorderWidth
''' is 1.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Transparent

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowColor As String = "ShadowColor"
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Silver

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderDashStyle As String = "BorderDashStyle"
''' <summary>
''' A number read back can be converted to ChartDashStyle even when no member has that value,
''' because VB enum conversion does not check membership. This holds for every enum-typed default in
''' the file; [Enum].IsDefined is the call that tells a real member from a stray number.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackHatchStyle As String = "BackHatchStyle"
''' <summary>
''' Hatching is None here and the gradient below is LeftRight. On defaults, the gradient is
''' therefore the only style in this section that uses BackSecondaryColor.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackHatchStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle = System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle.None

Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackGradientStyle As String = "BackGradientStyle"
''' <summary>
''' LeftRight blends BackColor into BackSecondaryColor. With both defaults White, the area looks
''' flat until one of the two colours changes.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackGradientStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.GradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.LeftRight

#End Region
#Region " Assi "
#Region " Ascisse "

Public REGISTRY_KEY_CU_GRAFICI_ASSE_X As String = "AsseX"

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MostraTitolo As String = "MostraTitolo"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MostraTitolo_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridEnabled As String = "MajorGridEnabled"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridEnabled_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth As String = "MajorGridLineWidth"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridEnabled As String = "MinorGridEnabled"
''' <summary>
''' The minor grid starts off. MinorGridLineWidth, MinorGridLineColor and MinorGridLineDashStyle
''' change nothing visible until this becomes True.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridEnabled_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth As String = "MinorGridLineWidth"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontTitoloColor As String = "FontTitoloColor"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontTitoloColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineColor As String = "MajorGridLineColor"
''' <summary>
''' Major and minor lines share Gray, Solid and a width of 1 by default. Once the minor grid is
''' switched on, the two grids look alike until one of these values changes.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineColor As String = "MinorGridLineColor"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineDashStyle As String = "MajorGridLineDashStyle"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineDashStyle As String = "MinorGridLineDashStyle"
Public REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontName As String = "FontName"
''' <summary>
''' If this name is passed to System.Drawing.Font and the family is not installed, another font is
''' substituted without an error, so a mistyped name goes unnoticed.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontName_DEFAULT As String = "Microsoft Sans Serif"

Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize As String = "FontSize"
''' <summary>
''' Font sizes are Integer, so a size such as 8.5 cannot be held; the value widens to the Single
''' that System.Drawing.Font expects. The minimum of 8 means a range test rejects 7 and below, and
''' the ceiling admits up to 100.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_DEFAULT As Integer = 9
Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MINVALUE As Integer = 8
Public REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MAXVALUE As Integer = 100

#End Region
#Region " Ordinate "

''' <summary>
''' AsseY repeats AsseX name for name and default for default. The two axes read separate stored
''' values, so to keep the axes alike, a default changed in one section must also be changed in the
''' other.
''' </summary>
Public REGISTRY_KEY_CU_GRAFICI_ASSE_Y As String = "AsseY"

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MostraTitolo As String = "MostraTitolo"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MostraTitolo_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridEnabled As String = "MajorGridEnabled"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridEnabled_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth As String = "MajorGridLineWidth"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridEnabled As String = "MinorGridEnabled"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridEnabled_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth As String = "MinorGridLineWidth"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontTitoloColor As String = "FontTitoloColor"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontTitoloColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineColor As String = "MajorGridLineColor"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineColor As String = "MinorGridLineColor"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineDashStyle As String = "MajorGridLineDashStyle"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineDashStyle As String = "MinorGridLineDashStyle"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontName As String = "FontName"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontName_DEFAULT As String = "Microsoft Sans Serif"

Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize As String = "FontSize"
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_DEFAULT As Integer = 9
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MINVALUE As Integer = 8
Public REGISTRY_VALUE_GRAFICI_ASSE_Y_FontSize_MAXVALUE As Integer = 100

#End Region
#End Region
#Region " Grafico "

Public REGISTRY_KEY_CU_GRAFICI_GRAFICO As String = "Grafico"

Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle As String = "BorderSkinStyle"
''' <summary>
''' The default None is also the lower bound, so the default sits at the very bottom of the
''' permitted range.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle = System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle.None
''' <summary>
''' The bounds are BorderSkinStyle members, so a range test on them compares underlying integers.
''' Any member whose value lies between None and FrameTitle8 passes.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_MINVALUE As System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle = System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle.None
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderSkinStyle_MAXVALUE As System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle = System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle.FrameTitle8

''' <summary>
''' The stored names here say Borderline, not Border as in the other chart groups. A value saved as
''' BorderWidth under this key is therefore not found by this name.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth As String = "BorderlineWidth"
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineColor As String = "BorderlineColor"
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Maroon

Public REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackColor As String = "SfondoBackColor"
Public REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackSecondaryColor As String = "SfondoBackSecondaryColor"
''' <summary>
''' Both background colours are White, and this group's gradient and hatch default to None, so the
''' secondary colour is not drawn at all. The drawing area differs, since its LeftRight gradient
''' already draws between its two colours.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_GRAFICO_SfondoBackSecondaryColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_GRAFICO_AntiAliasing As String = "AntiAliasing"
''' <summary>
''' AntiAliasingStyles is a flags enumeration. All is Graphics and Text together, so a stored value
''' may also be one of the two alone, or None.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_GRAFICO_AntiAliasing_DEFAULT As System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles = System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles.All

Public REGISTRY_VALUE_GRAFICI_GRAFICO_TextAntiAliasingQuality As String = "TextAntiAliasingQuality"
''' <summary>
''' This takes effect only while AntiAliasing includes Text.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_GRAFICO_TextAntiAliasingQuality_DEFAULT As System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality = System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality.Normal

Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineDashStyle As String = "BorderlineDashStyle"
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BorderlineDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_GRAFICO_BackHatchStyle As String = "BackHatchStyle"
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BackHatchStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle = System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle.None

Public REGISTRY_VALUE_GRAFICI_GRAFICO_BackGradientStyle As String = "BackGradientStyle"
Public REGISTRY_VALUE_GRAFICI_GRAFICO_BackGradientStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.GradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.None

#End Region
#Region " Valutazione "

Public REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE As String = "Valutazione"

''' <summary>
''' These names carry a Valutazione_ prefix, unlike the other chart sections. Saved values are found
''' only under the names exactly as written.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_MostraColonneComeCilindri As String = "Valutazione_MostraColonneComeCilindri"
''' <summary>
''' SLA keeps a value with the same base name, MostraColonneComeCilindri, without the prefix and
''' under its own key. The two defaults are independent, though both start False.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_MostraColonneComeCilindri_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset As String = "Valutazione_ShadowOffset"
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_DEFAULT As Integer = 5
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowOffset_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColor As String = "Valutazione_TicketColor"
''' <summary>
''' LightSteelBlue is paired with TicketColorTransparency. The base colour and its alpha are
''' independent stored values, each with its own default, so saving one does not alter the other.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.LightSteelBlue

Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency As String = "Valutazione_TicketColorTransparency"
''' <summary>
''' Both Valutazione transparencies start at the ceiling of 255. A stored 300 fails the range test,
''' and so does −1.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MAXVALUE As Integer = 255

Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColor As String = "Valutazione_ShadowColor"
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency As String = "Valutazione_ShadowColorTransparency"
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MAXVALUE As Integer = 255

#End Region
#Region " SLA "

Public REGISTRY_KEY_CU_GRAFICI_SLA As String = "SLA"

Public REGISTRY_VALUE_GRAFICI_SLA_MostraColonneComeCilindri As String = "MostraColonneComeCilindri"
Public REGISTRY_VALUE_GRAFICI_SLA_MostraColonneComeCilindri_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_SLA_MostraMinimoComeLinea As String = "MostraMinimoComeLinea"
''' <summary>
''' This is the only boolean in the SLA group that defaults to True; MostraColonneComeCilindri
''' starts False.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SLA_MostraMinimoComeLinea_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset As String = "ShadowOffset"
Public REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_DEFAULT As Integer = 5
Public REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MAXVALUE As Integer = 100

''' <summary>
''' Every colour in this group has its own Transparency partner with bounds 0–255 and a default of
''' 255. That makes six colours, counting ShadowColor, so on defaults every SLA colour starts at the
''' top of its alpha range.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColor As String = "TicketTuttiColor"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency As String = "TicketTuttiColorTransparency"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MAXVALUE As Integer = 255

Public REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColor As String = "TicketInTempoColor"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Green

Public REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency As String = "TicketInTempoColorTransparency"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MAXVALUE As Integer = 255

Public REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColor As String = "TicketFuoriTempoColor"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Red

Public REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency As String = "TicketFuoriTempoColorTransparency"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MAXVALUE As Integer = 255

Public REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColor As String = "TicketSospesiColor"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Blue

Public REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency As String = "TicketSospesiColorTransparency"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MAXVALUE As Integer = 255

Public REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColor As String = "TicketValoreMinimoColor"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Maroon

Public REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency As String = "TicketValoreMinimoColorTransparency"
Public REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MAXVALUE As Integer = 255

Public REGISTRY_VALUE_GRAFICI_SLA_ShadowColor As String = "ShadowColor"
Public REGISTRY_VALUE_GRAFICI_SLA_ShadowColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Gray

Public REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency As String = "ShadowColorTransparency"
Public REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_DEFAULT As Integer = 255
Public REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MAXVALUE As Integer = 255

#End Region
#End Region
#Region " Elementi "
#Region " Sottotitolo "

Public REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO As String = "Sottotitolo"

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_MostraSottotitolo As String = "MostraSottotitolo"
''' <summary>
''' The stored name MostraSottotitolo differs from the MostraTitolo used by Titolo and by both axes.
''' The subtitle's switch is therefore a separate value with its own True default.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_MostraSottotitolo_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset As String = "ShadowOffset"
''' <summary>
''' The subtitle and Titolo share the same default for every setting they both have, except
''' Alignment and Docking. Titolo also has a BackGradientStyle of its own. To change the look of
''' both elements together, each section's default must be edited.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_DEFAULT As Integer = 3
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth As String = "BorderWidth"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ForeColor As String = "ForeColor"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ForeColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackColor As String = "BackColor"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackSecondaryColor As String = "BackSecondaryColor"
''' <summary>
''' As with the title, this Black is drawn only once GradientStyle or BackHatchStyle leaves None.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackSecondaryColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderColor As String = "BorderColor"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Silver

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowColor As String = "ShadowColor"
''' <summary>
''' The Silver shadow here is drawn 3 units out by default, so unlike the drawing area's it is
''' visible from the start.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Silver

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Alignment As String = "Alignment"
''' <summary>
''' ContentAlignment members are single bit flags with gaps between their values (MiddleRight is not
''' the sixth integer), so a stored number must be the member's exact value, not a position in a
''' list.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Alignment_DEFAULT As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderDashStyle As String = "BorderDashStyle"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackHatchStyle As String = "BackHatchStyle"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BackHatchStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle = System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle.None

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Docking As String = "Docking"
''' <summary>
''' By default the subtitle docks at the bottom, the title at the top and the legend on the right.
''' On defaults, the three therefore sit at three different edges.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_Docking_DEFAULT As System.Windows.Forms.DataVisualization.Charting.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_GradientStyle As String = "GradientStyle"
''' <summary>
''' The subtitle has only GradientStyle, while Titolo stores both GradientStyle and
''' BackGradientStyle. Code that treats both elements alike has to allow for the extra name.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_GradientStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.GradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.None

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextOrientation As String = "TextOrientation"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextOrientation_DEFAULT As System.Windows.Forms.DataVisualization.Charting.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Auto

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextStyle As String = "TextStyle"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_TextStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.TextStyle = System.Windows.Forms.DataVisualization.Charting.TextStyle.Default

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontName As String = "FontName"
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontName_DEFAULT As String = "Microsoft Sans Serif"

Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize As String = "FontSize"
''' <summary>
''' Title and subtitle both default to size 20 with bounds 8–100, well above the axis default of 9
''' and the legend default of 8.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_DEFAULT As Integer = 20
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MINVALUE As Integer = 8
Public REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_FontSize_MAXVALUE As Integer = 100

#End Region
#Region " Composizione "

Public REGISTRY_KEY_CU_GRAFICI_COMPOSIZIONE As String = "Composizione"

''' <summary>
''' The stored names drop the Series prefix that the field names carry. The string, not the field
''' name, is what must match a saved value: AllowOutsidePlotArea, MostraEtichette, MostraValori,
''' MostraValoriPercentuali and FormatoValorePercentuale.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesAllowOutsidePlotArea As String = "AllowOutsidePlotArea"
Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesAllowOutsidePlotArea_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraEtichette As String = "MostraEtichette"
Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraEtichette_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValori As String = "MostraValori"
Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValori_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValoriPercentuali As String = "MostraValoriPercentuali"
''' <summary>
''' Both value displays start off, MostraValori and MostraValoriPercentuali alike, while
''' MostraEtichette starts on.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesMostraValoriPercentuali_DEFAULT As Boolean = False

Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesFormatoValorePercentuale As String = "FormatoValorePercentuale"
''' <summary>
''' "0.##" keeps at most two decimals and drops trailing zeros: 12.5 gives "12.5", 40 gives "40" and
''' 33.3333 gives "33.33". The "." stands for the culture's decimal separator, so under it-IT 12.5
''' is written "12,5".
''' </summary>
Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_SeriesFormatoValorePercentuale_DEFAULT As String = "0.##"

Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_ColorPalette As String = "ColorPalette"
''' <summary>
''' BrightPastel is a ChartColorPalette member. Series given no explicit colour take theirs from the
''' chart's palette in turn.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_COMPOSIZIONE_ColorPalette_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartColorPalette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.BrightPastel

#End Region
#Region " Legenda "

Public REGISTRY_KEY_CU_GRAFICI_LEGENDA As String = "Legenda"

Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth As String = "BorderWidth"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset As String = "ShadowOffset"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_DEFAULT As Integer = 3
Public REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowOffset_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowColor As String = "ShadowColor"
''' <summary>
''' The legend's Silver shadow sits 3 units out by default, matching the title and subtitle.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_LEGENDA_ShadowColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Silver

Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackColor As String = "BackColor"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackSecondaryColor As String = "BackSecondaryColor"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackSecondaryColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderColor As String = "BorderColor"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Silver

Public REGISTRY_VALUE_GRAFICI_LEGENDA_ForeColor As String = "ForeColor"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_ForeColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_LEGENDA_Alignment As String = "Alignment"
''' <summary>
''' Legend alignment is a StringAlignment (Near, Center, Far), unlike the ContentAlignment used for
''' titles. A stored value of one type does not carry over to the other.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_LEGENDA_Alignment_DEFAULT As System.Drawing.StringAlignment = System.Drawing.StringAlignment.Near

Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderDashStyle As String = "BorderDashStyle"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BorderDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackHatchStyle As String = "BackHatchStyle"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackHatchStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle = System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle.None

Public REGISTRY_VALUE_GRAFICI_LEGENDA_Docking As String = "Docking"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_Docking_DEFAULT As System.Windows.Forms.DataVisualization.Charting.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Right

Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackGradientStyle As String = "BackGradientStyle"
''' <summary>
''' The legend gradient also runs between two White defaults, so it shows no blend until a colour
''' changes.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_LEGENDA_BackGradientStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.GradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.LeftRight

Public REGISTRY_VALUE_GRAFICI_LEGENDA_FontName As String = "FontName"
Public REGISTRY_VALUE_GRAFICI_LEGENDA_FontName_DEFAULT As String = "Microsoft Sans Serif"

Public REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize As String = "FontSize"
''' <summary>
''' The legend's default font size sits on the minimum of 8, so it cannot be made smaller.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_DEFAULT As Integer = 8
Public REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MINVALUE As Integer = 8
Public REGISTRY_VALUE_GRAFICI_LEGENDA_FontSize_MAXVALUE As Integer = 100

#End Region
#Region " Titolo "

Public REGISTRY_KEY_CU_GRAFICI_TITOLO As String = "Titolo"

Public REGISTRY_VALUE_GRAFICI_TITOLO_MostraTitolo As String = "MostraTitolo"
Public REGISTRY_VALUE_GRAFICI_TITOLO_MostraTitolo_DEFAULT As Boolean = True

Public REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset As String = "ShadowOffset"
Public REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_DEFAULT As Integer = 3
Public REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_TITOLO_ShadowOffset_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth As String = "BorderWidth"
Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_DEFAULT As Integer = 1
Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MINVALUE As Integer = 0
Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderWidth_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_GRAFICI_TITOLO_ForeColor As String = "ForeColor"
Public REGISTRY_VALUE_GRAFICI_TITOLO_ForeColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_TITOLO_BackColor As String = "BackColor"
Public REGISTRY_VALUE_GRAFICI_TITOLO_BackColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.White

Public REGISTRY_VALUE_GRAFICI_TITOLO_BackSecondaryColor As String = "BackSecondaryColor"
''' <summary>
''' The secondary colour is drawn only by a gradient or hatch style. Both default to None, so this
''' Black stays invisible until one is set.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_TITOLO_BackSecondaryColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Black

Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderColor As String = "BorderColor"
Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Silver

Public REGISTRY_VALUE_GRAFICI_TITOLO_ShadowColor As String = "ShadowColor"
Public REGISTRY_VALUE_GRAFICI_TITOLO_ShadowColor_DEFAULT As System.Drawing.Color = System.Drawing.Color.Silver

Public REGISTRY_VALUE_GRAFICI_TITOLO_Alignment As String = "Alignment"
''' <summary>
''' The title defaults to MiddleLeft and the subtitle to MiddleRight, so on defaults they line up
''' against opposite sides.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_TITOLO_Alignment_DEFAULT As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft

Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderDashStyle As String = "BorderDashStyle"
Public REGISTRY_VALUE_GRAFICI_TITOLO_BorderDashStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

Public REGISTRY_VALUE_GRAFICI_TITOLO_BackHatchStyle As String = "BackHatchStyle"
Public REGISTRY_VALUE_GRAFICI_TITOLO_BackHatchStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle = System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle.None

Public REGISTRY_VALUE_GRAFICI_TITOLO_Docking As String = "Docking"
Public REGISTRY_VALUE_GRAFICI_TITOLO_Docking_DEFAULT As System.Windows.Forms.DataVisualization.Charting.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top

Public REGISTRY_VALUE_GRAFICI_TITOLO_GradientStyle As String = "GradientStyle"
''' <summary>
''' Titolo keeps GradientStyle and BackGradientStyle as two stored values, both None. Changing one
''' default leaves the other at None, and each is read under its own name.
''' </summary>
Public REGISTRY_VALUE_GRAFICI_TITOLO_GradientStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.GradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.None

Public REGISTRY_VALUE_GRAFICI_TITOLO_BackGradientStyle As String = "BackGradientStyle"
Public REGISTRY_VALUE_GRAFICI_TITOLO_BackGradientStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.GradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.None

Public REGISTRY_VALUE_GRAFICI_TITOLO_TextOrientation As String = "TextOrientation"
Public REGISTRY_VALUE_GRAFICI_TITOLO_TextOrientation_DEFAULT As System.Windows.Forms.DataVisualization.Charting.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Auto

Public REGISTRY_VALUE_GRAFICI_TITOLO_TextStyle As String = "TextStyle"
Public REGISTRY_VALUE_GRAFICI_TITOLO_TextStyle_DEFAULT As System.Windows.Forms.DataVisualization.Charting.TextStyle = System.Windows.Forms.DataVisualization.Charting.TextStyle.Default

Public REGISTRY_VALUE_GRAFICI_TITOLO_FontName As String = "FontName"
Public REGISTRY_VALUE_GRAFICI_TITOLO_FontName_DEFAULT As String = "Microsoft Sans Serif"

Public REGISTRY_VALUE_GRAFICI_TITOLO_FontSize As String = "FontSize"
Public REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_DEFAULT As Integer = 20
Public REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MINVALUE As Integer = 8
Public REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MAXVALUE As Integer = 100

#End Region
#End Region
#End Region
#Region " Opzioni avanzate "

''' <summary>
''' The key name is Avanzate while the field names say OPZIONI_AVANZATE. Only the string matters to
''' data already stored.
''' </summary>
Public REGISTRY_KEY_CU_OPZIONI_AVANZATE As String = "Avanzate"

Public REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut As String = "ConnectionTimeOut"
''' <summary>
''' The default equals the minimum, and VALORE_MINIMO_CONNECTION_TIME_OUT holds the same 30.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_DEFAULT As Integer = 30
Public REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MINVALUE As Integer = 30
''' <summary>
''' With bounds of 30 and 120, a range test accepts 30 through 120 and rejects both 20 and 150.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MAXVALUE As Integer = 120

Public REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture As String = "DefaultCulture"
''' <summary>
''' Every instance creates its own CultureInfo. With this constructor, when it-IT is also the
''' current Windows culture, the user's own Windows customisations for it (separators, names)
''' replace the built-in values.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture_DEFAULT As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("it-IT")

''' <summary>
''' The same string is held by REGISTRY_VALUE_FORMATO_DATA_ORA_LUNGA and
''' REGISTRY_VALUE_FormatoDataOraLunga, so under a shared key all three reach one stored value. In
''' this pattern d is unpadded: the fifth day prints as 5, while 14:07 prints as 14.07.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraLunga As String = "FormatoDataOraLunga"
''' <summary>
''' ddd and MMM are the abbreviated day and month names of the formatting culture, so the words
''' change with the culture. HH is the 24-hour clock, and the dot between HH and mm is literal.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraLunga_DEFAULT As String = "ddd d MMM yyyy - HH.mm"

''' <summary>
''' Its string equals REGISTRY_VALUE_FORMATO_DATA_ORA_BREVE. REGISTRY_VALUE_FormatoDataOraCorta
''' holds a different string, so that field addresses a separate value.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraBreve As String = "FormatoDataOraBreve"
''' <summary>
''' In a custom DateTime format each "/" is replaced by the formatting culture's date separator,
''' while "." is copied as written. So the time part always reads like 14.07, but the date part
''' follows the culture. A slash that must stay a slash needs "\/" or quotes.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraBreve_DEFAULT As String = "dd/MM/yy HH.mm"

''' <summary>
''' Equals REGISTRY_VALUE_FORMATO_DATA_LUNGA and REGISTRY_VALUE_FormatoDataLunga, so all three reach
''' the same stored value under a shared key.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataLunga As String = "FormatoDataLunga"
''' <summary>
''' Day and month names come from the formatting culture, so this one pattern yields different words
''' under another culture.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataLunga_DEFAULT As String = "ddd d MMM yyyy"

''' <summary>
''' Equals REGISTRY_VALUE_FORMATO_DATA_BREVE. REGISTRY_VALUE_FormatoDataCorta names a different
''' value, and a reader using it will not see what is stored here.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataBreve As String = "FormatoDataBreve"
''' <summary>
''' "/" stands for the culture's date separator here too, and yy gives the two-digit year.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataBreve_DEFAULT As String = "dd/MM/yy"

Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioLungo As String = "FormatoOrarioLungo"
''' <summary>
''' The dots are copied as written; only ":" would be replaced by the culture's time separator.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioLungo_DEFAULT As String = "HH.mm.ss"

Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioBreve As String = "FormatoOrarioBreve"
''' <summary>
''' HH pads to two digits and the dot is literal. Nine past five in the morning formats as 09.05 and
''' the same time in the evening as 21.05, under any culture.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioBreve_DEFAULT As String = "HH.mm"

''' <summary>
''' The stored name is IntervalloLungo, without the Formato prefix carried by
''' REGISTRY_VALUE_FORMATO_INTERVALLO_LUNGO's string. These two fields therefore address different
''' values.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloLungo As String = "IntervalloLungo"
''' <summary>
''' A TimeSpan custom format. The backslashes make the space and the colons literal, and TimeSpan
''' formatting throws FormatException on an unescaped literal. d is the whole-day count without
''' padding and hh is the hour part, 00–23. For example, 1 day, 2 hours, 3 minutes and 4 seconds
''' formats as "1 02:03:04", and 30 hours gives "1 06:00:00".
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloLungo_DEFAULT As String = "d\ hh\:mm\:ss"

''' <summary>
''' Likewise stored as IntervalloBreve, apart from FormatoIntervalloBreve. Both interval formats
''' share one default pattern, so on defaults long and short intervals print the same text.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloBreve As String = "IntervalloBreve"
''' <summary>
''' The same escaping rule applies here: dropping any backslash makes the format throw instead of
''' printing the character.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloBreve_DEFAULT As String = "d\ hh\:mm\:ss"

#End Region
#Region " Opzioni oggetti "

Public REGISTRY_KEY_CU_OPZIONI_OGGETTI As String = "Oggetti"

''' <summary>
''' The stored name is TipoOrdinamento, which differs from the field name. The Varie group keeps a
''' separately named value with a similar field name, and its default is False against True here.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_OGGETTI_OrdinaOggettiHardwarePerTipoProduttoreModello As String = "TipoOrdinamento"
Public REGISTRY_VALUE_OPZIONI_OGGETTI_OrdinaOggettiHardwarePerTipoProduttoreModello_DEFAULT As Boolean = True

''' <summary>
''' The stored name matches REGISTRY_VALUE_NUMERO_MASSIMO_OGGETTI_CREABILI_CONTEMPORANEAMENTE.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente As String = "NumeroMassimoOggettiCreabiliContemporaneamente"
Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_DEFAULT As Integer = 10
''' <summary>
''' The limit runs from 1 to 1000 with a default of 10. The minimum of 1 makes a range test reject
''' 0, and 1001 fails at the top.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MINVALUE As Integer = 1
Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MAXVALUE As Integer = 1000

Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate As String = "NumeroMassimoQueryPersonalizzate"
''' <summary>
''' Bounds are 1 to 100 with a default of 20, a ceiling ten times lower than the objects limit above
''' it.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_DEFAULT As Integer = 20
Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MINVALUE As Integer = 1
Public REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MAXVALUE As Integer = 100

Public REGISTRY_VALUE_OPZIONI_OGGETTI_PercorsoQueryPersonalizzate As String = "PercorsoQueryPersonalizzate"
Public REGISTRY_VALUE_OPZIONI_OGGETTI_PercorsoQueryPersonalizzate_DEFAULT As String = ""

#End Region
#Region " Remote control "

Public REGISTRY_KEY_CU_REMOTE_CONTROL As String = "RemoteControl"
''' <summary>
''' These five strings equal REGISTRY_VALUE_TITOLO, REGISTRY_VALUE_PATH,
''' REGISTRY_VALUE_STRINGAPARAMETRI, REGISTRY_VALUE_STRINGAPARAMETRISENDKEYS and
''' REGISTRY_VALUE_ICONASTRINGA. If both sets address the same stored values, they must change
''' together.
''' </summary>
Public REGISTRY_VALUE_REMOTE_CONTROL_Titolo As String = "Titolo"
Public REGISTRY_VALUE_REMOTE_CONTROL_Path As String = "Path"
Public REGISTRY_VALUE_REMOTE_CONTROL_StringaParametri As String = "StringaParametri"
Public REGISTRY_VALUE_REMOTE_CONTROL_StringaParametriSendKeys As String = "StringaParametriSendKeys"
Public REGISTRY_VALUE_REMOTE_CONTROL_IconaStringa As String = "IconaStringa"

''' <summary>
''' In VB the declared number is the upper bound, so this array has NUMERO_CONTROLLI_REMOTI slots,
''' indexed 0 to NUMERO_CONTROLLI_REMOTI - 1.
''' </summary>
Private ArrayControlliRemoti_internal(NUMERO_CONTROLLI_REMOTI - 1) As LanleRix.ModuliComuni.OggettoControlloRemoto

#End Region
#Region " Varie "

Public REGISTRY_KEY_CU_VARIE As String = "Varie"

Public REGISTRY_VALUE_VARIE_SIDModuloStampaSelezionato As String = "SIDModuloStampaSelezionato"
Public REGISTRY_VALUE_VARIE_SIDModuloStampaSelezionato_DEFAULT As Guid = GUID_NULLO

''' <summary>
''' This string matches REGISTRY_VALUE_ULTIMA_STAMPANTE_UTILIZZATA, and the next name matches
''' REGISTRY_VALUE_ULTIMO_FORMATO_CARTA_UTILIZZATO. Under a shared key, each pair reaches one stored
''' value.
''' </summary>
Public REGISTRY_VALUE_VARIE_UltimaStampanteUtilizzata As String = "UltimaStampanteUtilizzata"
Public REGISTRY_VALUE_VARIE_UltimaStampanteUtilizzata_DEFAULT As String = ""

Public REGISTRY_VALUE_VARIE_UltimoFormatoCartaUtilizzato As String = "UltimoFormatoCartaUtilizzato"
Public REGISTRY_VALUE_VARIE_UltimoFormatoCartaUtilizzato_DEFAULT As String = ""

''' <summary>
''' The stored name says Formato where the field name says Orientamento. It also differs from the
''' string of REGISTRY_VALUE_ULTIMO_ORIENTAMENTO_LANDSCAPE_UTILIZZATO, so that field addresses
''' another value.
''' </summary>
Public REGISTRY_VALUE_VARIE_UltimoOrientamentoLandscapeUtilizzato As String = "UltimoFormatoLandscapeUtilizzato"
Public REGISTRY_VALUE_VARIE_UltimoOrientamentoLandscapeUtilizzato_DEFAULT As Boolean = False

''' <summary>
''' REGISTRY_VALUE_ULTIMA_ROTAZIONE_MODULO_UTILIZZATA holds a different string, starting with
''' Ultimo, so the two fields do not address the same stored value.
''' </summary>
Public REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata As String = "UltimaRotazioneModuloUtilizzata"
Public REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_DEFAULT As Integer = 0
Public REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_MINVALUE As Integer = 0
''' <summary>
''' The bounds admit every integer from 0 to 270, so 90 and 180 pass a range test and so does 45.
''' Only values below 0 or above 270 fail.
''' </summary>
Public REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_MAXVALUE As Integer = 270

''' <summary>
''' Equals REGISTRY_VALUE_SALTA_AUTOUPDATE_IN_AVVIO. REGISTRY_VALUE_ESEGUI_AUTOUPDATE_IN_AVVIO is a
''' separate name, so a stored skip flag and a stored run flag can exist side by side and disagree.
''' </summary>
Public REGISTRY_VALUE_VARIE_SaltaAutoUpdateInAvvio As String = "SaltaAutoUpdateInAvvio"
Public REGISTRY_VALUE_VARIE_SaltaAutoUpdateInAvvio_DEFAULT As Boolean = False

''' <summary>
''' This string differs both from REGISTRY_VALUE_ORDINA_HARDWARE_PER_TIPO_PRODUTTORE_MODELLO and
''' from the Oggetti group's TipoOrdinamento, so the three address three separate values. This False
''' default is independent of the True set in Oggetti.
''' </summary>
Public REGISTRY_VALUE_VARIE_OrdinaOggettiHardwarePerTipoProduttoreModello As String = "OrdinaOggettiHardwarePerTipoProduttoreModello"
Public REGISTRY_VALUE_VARIE_OrdinaOggettiHardwarePerTipoProduttoreModello_DEFAULT As Boolean = False

#End Region
#Region " Ticket "

Public REGISTRY_KEY_CU_OPZIONI_TICKET As String = "Ticket"

Public REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate As String = "AllarmeChiamate"
''' <summary>
''' The value name equals REGISTRY_VALUE_ALLARME_CHIAMATE. The default of 120 lies within 60–1440,
''' so a range test rejects 30 and 1500 but accepts 60 and 1440.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_DEFAULT As Integer = 120
Public REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MINVALUE As Integer = 60
Public REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MAXVALUE As Integer = 1440

Public REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket As String = "TipoQueryTicket"
Public REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_DEFAULT As LanleRix.Registry.TipoQueryTicket = LanleRix.Registry.TipoQueryTicket.CHIAMATE_APERTE_E_APERTE_ASSEGNATE_A_ME
''' <summary>
''' The bounds are TipoQueryTicket members compared by underlying value. A query type passes the
''' range only if its value falls between these two, and the default must lie between them as well.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_MINVALUE As LanleRix.Registry.TipoQueryTicket = LanleRix.Registry.TipoQueryTicket.CHIAMATE_APERTE_NON_ASSEGNATE
Public REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_MAXVALUE As LanleRix.Registry.TipoQueryTicket = LanleRix.Registry.TipoQueryTicket.CHIAMATE_APERTE_E_APERTE_ASSEGNATE_A_TUTTI

Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeCodiceGuastoMancante As String = "AvvisaSeCodiceGuastoMancante"
''' <summary>
''' All five AvvisaSe warnings default to True, and each has its own value name under the Ticket
''' key. Turning one off leaves the others on.
''' </summary>
Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeCodiceGuastoMancante_DEFAULT As Boolean = True

Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiContrattoIncompleti As String = "AvvisaSeDatiContrattoIncompleti"
Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiContrattoIncompleti_DEFAULT As Boolean = True

Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiUtenteIncompleti As String = "AvvisaSeDatiUtenteIncompleti"
Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiUtenteIncompleti_DEFAULT As Boolean = True

Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiGuastoIncompleti As String = "AvvisaSeDatiGuastoIncompleti"
Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiGuastoIncompleti_DEFAULT As Boolean = True

Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeOggettoInGaranzia As String = "AvvisaSeOggettoInGaranzia"
Public REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeOggettoInGaranzia_DEFAULT As Boolean = True

#End Region
#End Region

#Region " Chiavi di registro "
#Region " Rentador "

''' <summary>
''' New Guid parses this text on every construction. A malformed string here would throw
''' FormatException, and the ChiaviRegistro would not be built.
''' </summary>
Public GUID_NULLO As New Guid("00000000-0000-0000-0000-000000000000")
Public REGISTRY_KEY_CU_OPZIONI As String = "Opzioni"

#End Region
#Region " OpenConnector.vbs "
#Region " Valori minimi "

''' <summary>
''' This repeats REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MINVALUE. The two timeouts after
''' it accept zero as their lowest value.
''' </summary>
Public VALORE_MINIMO_CONNECTION_TIME_OUT As Integer = 30
Public VALORE_MINIMO_ASYNCQUERY_TIME_OUT As Integer = 0
Public VALORE_MINIMO_SLEEPTHREAD_TIME_OUT As Integer = 0

#End Region
#End Region
#Region " Sistema "

''' <summary>
''' The path is relative, with no hive and no leading backslash; this key lives under
''' HKEY_LOCAL_MACHINE. Windows lists the file moves it will carry out at the next boot in the
''' PendingFileRenameOperations value of this key.
''' </summary>
Public REGISTRY_PATH_LM_SYSTEM_CURRENTCONTROLSET_CONTROL_SESSION_MANAGER As String = "SYSTEM\CurrentControlSet\Control\Session Manager"
''' <summary>
''' Windows creates this key only while component servicing waits for a restart. Its existence, not
''' any value under it, is the signal.
''' </summary>
Public REGISTRY_PATH_LM_SOFTWARE_MICROSOFT_WINDOWS_CURRENTVERSION_COMPONENTBASEDSERVICING_REBOOTPENDING As String = "Software\Microsoft\Windows\CurrentVersion\Component Based Servicing\RebootPending"

#End Region
#Region " GarbeVo "

''' <summary>
''' The path has no hive and no leading backslash and starts at Software, so it is opened relative
''' to whichever root hive the caller picks.
''' </summary>
Public REGISTRY_PARTIAL_PATH_Software_GarbeVo As String = "Software\GarbeVo"
''' <summary>
''' Unlike REGISTRY_PARTIAL_PATH_Software_GarbeVo, these paths start at GarbeVo with no Software
''' segment. Appending one to that path would repeat GarbeVo.
''' </summary>
Public REGISTRY_PARTIAL_PATH_GarbeVo_Connettori As String = "GarbeVo\Connettori"
''' <summary>
''' Each path spells out its parent in full rather than being built by joining. Renaming a parent
''' segment therefore means editing every descendant string as well.
''' </summary>
Public REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_LanleRixCon As String = "GarbeVo\Connettori\LanleRixCon"
Public REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_LanleRixCon_Aggiornamento As String = "GarbeVo\Connettori\LanleRixCon\Aggiornamento"
Public REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_BrariDex As String = "GarbeVo\Connettori\BrariDex"
Public REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_BrariDex_Aggiornamento As String = "GarbeVo\Connettori\BrariDex\Aggiornamento"
Public REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_DormeNix As String = "GarbeVo\Connettori\DormeNix"
#End Region
#End Region

#Region " Valori di default "

''' <summary>
''' Guid is a structure, so this field keeps its own copy of GUID_NULLO, taken when this initializer
''' runs. Assigning GUID_NULLO later does not change it.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_ModuloStampa_SIDModuloStampaSelezionato As Guid = GUID_NULLO

#End Region

#Region " Nomi di valori "

''' <summary>
''' Titolo is also the string of REGISTRY_KEY_CU_GRAFICI_TITOLO. A key and a value may share a name,
''' because the registry keeps key names and value names apart.
''' </summary>
Public REGISTRY_VALUE_TITOLO As String = "Titolo"
Public REGISTRY_VALUE_PATH As String = "Path"
''' <summary>
''' Icona has no remote-control counterpart; only IconaStringa is shared with that group.
''' </summary>
Public REGISTRY_VALUE_ICONA As String = "Icona"
Public REGISTRY_VALUE_ICONASTRINGA As String = "IconaStringa"
Public REGISTRY_VALUE_STRINGAPARAMETRI As String = "StringaParametri"
Public REGISTRY_VALUE_STRINGAPARAMETRISENDKEYS As String = "StringaParametriSendKeys"

Public REGISTRY_VALUE_FORMATO_DATA_ORA_LUNGA As String = "FormatoDataOraLunga"
Public REGISTRY_VALUE_FORMATO_DATA_ORA_BREVE As String = "FormatoDataOraBreve"
Public REGISTRY_VALUE_FORMATO_DATA_LUNGA As String = "FormatoDataLunga"
Public REGISTRY_VALUE_FORMATO_DATA_BREVE As String = "FormatoDataBreve"
Public REGISTRY_VALUE_FORMATO_INTERVALLO_LUNGO As String = "FormatoIntervalloLungo"
Public REGISTRY_VALUE_FORMATO_INTERVALLO_BREVE As String = "FormatoIntervalloBreve"

Public REGISTRY_VALUE_ALLARME_CHIAMATE As String = "AllarmeChiamate"
''' <summary>
''' The ConnectionTimeOut string appears four times: here, in the Avanzate group and in both
''' connector regions below. The keys they are paired with decide whether these reach one stored
''' value or several.
''' </summary>
Public REGISTRY_VALUE_CONNECTION_TIME_OUT As String = "ConnectionTimeOut"

Public REGISTRY_VALUE_SALTA_AUTOUPDATE_IN_AVVIO As String = "SaltaAutoUpdateInAvvio"
Public REGISTRY_VALUE_ESEGUI_AUTOUPDATE_IN_AVVIO As String = "EseguiAutoUpdateInAvvio"
Public REGISTRY_VALUE_ULTIMA_FASE_AUTOUPDATE_ESEGUITA As String = "UltimaFaseAutoUpdateEseguita"

Public REGISTRY_VALUE_NUMERO_MASSIMO_OGGETTI_CREABILI_CONTEMPORANEAMENTE As String = "NumeroMassimoOggettiCreabiliContemporaneamente"
Public REGISTRY_VALUE_QUERY_CHIAMATE_CORRENTE As String = "QueryChiamateCorrente"

Public REGISTRY_VALUE_ULTIMA_STAMPANTE_UTILIZZATA As String = "UltimaStampanteUtilizzata"
Public REGISTRY_VALUE_ULTIMO_FORMATO_CARTA_UTILIZZATO As String = "UltimoFormatoCartaUtilizzato"
Public REGISTRY_VALUE_ULTIMO_ORIENTAMENTO_LANDSCAPE_UTILIZZATO As String = "UltimoOrientamentoLandscapetUtilizzato"
Public REGISTRY_VALUE_ULTIMA_ROTAZIONE_MODULO_UTILIZZATA As String = "UltimoRotazioneModuloUtilizzata"

Public REGISTRY_VALUE_ORDINA_HARDWARE_PER_TIPO_PRODUTTORE_MODELLO As String = "OrdinaHardwarePerTipoProduttoreModello"

Public REGISTRY_VALUE_PENDING_FILE_RENAME_OPERATIONS As String = "PendingFileRenameOperations"

#End Region
#Region " REGISTRY_VALUE_OpenConnector "

''' <summary>
''' This region and the later one with the same title share ConnectionTimeOut, AsyncQueryTimeOut and
''' SleepThreadTimeOut. Under the same key, a stored value is reachable through either field.
''' </summary>
Public REGISTRY_VALUE_OpenConnector_ServiceName As String = "ServiceName"
Public REGISTRY_VALUE_OpenConnector_ConnectorType As String = "ConnectorType"
Public REGISTRY_VALUE_OpenConnector_ConnectorName As String = "ConnectorName"
''' <summary>
''' ProductVersion and HomeDirectory are repeated without the prefix a few lines below. The strings
''' match, so either field addresses the same value.
''' </summary>
Public REGISTRY_VALUE_OpenConnector_ProductVersion As String = "ProductVersion"
Public REGISTRY_VALUE_OpenConnector_ProductCode As String = "ProductCode"
Public REGISTRY_VALUE_OpenConnector_HomeDirectory As String = "HomeDirectory"
Public REGISTRY_VALUE_OpenConnector_LogiXDBServerName As String = "LogiXDBServerName"
Public REGISTRY_VALUE_OpenConnector_LogiXDBName As String = "LogiXDBName"
Public REGISTRY_VALUE_OpenConnector_AsyncQueryTimeOut As String = "AsyncQueryTimeOut"
Public REGISTRY_VALUE_OpenConnector_ConnectionTimeOut As String = "ConnectionTimeOut"
Public REGISTRY_VALUE_OpenConnector_SleepThreadTimeOut As String = "SleepThreadTimeOut"
Public REGISTRY_VALUE_Debug As String = "Debug"
Public REGISTRY_VALUE_ProductVersion As String = "ProductVersion"
Public REGISTRY_VALUE_HomeDirectory As String = "HomeDirectory"
#End Region
#Region " REGISTRY_VALUE_OpenAutomator "

''' <summary>
''' Takes the string from REGISTRY_VALUE_PERCORSO_AGGIORNAMENTI when the instance is constructed.
''' Reassigning that member afterwards does not update this field.
''' </summary>
Public REGISTRY_VALUE_PercorsoAggiornamenti As String = REGISTRY_VALUE_PERCORSO_AGGIORNAMENTI

#End Region
#Region " REGISTRY_VALUE_OpenConnector "

Public REGISTRY_VALUE_NomeConnettore As String = "NomeConnettore"
Public REGISTRY_VALUE_GUIDConnettore As String = "GUIDConnettore"
Public REGISTRY_VALUE_AsyncQueryTimeOut As String = "AsyncQueryTimeOut"
Public REGISTRY_VALUE_ConnectionTimeOut As String = "ConnectionTimeOut"
Public REGISTRY_VALUE_SleepThreadTimeOut As String = "SleepThreadTimeOut"
Public REGISTRY_VALUE_NomeServerLanleRix As String = "NomeServerLanleRix"
Public REGISTRY_VALUE_NomeDataBaseLanleRix As String = "NomeDataBaseLanleRix"
Public REGISTRY_VALUE_NomeServerRALBETO As String = "NomeServerRALBETO"
Public REGISTRY_VALUE_NomeDataBaseRALBETO As String = "NomeDataBaseRALBETO"
Public REGISTRY_VALUE_AccountUtente As String = "AccountUtente"
Public REGISTRY_VALUE_DominioUtente As String = "DominioUtente"
Public REGISTRY_VALUE_VersioneHash As String = "VersioneHash"
Public REGISTRY_VALUE_TokenUtente As String = "TokenUtente"
''' <summary>
''' FormatoDataOraLunga and FormatoDataLunga match the Avanzate names. The two Corta names here
''' differ from its Breve names, so the short formats here and there are separate stored values.
''' </summary>
Public REGISTRY_VALUE_FormatoDataOraLunga As String = "FormatoDataOraLunga"
Public REGISTRY_VALUE_FormatoDataOraCorta As String = "FormatoDataOraCorta"
Public REGISTRY_VALUE_FormatoDataLunga As String = "FormatoDataLunga"
Public REGISTRY_VALUE_FormatoDataCorta As String = "FormatoDataCorta"
Public REGISTRY_VALUE_TipoAccount As String = "TipoAccount"
Public REGISTRY_VALUE_TipoLogging As String = "TipoLogging"
Public REGISTRY_VALUE_GiorniCancellazioneLog As String = "GiorniCancellazioneLog"
''' <summary>
''' Equals the Avanzate DefaultCulture name, so both fields address the same value under a shared
''' key.
''' </summary>
Public REGISTRY_VALUE_DefaultCulture As String = "DefaultCulture"
Public REGISTRY_VALUE_UltimaEsecuzioneProcesso As String = "UltimaEsecuzioneProcesso"

''' <summary>
''' The AC group and the AI group below use the same ten suffixes: Abilitato, OraInizio,
''' RipetiOgniMinuti and seven Sw names from Lun to Dom. A name in one group turns into its partner
''' by swapping the two-letter prefix.
''' </summary>
Public REGISTRY_VALUE_ACAbilitato As String = "ACAbilitato"
Public REGISTRY_VALUE_ACOraInizio As String = "ACOraInizio"
Public REGISTRY_VALUE_ACRipetiOgniMinuti As String = "ACRipetiOgniMinuti"
Public REGISTRY_VALUE_ACSwLun As String = "ACSwLun"
Public REGISTRY_VALUE_ACSwMar As String = "ACSwMar"
Public REGISTRY_VALUE_ACSwMer As String = "ACSwMer"
Public REGISTRY_VALUE_ACSwGio As String = "ACSwGio"
Public REGISTRY_VALUE_ACSwVen As String = "ACSwVen"
Public REGISTRY_VALUE_ACSwSab As String = "ACSwSab"
Public REGISTRY_VALUE_ACSwDom As String = "ACSwDom"

Public REGISTRY_VALUE_AIAbilitato As String = "AIAbilitato"
Public REGISTRY_VALUE_AIOraInizio As String = "AIOraInizio"
Public REGISTRY_VALUE_AIRipetiOgniMinuti As String = "AIRipetiOgniMinuti"
Public REGISTRY_VALUE_AISwLun As String = "AISwLun"
Public REGISTRY_VALUE_AISwMar As String = "AISwMar"
Public REGISTRY_VALUE_AISwMer As String = "AISwMer"
Public REGISTRY_VALUE_AISwGio As String = "AISwGio"
Public REGISTRY_VALUE_AISwVen As String = "AISwVen"
Public REGISTRY_VALUE_AISwSab As String = "AISwSab"
Public REGISTRY_VALUE_AISwDom As String = "AISwDom"

Public REGISTRY_VALUE_TipoAggiornamento As String = "TipoAggiornamento"
Public REGISTRY_VALUE_DominioWorkgroupLimite As String = "DominioWorkgroupLimite"
Public REGISTRY_VALUE_CreaMacchineNuoveInCarico As String = "CreaMacchineNuoveInCarico"
Public REGISTRY_VALUE_LimiteMacchineNuoveInCarico As String = "LimiteMacchineNuoveInCarico"
Public REGISTRY_VALUE_SIDOrganizzazioneLimite As String = "SIDOrganizzazioneLimite"

#End Region
#Region " DimensioniFinestre "

''' <summary>
''' These value names are shared by every window below, and each window has its own key name. Only
''' the main and print windows define position and maximized defaults; the rest define width and
''' height only.
''' </summary>
Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE As String = "DimensioneFinestre"

Public REGISTRY_VALUE_FORM_TOP As String = "FormTop"
Public REGISTRY_VALUE_FORM_LEFT As String = "FormLeft"
Public REGISTRY_VALUE_FORM_WIDTH As String = "FormWidth"
Public REGISTRY_VALUE_FORM_HEIGHT As String = "FormHeight"
Public REGISTRY_VALUE_FORM_MAXIMIZED As String = "FormMaximized"
''' <summary>
''' Only the main-window group defines defaults and bounds for AssetWidth and AssetVisible. No other
''' window here gives them a starting value.
''' </summary>
Public REGISTRY_VALUE_ASSET_WIDTH As String = "AssetWidth"
Public REGISTRY_VALUE_ASSET_VISIBLE As String = "AssetVisible"
#Region " FinestraMDIMain "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN As String = "FinestraMDIMain"

''' <summary>
''' −1 is both the default and the minimum, so it is the only negative position the range admits.
''' The print window follows the same rule.
''' </summary>
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_DEFAULT As Integer = -1
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_MINVALUE As Integer = -1
''' <summary>
''' Top and left may go up to 10000. The same ceiling applies to every window's width and height
''' except the two groups that set tighter bounds.
''' </summary>
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_MAXVALUE As Integer = 10000

Public REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_DEFAULT As Integer = -1
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_MINVALUE As Integer = -1
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_MAXVALUE As Integer = 10000

Public REGISTRY_VALUE_FINESTRA_MDIMAIN_MAXIMIZED_DEFAULT As Boolean = False

''' <summary>
''' A width of 0 lies inside 0–10000, so a range test alone lets a stored zero through. The same
''' holds for height and for every window using these bounds.
''' </summary>
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_DEFAULT As Integer = 100
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_MINVALUE As Integer = 0
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_MAXVALUE As Integer = 10000

Public REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_DEFAULT As Integer = 100
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_MINVALUE As Integer = 0
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_MAXVALUE As Integer = 10000

''' <summary>
''' The default equals the minimum, so the panel starts at its narrowest allowed width of 300.
''' </summary>
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_DEFAULT As Integer = 300
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_MINVALUE As Integer = 300
Public REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_MAXVALUE As Integer = 600

Public REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_VISIBLE_DEFAULT As Boolean = True

#End Region
#Region " FinestraStampa "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA As String = "FinestraStampa"

''' <summary>
''' The print window copies the main window's numbers for position, size and the maximized flag, but
''' has no asset settings.
''' </summary>
Public REGISTRY_VALUE_FINESTRA_STAMPA_TOP_DEFAULT As Integer = -1
Public REGISTRY_VALUE_FINESTRA_STAMPA_TOP_MINVALUE As Integer = -1
Public REGISTRY_VALUE_FINESTRA_STAMPA_TOP_MAXVALUE As Integer = 10000

Public REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_DEFAULT As Integer = -1
Public REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_MINVALUE As Integer = -1
Public REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_MAXVALUE As Integer = 10000

Public REGISTRY_VALUE_FINESTRA_STAMPA_MAXIMIZED_DEFAULT As Boolean = False

Public REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_DEFAULT As Integer = 100
Public REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_MINVALUE As Integer = 0
Public REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_MAXVALUE As Integer = 10000

Public REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_DEFAULT As Integer = 100
Public REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_MINVALUE As Integer = 0
Public REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_MAXVALUE As Integer = 10000

#End Region
#Region " FinestraAssegnaChiamata "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_ASSEGNA_CHIAMATA As String = "FinestraAssegnaChiamata"

''' <summary>
''' From here on the fields follow another naming scheme: REGISTRY_DEFAULT_VALUE_,
''' REGISTRY_MIN_VALUE_ and REGISTRY_MAX_VALUE_ come before the window name. Above, the window name
''' comes first and is followed by _DEFAULT, _MINVALUE and _MAXVALUE, so a search for a window's
''' fields has to try both forms.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT As Integer = 10000

#End Region
#Region " FinestraDiagrammaChiamateDipendenti "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI As String = "FinestraDiagrammaChiamateDipendenti"

''' <summary>
''' Like most windows here, this one starts at 100 by 100 with bounds of 0 to 10000. The numbers are
''' written out in each group, so a change meant for all windows has to be repeated in every one.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_CHIAMATE_DIPENDENTI_HEIGHT As Integer = 10000

#End Region
#Region " FinestraDiagrammaPianoOperativo "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO As String = "FinestraDiagrammaPianoOperativo"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_DIAGRAMMA_PIANO_OPERATIVO_HEIGHT As Integer = 10000

#End Region
#Region " FinestraDirittiDatabase "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_DIRITTI_DATABASE As String = "FinestraDirittiDatabase"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_DIRITTI_DATABASE_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_DIRITTI_DATABASE_HEIGHT As Integer = 10000

#End Region
#Region " FinestraGestioneColonneListView "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_GESTIONE_COLONNE As String = "FinestraGestioneColonne"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_GESTIONE_COLONNE_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_GESTIONE_COLONNE_HEIGHT As Integer = 10000

#End Region
#Region " FinestraListaTemplateMessaggi "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_TEMPLATE_MESSAGGI As String = "FinestraListaTemplateMessaggi"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_TEMPLATE_MESSAGGI_HEIGHT As Integer = 10000

#End Region
#Region " FinestraLog "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LOG As String = "FinestraLog"

''' <summary>
''' This plain log window is separate from FinestraLogErroriImportTemplateStampa. That group sets
''' tighter bounds, while this one keeps the usual 0–10000.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_LOG_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LOG_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LOG_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LOG_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LOG_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LOG_HEIGHT As Integer = 10000

#End Region
#Region " FinestraMembriRuoloDatabase "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MEMBRI_RUOLO_DATABASE As String = "FinestraMembriRuoloDatabase"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_MEMBRI_RUOLO_DATABASE_HEIGHT As Integer = 10000

#End Region
#Region " FinestraBozzaPianoOperativo "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_BOZZA_PIANO_OPERATIVO As String = "FinestraBozzaPianoOperativo"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT As Integer = 10000

#End Region
#Region " FinestraRicercaNodoInStruttura "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_RICERCA_NODO_IN_STRUTTURA As String = "FinestraRicercaNodoInStruttura"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_RICERCA_NODO_IN_STRUTTURA_HEIGHT As Integer = 10000

#End Region
#Region " FinestraSfogliaStruttura "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_SFOGLIA_STRUTTURA As String = "FinestraSfogliaStruttura"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_SFOGLIA_STRUTTURA_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_SFOGLIA_STRUTTURA_HEIGHT As Integer = 10000

#End Region
#Region " FinestraListaAccessori "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_ACCESSORI As String = "FinestraListaAccessori"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_ACCESSORI_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_ACCESSORI_HEIGHT As Integer = 10000

#End Region
#Region " FinestraTemplateMessaggioMail "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL As String = "FinestraTemplateMessaggioMail"

''' <summary>
''' The mail template window and the mail message window below use separate keys with identical
''' numbers. Resizing one stores nothing for the other.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_TEMPLATE_MESSAGGIO_MAIL_HEIGHT As Integer = 10000

#End Region
#Region " FinestraMessaggioMail "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MESSAGGIO_MAIL As String = "FinestraMessaggioMail"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_MESSAGGIO_MAIL_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_MESSAGGIO_MAIL_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_MESSAGGIO_MAIL_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_MESSAGGIO_MAIL_HEIGHT As Integer = 10000

#End Region
#Region " FinestraWizardTemplateMessaggio "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_WIZARD_TEMPLATE_MESSAGGIO As String = "FinestraWizardTemplateMessaggio"

''' <summary>
''' The wizard window starts at 740 by 500, much larger than the 100 by 100 most other windows start
''' with, under the usual 0–10000 bounds.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_WIZARD_TEMPLATE_MESSAGGIO_WIDTH As Integer = 740
Public REGISTRY_MIN_VALUE_FINESTRA_WIZARD_TEMPLATE_MESSAGGIO_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_WIZARD_TEMPLATE_MESSAGGIO_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_WIZARD_TEMPLATE_MESSAGGIO_HEIGHT As Integer = 500
Public REGISTRY_MIN_VALUE_FINESTRA_WIZARD_TEMPLATE_MESSAGGIO_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_WIZARD_TEMPLATE_MESSAGGIO_HEIGHT As Integer = 10000

#End Region
#Region " FinestraListaAmministratoriGlobali "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_AMMINISTRATORI_GLOBALI As String = "FinestraListaAmministratoriGlobali"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_AMMINISTRATORI_GLOBALI_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_AMMINISTRATORI_GLOBALI_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_AMMINISTRATORI_GLOBALI_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_AMMINISTRATORI_GLOBALI_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_AMMINISTRATORI_GLOBALI_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_AMMINISTRATORI_GLOBALI_HEIGHT As Integer = 10000

#End Region
#Region " FinestraListaAmministratoriLocali "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_AMMINISTRATORI_LOCALI As String = "FinestraListaAmministratoriLocali"

''' <summary>
''' Local and global administrator lists keep separate keys with the same numbers, so each remembers
''' its own size.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_AMMINISTRATORI_LOCALI_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_AMMINISTRATORI_LOCALI_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_AMMINISTRATORI_LOCALI_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_AMMINISTRATORI_LOCALI_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_AMMINISTRATORI_LOCALI_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_AMMINISTRATORI_LOCALI_HEIGHT As Integer = 10000

#End Region
#Region " FinestraListaInterfacceDiRete "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_INTERFACCE_DI_RETE As String = "FinestraListaInterfacceDiRete"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_INTERFACCE_DI_RETE_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_INTERFACCE_DI_RETE_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_INTERFACCE_DI_RETE_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_INTERFACCE_DI_RETE_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_INTERFACCE_DI_RETE_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_INTERFACCE_DI_RETE_HEIGHT As Integer = 10000

#End Region
#Region " FinestraListaDischiFisici "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_DISCHI_FISICI As String = "FinestraListaDischiFisici"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_DISCHI_FISICI_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_DISCHI_FISICI_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_DISCHI_FISICI_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_DISCHI_FISICI_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_DISCHI_FISICI_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_DISCHI_FISICI_HEIGHT As Integer = 10000

#End Region
#Region " FinestraListaDischiLogici "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_DISCHI_LOGICI As String = "FinestraListaDischiLogici"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_DISCHI_LOGICI_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_DISCHI_LOGICI_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_DISCHI_LOGICI_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_DISCHI_LOGICI_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_DISCHI_LOGICI_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_DISCHI_LOGICI_HEIGHT As Integer = 10000

#End Region
#Region " FinestraProprietàTipoProblema "

''' <summary>
''' The stored key keeps the accented à, although the field name writes PROPRIETA. Registry names
''' are Unicode and must match this string as written.
''' </summary>
Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_PROPRIETA_TIPO_PROBLEMA As String = "FinestraProprietàTipoProblema"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_PROPRIETA_TIPO_PROBLEMA_WIDTH As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_PROPRIETA_TIPO_PROBLEMA_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_PROPRIETA_TIPO_PROBLEMA_WIDTH As Integer = 10000

Public REGISTRY_DEFAULT_VALUE_FINESTRA_PROPRIETA_TIPO_PROBLEMA_HEIGHT As Integer = 100
Public REGISTRY_MIN_VALUE_FINESTRA_PROPRIETA_TIPO_PROBLEMA_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_PROPRIETA_TIPO_PROBLEMA_HEIGHT As Integer = 10000

#End Region
#Region " FinestraLogErroriImportTemplateStampa "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LOG_ERRORI_IMPORT_TEMPLATE_STAMPA As String = "FinestraLogErroriImportTemplateStampa"

''' <summary>
''' These bounds are tighter than the other windows': width at most 900 and height at most 700.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_LOG_ERRORI_IMPORT_TEMPLATE_STAMPA_WIDTH As Integer = 600
Public REGISTRY_MIN_VALUE_FINESTRA_LOG_ERRORI_IMPORT_TEMPLATE_STAMPA_WIDTH As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LOG_ERRORI_IMPORT_TEMPLATE_STAMPA_WIDTH As Integer = 900

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LOG_ERRORI_IMPORT_TEMPLATE_STAMPA_HEIGHT As Integer = 400
Public REGISTRY_MIN_VALUE_FINESTRA_LOG_ERRORI_IMPORT_TEMPLATE_STAMPA_HEIGHT As Integer = 0
Public REGISTRY_MAX_VALUE_FINESTRA_LOG_ERRORI_IMPORT_TEMPLATE_STAMPA_HEIGHT As Integer = 700

#End Region
#Region " FinestraListaConnettoriOpen "

Public REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_LISTA_CONNETTORI_OPEN As String = "FinestraListaConnettoriOpen"

Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_CONNETTORI_OPEN_WIDTH As Integer = 735
''' <summary>
''' Default, minimum and maximum are all 735, which fixes the width. Only the height may vary, from
''' 330 to 600.
''' </summary>
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_CONNETTORI_OPEN_WIDTH As Integer = 735
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_CONNETTORI_OPEN_WIDTH As Integer = 735

''' <summary>
''' The height starts at 400, inside 330–600, so a range test rejects a stored 300 or 700. With
''' width fixed at 735, any other stored width fails as well.
''' </summary>
Public REGISTRY_DEFAULT_VALUE_FINESTRA_LISTA_CONNETTORI_OPEN_HEIGHT As Integer = 400
Public REGISTRY_MIN_VALUE_FINESTRA_LISTA_CONNETTORI_OPEN_HEIGHT As Integer = 330
Public REGISTRY_MAX_VALUE_FINESTRA_LISTA_CONNETTORI_OPEN_HEIGHT As Integer = 600

#End Region

#End Region

#Region " Variabili private "

''' <summary>
''' This is an instance field initializer, so each ChiaviRegistro builds its own ModuliComuni when
''' constructed.
''' </summary>
Private MetodiComuni_internal As New LanleRix.ModuliComuni.ModuliComuni(30)

#End Region

End Class

' Stand-in for the parts of the charting control System.Windows.Forms.DataVisualization.Charting that
' hold a chart's content: series and their points, drawing areas with their axes, legends, titles and
' the enums the program names. Mono's assembly of that name throws NotImplementedException, and no
' package serves it for net48. Only the members that parts 004 and 010 call, written from their
' callers; Chart.vb draws them.

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only some of the library's members are here, and their numbers differ from the library's,
    ''' where Solid comes last after Dash and Dot. Only the names carry over.
    ''' </summary>
    Public Enum ChartDashStyle
        NotSet
        Solid
        Dash
        Dot
    End Enum

    Public Enum GradientStyle
        None
        LeftRight
    End Enum

    Public Enum ChartHatchStyle
        None
    End Enum

    Public Enum ChartColorPalette
        None
        BrightPastel
    End Enum

    Public Enum Docking
        Top
        Right
        Bottom
    End Enum

    Public Enum TextStyle
        [Default]
    End Enum

    Public Enum TextOrientation
        Auto
    End Enum

    Public Enum BorderSkinStyle
        None
        FrameTitle8
    End Enum

    Public Enum TextAntiAliasingQuality
        Normal
    End Enum

    Public Enum AntiAliasingStyles
        None
        Text
        All
    End Enum

    Public Enum SeriesChartType
        Column
        Line
        Pie
    End Enum

    Public Enum LabelOutsidePlotAreaStyle
        No
        Yes
    End Enum

    ''' <summary>A collection of chart elements; Add(name) makes and adds a new element of that name.</summary>
    Public Class ElementiGrafico(Of T As {ElementoGrafico, New})
        Inherits Collections.ObjectModel.Collection(Of T)

        ''' <summary>
        ''' Duplicate names are added without a check, whereas the library's named collections
        ''' reject a second element with the same name.
        ''' </summary>
        Public Overridable Overloads Function Add(nome As String) As T
            Dim e As New T
            e.Name = nome
            MyBase.Add(e)
            Return e
        End Function

        Default Public Overloads ReadOnly Property Item(nome As String) As T
            Get
                ' A name that matches no element gives Nothing here, unlike the library, which
                ' throws ArgumentException. Chart.vb's Is Nothing checks on ChartAreas and Legends
                ' rely on this.
                Return Me.FirstOrDefault(Function(e) e.Name = nome)
            End Get
        End Property
    End Class

    ''' <summary>What areas, legends and titles share: a name, back colour and border, a shadow.</summary>
    Public MustInherit Class ElementoGrafico
        Public Property Name As String = ""
        Public Property BackColor As Drawing.Color = Drawing.Color.Empty
        Public Property BackSecondaryColor As Drawing.Color = Drawing.Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property BackHatchStyle As ChartHatchStyle
        Public Property BorderColor As Drawing.Color = Drawing.Color.Empty
        Public Property BorderDashStyle As ChartDashStyle
        Public Property BorderWidth As Integer = 1
        Public Property ShadowColor As Drawing.Color = Drawing.Color.Empty
        Public Property ShadowOffset As Integer
    End Class

    Public Class Title
        Inherits ElementoGrafico

        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property Font As Drawing.Font = New Drawing.Font("Microsoft Sans Serif", 8)
        Public Property ForeColor As Drawing.Color = Drawing.Color.Black
        Public Property Alignment As Drawing.ContentAlignment = Drawing.ContentAlignment.MiddleCenter
        Public Property Docking As Docking = Docking.Top
        Public Property TextOrientation As TextOrientation
        Public Property TextStyle As TextStyle

        Public Sub New()
        End Sub

        Public Sub New(testo As String)
            Text = testo
        End Sub
    End Class

    Public Class TitleCollection
        Inherits ElementiGrafico(Of Title)

        ''' <summary>Adds a title showing the given text.</summary>
        Public Overrides Function Add(testo As String) As Title
            ' The library's TitleCollection.Add(string) names the new title and leaves its text
            ' empty, whereas here the string becomes the text and Name stays "".
            Dim t As New Title(testo)
            MyBase.Add(t)
            Return t
        End Function
    End Class

    Public Class Legend
        Inherits ElementoGrafico

        Public Property Font As Drawing.Font = New Drawing.Font("Microsoft Sans Serif", 8)
        Public Property ForeColor As Drawing.Color = Drawing.Color.Black
        Public Property Alignment As Drawing.StringAlignment
        Public Property Docking As Docking = Docking.Right

        Public Sub New()
        End Sub

        Public Sub New(nome As String)
            Name = nome
        End Sub
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property LineColor As Drawing.Color = Drawing.Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property LineWidth As Integer = 1
    End Class

    Public Class Axis
        Public Property Title As String = ""
        Public Property TitleFont As Drawing.Font = New Drawing.Font("Microsoft Sans Serif", 8)
        Public Property TitleForeColor As Drawing.Color = Drawing.Color.Black
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MinorGrid As New Grid With {.Enabled = False}
    End Class

    Public Class ChartArea3DStyle
        Public Property Enable3D As Boolean
        Public Property Inclination As Integer
        Public Property Perspective As Integer
        Public Property PointDepth As Integer
        Public Property PointGapDepth As Integer
        Public Property Rotation As Integer
        Public Property WallWidth As Integer
        Public Property IsClustered As Boolean
        Public Property IsRightAngleAxes As Boolean
    End Class

    Public Class ChartArea
        Inherits ElementoGrafico

        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle

        Public Sub New()
        End Sub

        Public Sub New(nome As String)
            Name = nome
        End Sub
    End Class

    ''' <summary>One point: its X value (a label or a number) and its Y value.</summary>
    Public Class DataPoint
        ''' <summary>
        ''' The library's XValue is a Double, whereas here it keeps whatever object was given.
        ''' </summary>
        Public Property XValue As Object
        Public Property YValue As Double

        Public Sub New(x As Object, y As Double)
            XValue = x
            YValue = y
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits Collections.ObjectModel.Collection(Of DataPoint)

        ''' <summary>Adds a point and gives its index.</summary>
        Public Function AddXY(xValue As Object, yValue As Object) As Integer
            Add(New DataPoint(xValue, Convert.ToDouble(yValue)))
            Return Count - 1
        End Function
    End Class

    Public Class SmartLabelStyle
        Public Property AllowOutsidePlotArea As LabelOutsidePlotAreaStyle = LabelOutsidePlotAreaStyle.Yes
    End Class

    Public Class Series
        Inherits ElementoGrafico

        Friend ReadOnly ProprietàPersonalizzate As New Dictionary(Of String, String)

        Public ReadOnly Property Points As New DataPointCollection
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property Color As Drawing.Color = Drawing.Color.Empty
        Public Property Palette As ChartColorPalette
        Public Property LabelForeColor As Drawing.Color = Drawing.Color.Black
        Public Property LabelBorderDashStyle As ChartDashStyle
        Public Property IsValueShownAsLabel As Boolean
        Public ReadOnly Property SmartLabelStyle As New SmartLabelStyle

        Public Sub New()
        End Sub

        Public Sub New(nome As String)
            Name = nome
        End Sub

        ''' <summary>A custom property by name (e.g. "PieLabelStyle"); Nothing removes it.</summary>
        Default Public Property Item(nome As String) As String
            Get
                Dim valore As String = Nothing
                ProprietàPersonalizzate.TryGetValue(nome, valore)
                Return valore
            End Get
            Set(value As String)
                If value Is Nothing Then ProprietàPersonalizzate.Remove(nome) Else ProprietàPersonalizzate(nome) = value
            End Set
        End Property
    End Class

End Namespace

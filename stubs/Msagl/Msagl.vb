' Stand-in for the graph model (Microsoft.Msagl.Drawing) and the GDI graph viewer
' (Microsoft.Msagl.GraphViewerGdi) of Automatic Graph Layout, whose packages NuGet does not serve here.
' Only the members that the program calls, written from its callers (003's flow diagrams).
' The layout is handed to the served layout core (package AutomaticGraphLayout, layered layout);
' the viewer is a plain renderer: boxes or circles with their labels, edges as straight lines.

Namespace Microsoft.Msagl.Drawing

    ''' <summary>
    ''' Only Box and Circle exist here, while the library's Shape enum has many more, such as
    ''' Ellipse and Diamond.
    ''' </summary>
    Public Enum Shape
        Box
        Circle
    End Enum

    ''' <summary>An ARGB colour; the default value is transparent black.</summary>
    Public Structure Color
        Public ReadOnly A As Byte, R As Byte, G As Byte, B As Byte

        Public Sub New(a As Byte, r As Byte, g As Byte, b As Byte)
            Me.A = a : Me.R = r : Me.G = g : Me.B = b
        End Sub

        Private Shared Function Da(c As System.Drawing.Color) As Color
            Return New Color(c.A, c.R, c.G, c.B)
        End Function

        Friend Function ToGdi() As System.Drawing.Color
            Return System.Drawing.Color.FromArgb(A, R, G, B)
        End Function

        Public Shared ReadOnly Property White As Color
            Get
                Return Da(System.Drawing.Color.White)
            End Get
        End Property
        Public Shared ReadOnly Property Black As Color
            Get
                Return Da(System.Drawing.Color.Black)
            End Get
        End Property
        Public Shared ReadOnly Property Red As Color
            Get
                Return Da(System.Drawing.Color.Red)
            End Get
        End Property
        Public Shared ReadOnly Property Blue As Color
            Get
                Return Da(System.Drawing.Color.Blue)
            End Get
        End Property
        Public Shared ReadOnly Property Azure As Color
            Get
                Return Da(System.Drawing.Color.Azure)
            End Get
        End Property
        Public Shared ReadOnly Property Gray As Color
            Get
                Return Da(System.Drawing.Color.Gray)
            End Get
        End Property
        Public Shared ReadOnly Property LightGray As Color
            Get
                Return Da(System.Drawing.Color.LightGray)
            End Get
        End Property
    End Structure

    Public Class Label
        Public Property FontColor As Color = Color.Black
    End Class

    Public Class NodeAttr
        Public Property Shape As Shape = Shape.Box
        Public Property FillColor As Color = Color.White
        Public Property Color As Color = Color.Black
    End Class

    Public Class Node
        Public Sub New(id As String)
            Me.Id = id
            Me.LabelText = id
        End Sub
        Public ReadOnly Property Id As String
        Public Property LabelText As String
        Public ReadOnly Property Label As New Label
        Public ReadOnly Property Attr As New NodeAttr
    End Class

    Public Class Edge
        ''' <summary>
        ''' The library's Edge has public constructors, but in this stub an edge can only be made
        ''' through Graph.AddEdge.
        ''' </summary>
        Friend Sub New(source As Node, target As Node)
            Me.Source = source : Me.Target = target
        End Sub
        Friend ReadOnly Property Source As Node
        Friend ReadOnly Property Target As Node
    End Class

    ''' <summary>Nodes by id, in the order added, and the edges between them.</summary>
    Public Class Graph
        Private ReadOnly PerId As New Dictionary(Of String, Node)
        Friend ReadOnly Nodi As New List(Of Node)
        Friend ReadOnly Archi As New List(Of Edge)

        Public Sub New(id As String)
            Me.Id = id
        End Sub
        Friend ReadOnly Property Id As String

        ''' <summary>Adds the node; one with the same id replaces the earlier one in the lookup.</summary>
        Public Sub AddNode(node As Node)
            If PerId.ContainsKey(node.Id) Then Nodi.Remove(PerId(node.Id))
            PerId(node.Id) = node
            Nodi.Add(node)
        End Sub

        Public Function FindNode(id As String) As Node
            Dim n As Node = Nothing
            PerId.TryGetValue(id, n)
            Return n
        End Function

        ''' <summary>Adds an edge between two ids; a node not yet in the graph is made for a missing id.</summary>
        Public Function AddEdge(source As String, target As String) As Edge
            Dim e As New Edge(Trova(source), Trova(target))
            Archi.Add(e)
            Return e
        End Function

        Private Function Trova(id As String) As Node
            Dim n As Node = FindNode(id)
            If n Is Nothing Then
                n = New Node(id)
                AddNode(n)
            End If
            Return n
        End Function
    End Class

End Namespace

Namespace Microsoft.Msagl.GraphViewerGdi

    ''' <summary>
    ''' Shows a graph: assigning Graph lays it out (layered, top to bottom) and repaints.
    ''' The scroll area is the size of the drawing.
    ''' </summary>
    Public Class GViewer
        Inherits ScrollableControl

        Private Const Margine As Single = 10
        Private Const Spazio As Single = 6
        Private _Graph As Drawing.Graph
        Private ReadOnly Riquadri As New Dictionary(Of Drawing.Node, RectangleF)
        Private ReadOnly Linee As New List(Of PointF())

        ''' <summary>
        ''' Unlike the library's viewer, this one has no mouse zoom or pan; it only scrolls over the
        ''' drawing.
        ''' </summary>
        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = System.Drawing.Color.White
        End Sub

        ''' <summary>The stand-in has no toolbar; the setting is only kept.</summary>
        Public Property ToolBarIsVisible As Boolean = True

        Public Property Graph As Drawing.Graph
            Get
                Return _Graph
            End Get
            Set(value As Drawing.Graph)
                _Graph = value
                Disponi()
                Invalidate()
            End Set
        End Property

        Private Sub Disponi()
            Riquadri.Clear()
            Linee.Clear()
            If _Graph Is Nothing OrElse _Graph.Nodi.Count = 0 Then
                AutoScrollMinSize = Size.Empty
                Return
            End If

            Dim gg As New Geo.GeometryGraph()
            Dim PerNodo As New Dictionary(Of Drawing.Node, Geo.Node)
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                For Each n As Drawing.Node In _Graph.Nodi
                    Dim m As SizeF = g.MeasureString(If(n.LabelText, ""), Font)
                    Dim w As Double = m.Width + 2 * Spazio, h As Double = m.Height + 2 * Spazio
                    Dim c As ICurve
                    If n.Attr.Shape = Drawing.Shape.Circle Then
                        c = CurveFactory.CreateCircle(Math.Max(w, h) / 2, New Core.Geometry.Point(0, 0))
                    Else
                        c = CurveFactory.CreateRectangle(w, h, New Core.Geometry.Point(0, 0))
                    End If
                    Dim gn As New Geo.Node(c, n)
                    PerNodo(n) = gn
                    gg.Nodes.Add(gn)
                Next
            End Using
            For Each e As Drawing.Edge In _Graph.Archi
                gg.Edges.Add(New Geo.Edge(PerNodo(e.Source), PerNodo(e.Target)))
            Next

            LayoutHelpers.CalculateLayout(gg, New SugiyamaLayoutSettings(), Nothing)
            gg.UpdateBoundingBox()

            Dim bb = gg.BoundingBox
            Dim Punto = Function(p As Core.Geometry.Point) New PointF(CSng(p.X - bb.Left) + Margine, CSng(bb.Top - p.Y) + Margine)
            For Each kv In PerNodo
                Dim nb = kv.Value.BoundingBox
                Dim alto = Punto(New Core.Geometry.Point(nb.Left, nb.Top))
                Riquadri(kv.Key) = New RectangleF(alto.X, alto.Y, CSng(nb.Width), CSng(nb.Height))
            Next
            For Each ge As Geo.Edge In gg.Edges
                If ge.Curve IsNot Nothing Then
                    ' Only the start and end of the laid-out curve are kept, so any bends in the
                    ' routed edge are lost.
                    Linee.Add({Punto(ge.Curve.Start), Punto(ge.Curve.End)})
                Else
                    Linee.Add({Punto(ge.Source.Center), Punto(ge.Target.Center)})
                End If
            Next
            AutoScrollMinSize = New Size(CInt(bb.Width + 2 * Margine), CInt(bb.Height + 2 * Margine))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For Each l As PointF() In Linee
                ' Each edge is a plain straight line with no arrowhead, whereas the library's
                ' viewer draws the routed curve with an arrowhead at the target by default.
                g.DrawLine(Pens.Black, l(0), l(1))
            Next
            Using fmt As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                For Each kv In Riquadri
                    Dim n As Drawing.Node = kv.Key
                    Dim r As RectangleF = kv.Value
                    Using sfondo As New SolidBrush(n.Attr.FillColor.ToGdi()), bordo As New Pen(n.Attr.Color.ToGdi()), testo As New SolidBrush(n.Label.FontColor.ToGdi())
                        If n.Attr.Shape = Drawing.Shape.Circle Then
                            g.FillEllipse(sfondo, r)
                            g.DrawEllipse(bordo, r)
                        Else
                            g.FillRectangle(sfondo, r)
                            g.DrawRectangle(bordo, r.X, r.Y, r.Width, r.Height)
                        End If
                        g.DrawString(If(n.LabelText, ""), Font, testo, r, fmt)
                    End Using
                Next
            End Using
        End Sub

    End Class

End Namespace

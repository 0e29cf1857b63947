' Stand-in for the charting control Chart of System.Windows.Forms.DataVisualization.Charting (with its
' BorderSkin and its Printing manager). Mono's assembly of that name throws NotImplementedException
' from Chart.BeginInit, and no package serves it for net48. Only the members that parts 004 and 010
' call, written from their callers. It draws plainly from what it was given: the back colour, the
' titles, a legend and each series' points as pie slices, columns or a line by its ChartType, with
' the Y axis' major grid; the screen, PrintPaint and SaveImage draw the same picture. Gradients,
' hatches, shadows, skins and 3D are kept but not drawn.

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class BorderSkin
        Public Property SkinStyle As BorderSkinStyle
    End Class

    Public Class PrintingManager
        Private ReadOnly Grafico As Chart

        Friend Sub New(grafico As Chart)
            Me.Grafico = grafico
        End Sub

        Public Property PrintDocument As Drawing.Printing.PrintDocument

        ''' <summary>Draws the chart into the given rectangle of a page.</summary>
        Public Sub PrintPaint(graphics As Graphics, position As Rectangle)
            Grafico.Disegna(graphics, position)
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>Colours given in turn to series (and to a pie's slices) that have none of their own.</summary>
        Private Shared ReadOnly Tavolozza As Color() = {Color.SteelBlue, Color.Orange, Color.MediumSeaGreen, Color.IndianRed,
            Color.MediumPurple, Color.Goldenrod, Color.CadetBlue, Color.Peru, Color.OliveDrab, Color.HotPink}

        ''' <summary>What the last picture was drawn from; a change made to an element repaints the chart.</summary>
        Private FirmaDisegnata As String

        Public ReadOnly Property Series As New ElementiGrafico(Of Series)
        Public ReadOnly Property ChartAreas As New ElementiGrafico(Of ChartArea)
        Public ReadOnly Property Legends As New ElementiGrafico(Of Legend)
        Public ReadOnly Property Titles As New TitleCollection
        Public ReadOnly Property BorderSkin As New BorderSkin
        Public ReadOnly Property Printing As PrintingManager
        Public Property BackSecondaryColor As Color
        Public Property BackGradientStyle As GradientStyle
        Public Property BackHatchStyle As ChartHatchStyle
        Public Property BorderlineColor As Color
        Public Property BorderlineDashStyle As ChartDashStyle
        Public Property BorderlineWidth As Integer = 1
        Public Property AntiAliasing As AntiAliasingStyles = AntiAliasingStyles.All
        Public Property TextAntiAliasingQuality As TextAntiAliasingQuality

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = Color.White
            Printing = New PrintingManager(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>Draws the chart as on screen and writes it to the stream in the given format.</summary>
        Public Sub SaveImage(imageStream As IO.Stream, format As Drawing.Imaging.ImageFormat)
            Using immagine As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                Using g As Graphics = Graphics.FromImage(immagine)
                    Disegna(g, New Rectangle(0, 0, immagine.Width, immagine.Height))
                End Using
                immagine.Save(imageStream, format)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            FirmaDisegnata = Firma()
            Disegna(e.Graphics, ClientRectangle)
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            AddHandler Application.Idle, AddressOf ControllaCambiamenti
        End Sub

        Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
            RemoveHandler Application.Idle, AddressOf ControllaCambiamenti
            MyBase.OnHandleDestroyed(e)
        End Sub

        ''' <summary>
        ''' Each idle pass rebuilds the reflection text of every element and repaints only when it
        ''' differs from what OnPaint last recorded. The library instead invalidates from the
        ''' elements' own property setters, so this stub notices a change only once the message loop
        ''' goes idle.
        ''' </summary>
        Private Sub ControllaCambiamenti(sender As Object, e As EventArgs)
            If Visible AndAlso Firma() <> FirmaDisegnata Then Invalidate()
        End Sub

        ''' <summary>The values of every title, legend, area, series and point, as text.</summary>
        Private Function Firma() As String
            Dim testo As New Text.StringBuilder
            For Each elenco As IEnumerable In New IEnumerable() {Titles, Legends, ChartAreas, Series}
                AggiungiValori(elenco, testo)
            Next
            Return testo.ToString()
        End Function

        Private Shared Sub AggiungiValori(oggetto As Object, testo As Text.StringBuilder)
            If TypeOf oggetto Is IEnumerable Then
                For Each elemento As Object In DirectCast(oggetto, IEnumerable)
                    AggiungiValori(elemento, testo)
                Next
            End If
            If TypeOf oggetto Is Series Then testo.Append(String.Join(",", DirectCast(oggetto, Series).ProprietàPersonalizzate))
            For Each p As Reflection.PropertyInfo In oggetto.GetType().GetProperties()
                If p.GetIndexParameters().Length > 0 Then Continue For
                Dim valore As Object = p.GetValue(oggetto)
                ' Axes, grids, 3D styles and points are followed into their own values.
                If valore IsNot Nothing AndAlso valore.GetType().Assembly Is GetType(Chart).Assembly AndAlso Not valore.GetType().IsEnum Then
                    AggiungiValori(valore, testo)
                Else
                    testo.Append(valore).Append("|")
                End If
            Next
        End Sub

        Private Function ColoreSerie(s As Series) As Color
            Return If(s.Color.IsEmpty, Tavolozza(Series.IndexOf(s) Mod Tavolozza.Length), s.Color)
        End Function

        ''' <summary>
        ''' Only Dash and Dot change the pen, so NotSet gives a solid line here, while the library
        ''' draws no line at all for a NotSet dash style.
        ''' </summary>
        Private Shared Function Penna(colore As Color, larghezza As Integer, stile As ChartDashStyle) As Pen
            Dim p As New Pen(colore, Math.Max(larghezza, 1))
            If stile = ChartDashStyle.Dash Then p.DashStyle = DashStyle.Dash
            If stile = ChartDashStyle.Dot Then p.DashStyle = DashStyle.Dot
            Return p
        End Function

        Private Shared Sub Riempi(g As Graphics, colore As Color, r As Rectangle)
            If colore.IsEmpty Then Return
            Using pennello As New SolidBrush(colore)
                g.FillRectangle(pennello, r)
            End Using
        End Sub

        ''' <summary>Draws the whole chart into the rectangle r.</summary>
        Friend Sub Disegna(g As Graphics, r As Rectangle)
            If AntiAliasing = AntiAliasingStyles.All Then g.SmoothingMode = SmoothingMode.AntiAlias
            Riempi(g, BackColor, r)
            Dim resto As Rectangle = r
            resto.Inflate(-4, -4)

            For Each t As Title In Titles
                If Not t.Visible OrElse String.IsNullOrEmpty(t.Text) Then Continue For
                Dim altezza As Integer = CInt(g.MeasureString(t.Text, t.Font, resto.Width).Height) + 4
                Dim riga As New Rectangle(resto.Left, resto.Top, resto.Width, altezza)
                If t.Docking = Docking.Bottom Then riga.Y = resto.Bottom - altezza Else resto.Y += altezza
                resto.Height -= altezza
                Riempi(g, t.BackColor, riga)
                Dim allineamento As StringAlignment = StringAlignment.Center
                If t.Alignment.ToString().EndsWith("Left") Then allineamento = StringAlignment.Near
                If t.Alignment.ToString().EndsWith("Right") Then allineamento = StringAlignment.Far
                Using pennello As New SolidBrush(t.ForeColor), formato As New StringFormat With {.Alignment = allineamento, .LineAlignment = StringAlignment.Center}
                    g.DrawString(t.Text, t.Font, pennello, riga, formato)
                End Using
            Next

            For Each l As Legend In Legends
                resto = DisegnaLegenda(g, l, resto)
            Next

            Dim aree As List(Of ChartArea) = ChartAreas.ToList()
            For i As Integer = 0 To aree.Count - 1
                Dim altezza As Integer = resto.Height \ aree.Count
                Dim zona As New Rectangle(resto.Left, resto.Top + i * altezza, resto.Width, altezza)
                Dim area As ChartArea = aree(i)
                Riempi(g, area.BackColor, zona)
                Dim serie As List(Of Series) = Series.Where(Function(s) s.ChartArea = area.Name OrElse (area Is aree(0) AndAlso ChartAreas(s.ChartArea) Is Nothing)).ToList()
                Dim torta As Series = serie.FirstOrDefault(Function(s) s.ChartType = SeriesChartType.Pie)
                If torta IsNot Nothing Then DisegnaTorta(g, torta, zona) Else DisegnaAssi(g, area, serie, zona)
            Next
        End Sub

        ''' <summary>The legend's entries: a pie's slices, or the other series of the legend.</summary>
        Private Function VociLegenda(l As Legend) As List(Of KeyValuePair(Of String, Color))
            Dim voci As New List(Of KeyValuePair(Of String, Color))
            For Each s As Series In Series.Where(Function(x) x.Legend = l.Name OrElse (l Is Legends(0) AndAlso Legends(x.Legend) Is Nothing))
                If s.ChartType = SeriesChartType.Pie Then
                    For i As Integer = 0 To s.Points.Count - 1
                        voci.Add(New KeyValuePair(Of String, Color)(CStr(s.Points(i).XValue), Tavolozza(i Mod Tavolozza.Length)))
                    Next
                Else
                    voci.Add(New KeyValuePair(Of String, Color)(s.Name, ColoreSerie(s)))
                End If
            Next
            Return voci
        End Function

        ''' <summary>Draws the legend at its docking side of the rectangle and gives back what is left.</summary>
        Private Function DisegnaLegenda(g As Graphics, l As Legend, resto As Rectangle) As Rectangle
            Dim voci As List(Of KeyValuePair(Of String, Color)) = VociLegenda(l)
            If voci.Count = 0 Then Return resto
            Dim riga As Integer = CInt(l.Font.GetHeight(g)) + 4
            Dim larghezze As List(Of Integer) = voci.Select(Function(v) CInt(g.MeasureString(v.Key, l.Font).Width) + riga + 8).ToList()
            Dim inColonna As Boolean = l.Docking = Docking.Right
            Dim scatola As New Size(If(inColonna, larghezze.Max(), larghezze.Sum()), If(inColonna, riga * voci.Count, riga))
            Dim spostamento As Integer = CInt(l.Alignment)
            Dim posizione As Point
            If inColonna Then
                posizione = New Point(resto.Right - scatola.Width, resto.Top + (resto.Height - scatola.Height) * spostamento \ 2)
                resto.Width -= scatola.Width + 4
            Else
                posizione = New Point(resto.Left + (resto.Width - scatola.Width) * spostamento \ 2, If(l.Docking = Docking.Top, resto.Top, resto.Bottom - riga))
                If l.Docking = Docking.Top Then resto.Y += riga + 4
                resto.Height -= riga + 4
            End If
            Riempi(g, l.BackColor, New Rectangle(posizione, scatola))
            If l.BorderColor.A > 0 AndAlso l.BorderWidth > 0 Then
                Using bordo As Pen = Penna(l.BorderColor, l.BorderWidth, l.BorderDashStyle)
                    g.DrawRectangle(bordo, New Rectangle(posizione, scatola))
                End Using
            End If
            For i As Integer = 0 To voci.Count - 1
                Using colore As New SolidBrush(voci(i).Value), testo As New SolidBrush(l.ForeColor)
                    g.FillRectangle(colore, posizione.X + 4, posizione.Y + 3, riga - 6, riga - 6)
                    g.DrawString(voci(i).Key, l.Font, testo, posizione.X + riga, posizione.Y + 2)
                End Using
                If inColonna Then posizione.Y += riga Else posizione.X += larghezze(i)
            Next
            Return resto
        End Function

        Private Sub DisegnaTorta(g As Graphics, s As Series, zona As Rectangle)
            Dim totale As Double = s.Points.Sum(Function(p) Math.Max(p.YValue, 0))
            If totale <= 0 Then Return
            Dim lato As Integer = CInt(Math.Min(zona.Width, zona.Height) * 0.7)
            Dim cerchio As New Rectangle(zona.Left + (zona.Width - lato) \ 2, zona.Top + (zona.Height - lato) \ 2, lato, lato)
            Dim fuori As Boolean = s("PieLabelStyle") = "Outside"
            Dim inizio As Single = -90
            For i As Integer = 0 To s.Points.Count - 1
                Dim ampiezza As Single = CSng(Math.Max(s.Points(i).YValue, 0) / totale * 360)
                Using fetta As New SolidBrush(Tavolozza(i Mod Tavolozza.Length))
                    g.FillPie(fetta, cerchio, inizio, ampiezza)
                End Using
                Dim angolo As Double = (inizio + ampiezza / 2) * Math.PI / 180
                Dim raggio As Double = lato / 2 * If(fuori, 1.15, 0.6)
                Dim testo As String = CStr(s.Points(i).XValue)
                Dim misura As SizeF = g.MeasureString(testo, Font)
                Using etichetta As New SolidBrush(s.LabelForeColor)
                    g.DrawString(testo, Font, etichetta, CSng(cerchio.Left + lato / 2 + raggio * Math.Cos(angolo) - misura.Width / 2), CSng(cerchio.Top + lato / 2 + raggio * Math.Sin(angolo) - misura.Height / 2))
                End Using
                inizio += ampiezza
            Next
        End Sub

        ''' <summary>Draws the axes, the Y axis' major grid and the columns and lines of the area.</summary>
        Private Sub DisegnaAssi(g As Graphics, area As ChartArea, serie As List(Of Series), zona As Rectangle)
            Dim valori As List(Of Double) = serie.SelectMany(Function(s) s.Points.Select(Function(p) p.YValue)).ToList()
            Dim massimo As Double = If(valori.Count = 0, 1, Math.Max(valori.Max(), 0))
            Dim minimo As Double = If(valori.Count = 0, 0, Math.Min(valori.Min(), 0))
            If massimo = minimo Then massimo = minimo + 1
            Dim altezzaTesto As Integer = CInt(Font.GetHeight(g)) + 2
            ' The scale splits the range into five equal steps without rounding, unlike the
            ' library's automatic axis intervals. For a largest value of 7 and a smallest of 0,
            ' the labels read 0, 1.4, 2.8, 4.2, 5.6 and 7.
            Dim scala As List(Of Double) = Enumerable.Range(0, 6).Select(Function(i) minimo + (massimo - minimo) * i / 5).ToList()
            Dim sinistra As Single = scala.Max(Function(v) g.MeasureString(v.ToString("0.##"), Font).Width) + area.AxisY.TitleFont.GetHeight(g) + 6
            Dim trama As Rectangle = Rectangle.FromLTRB(zona.Left + CInt(sinistra), zona.Top + altezzaTesto, zona.Right - 8, zona.Bottom - altezzaTesto - CInt(area.AxisX.TitleFont.GetHeight(g)) - 6)
            If trama.Width <= 0 OrElse trama.Height <= 0 Then Return
            Dim y As Func(Of Double, Single) = Function(v) CSng(trama.Bottom - (v - minimo) / (massimo - minimo) * trama.Height)

            Using testo As New SolidBrush(ForeColor), destra As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                For Each v As Double In scala
                    If area.AxisY.MajorGrid.Enabled Then
                        Using griglia As Pen = Penna(area.AxisY.MajorGrid.LineColor, area.AxisY.MajorGrid.LineWidth, area.AxisY.MajorGrid.LineDashStyle)
                            g.DrawLine(griglia, trama.Left, y(v), trama.Right, y(v))
                        End Using
                    End If
                    g.DrawString(v.ToString("0.##"), Font, testo, trama.Left - 2, y(v), destra)
                Next
                Using titolo As New SolidBrush(area.AxisX.TitleForeColor), centro As New StringFormat With {.Alignment = StringAlignment.Center}
                    g.DrawString(area.AxisX.Title, area.AxisX.TitleFont, titolo, New RectangleF(trama.Left, trama.Bottom + altezzaTesto + 4, trama.Width, zona.Bottom - trama.Bottom - altezzaTesto - 4), centro)
                    ' The Y axis' title reads upwards along the left edge.
                    Dim stato As GraphicsState = g.Save()
                    g.TranslateTransform(zona.Left, trama.Top + trama.Height / 2.0F)
                    g.RotateTransform(-90)
                    titolo.Color = area.AxisY.TitleForeColor
                    g.DrawString(area.AxisY.Title, area.AxisY.TitleFont, titolo, 0, 0, centro)
                    g.Restore(stato)
                End Using
            End Using
            g.DrawLine(Pens.Black, trama.Left, trama.Top, trama.Left, trama.Bottom)
            g.DrawLine(Pens.Black, trama.Left, y(0), trama.Right, y(0))

            Dim posti As Integer = serie.Select(Function(s) s.Points.Count).DefaultIfEmpty(0).Max()
            If posti = 0 Then Return
            Dim posto As Single = CSng(trama.Width / posti)
            Dim colonne As List(Of Series) = serie.Where(Function(s) s.ChartType = SeriesChartType.Column).ToList()
            Using testo As New SolidBrush(ForeColor), centro As New StringFormat With {.Alignment = StringAlignment.Center}
                For Each s As Series In serie
                    Dim punti As New List(Of PointF)
                    For i As Integer = 0 To s.Points.Count - 1
                        Dim v As Double = s.Points(i).YValue
                        Dim x As Single = trama.Left + posto * (i + 0.5F)
                        If s.ChartType = SeriesChartType.Column Then
                            Dim larghezza As Single = posto * 0.8F / colonne.Count
                            x = trama.Left + posto * (i + 0.1F) + larghezza * (colonne.IndexOf(s) + 0.5F)
                            Using colore As New SolidBrush(ColoreSerie(s))
                                g.FillRectangle(colore, x - larghezza / 2, Math.Min(y(v), y(0)), larghezza, Math.Abs(y(0) - y(v)))
                            End Using
                        End If
                        punti.Add(New PointF(x, y(v)))
                        If s.IsValueShownAsLabel Then g.DrawString(v.ToString(), Font, testo, x, y(v) - altezzaTesto, centro)
                    Next
                    If s.ChartType = SeriesChartType.Line AndAlso punti.Count > 1 Then
                        Using linea As Pen = Penna(ColoreSerie(s), s.BorderWidth, s.BorderDashStyle)
                            g.DrawLines(linea, punti.ToArray())
                        End Using
                    End If
                Next
                Dim etichette As Series = serie.First(Function(s) s.Points.Count = posti)
                For i As Integer = 0 To posti - 1
                    g.DrawString(CStr(etichette.Points(i).XValue), Font, testo, New RectangleF(trama.Left + posto * i, trama.Bottom + 2, posto, altezzaTesto), centro)
                Next
            End Using
        End Sub

    End Class

End Namespace

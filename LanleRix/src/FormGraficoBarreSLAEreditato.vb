' Shows one grid of SLA results as a bar chart in an MDI child window. ShowNoDialogConDati stores
' the source grid, the parent window, the titles and the SLA type, then calls DisegnaGrafico.
' DisegnaGrafico clears the chart and rebuilds everything from the grid and the registry settings
' in ModuloInizio.ChiaviRegistro_public. Because it starts from an empty chart each time, the
' options menu can call it again after settings change without duplicating anything. EseguiLoad
' reads the parent window, so that window must be stored before it runs.
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls

Public Class FormGraficoBarreSLAEreditato
    Inherits LanleRix.FormMDIChildGraficoEreditato

    Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The grid whose rows feed the chart. It is read again on every redraw, not copied, so the
    ''' chart reflects the grid as it is at the time of each call.
    ''' </summary>
    Private GrigliaBarre_internal As System.Windows.Forms.DataGridView
    Private TitoloFinestra_internal As String
    Private SottotitoloFinestra_internal As String
    ''' <summary>
    ''' Selects the caption of the all-tickets series in DisegnaGrafico. It starts as Nessuno until
    ''' ShowNoDialogConDati sets it.
    ''' </summary>
    Private TipoOggettoSLA_internal As TipoOggettoSLA = TipoOggettoSLA.Nessuno
    Private IntervalloDiTempo_internal As String

    ''' <summary>
    ''' References to the chart objects created in DisegnaGrafico. Each redraw replaces them with
    ''' new objects.
    ''' </summary>
    Private LegendaGrafico_internal As Legend
    Private AreaDisegnoGrafico_internal As ChartArea
    Private AsseXAreaDisegnoGrafico_internal As Axis
    Private AsseYAreaDisegnoGrafico_internal As Axis
    Private TitoloGrafico_internal As Title
    Private SottotitoloGrafico_internal As Title
    Private SottotitoloGraficoSLA_internal As Title
    Private SerieGraficoSLAChiamateTutte_internal As Series
    Private SerieGraficoSLAChiamateSLAMinimo_internal As Series
    Private SerieGraficoSLAChiamateInTempo_internal As Series
    Private SerieGraficoSLAChiamateFuoriTempo_internal As Series
    Private SerieGraficoSLAChiamateSospese_internal As Series

    ''' <summary>
    ''' Stores every input before drawing, because DisegnaGrafico takes all its data from these
    ''' fields and not from parameters.
    ''' </summary>
    Public Overloads Sub ShowNoDialogConDati(ByRef GrigliaVB As System.Windows.Forms.DataGridView, ByRef FinestraPadre As LanleRix.FormMDIChildGenerico, ByVal TitoloFinestra As String, ByVal SottoTitoloFinestra As String, ByVal TipoOggettoSLA As TipoOggettoSLA)
        GrigliaBarre_internal = GrigliaVB
        FinestraGenitore_internal = FinestraPadre
        ' The window caption is the parent's caption followed by the localized chart label in
        ' parentheses.
        Me.Text = FinestraGenitore_internal.Text & " (" & My.Resources.Grafico & ")"

        TitoloFinestra_internal = TitoloFinestra
        SottotitoloFinestra_internal = SottoTitoloFinestra
        TipoOggettoSLA_internal = TipoOggettoSLA

        DisegnaGrafico()
    End Sub


    Public Overrides Sub DisegnaGrafico()
        MyBase.DisegnaGrafico()

        Dim DataInizio(GrigliaBarre_internal.Rows.Count - 1) As Date
        Dim NumeroTicketInCodaInizio(GrigliaBarre_internal.Rows.Count - 1), NumeroTicket, NumeroTicketInCodaFine As Integer

        Dim sla_obiettivo, ticket_lavorati, ticket_in_tempo, ticket_fuori_tempo, ticket_sospesi As Integer
        Dim obiettivo_raggiunto As Boolean = True

        ' Emptying all four collections first keeps the fixed names "AreaDisegno", "Legenda" and
        ' "Titolo" unique, so adding them again on a redraw does not clash with the previous ones.
        Grafico.ChartAreas.Clear()
        Grafico.Legends.Clear()
        Grafico.Titles.Clear()
        Grafico.Series.Clear()

        AreaDisegnoGrafico_internal = Grafico.ChartAreas.Add("AreaDisegno")
        AsseXAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisX
        AsseYAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisY
        LegendaGrafico_internal = Grafico.Legends.Add("Legenda")

        ' The title is added under a resource name, then renamed and given the caller's text. Its
        ' name and its displayed text are separate.
        TitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Titolo)
        TitoloGrafico_internal.Name = "Titolo"
        TitoloGrafico_internal.Text = TitoloFinestra_internal

        SottotitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Sottotitolo)
        SottotitoloGrafico_internal.Name = "Sottotitolo"
        SottotitoloGrafico_internal.Text = SottotitoloFinestra_internal

        AsseXAreaDisegnoGrafico_internal.Title = My.Resources.Risultati
        AsseYAreaDisegnoGrafico_internal.Title = My.Resources.Numero_di_ticket

        ' The all-tickets series is created only for these three types, and its legend caption
        ' names what the counts mean (assigned, worked or closed).
        Select Case TipoOggettoSLA_internal
            Case StoredProcedures.TipoOggettoSLA.RESPONSE
                SerieGraficoSLAChiamateTutte_internal = New Series(My.Resources.Ticket_assegnati)
            Case StoredProcedures.TipoOggettoSLA.START_PROCESSING
                SerieGraficoSLAChiamateTutte_internal = New Series(My.Resources.Ticket_lavorati)
            Case StoredProcedures.TipoOggettoSLA.FIX
                SerieGraficoSLAChiamateTutte_internal = New Series(My.Resources.Ticket_chiusi)
        End Select

        SerieGraficoSLAChiamateInTempo_internal = New Series(My.Resources.In_tempo)
        SerieGraficoSLAChiamateFuoriTempo_internal = New Series(My.Resources.Fuori_tempo)
        SerieGraficoSLAChiamateSospese_internal = New Series(My.Resources.Sospesi)
        SerieGraficoSLAChiamateSLAMinimo_internal = New Series(My.Resources.Minimo_richiesto)

        SerieGraficoSLAChiamateTutte_internal.ChartType = SeriesChartType.Column
        SerieGraficoSLAChiamateInTempo_internal.ChartType = SeriesChartType.Column
        SerieGraficoSLAChiamateFuoriTempo_internal.ChartType = SeriesChartType.Column
        SerieGraficoSLAChiamateSospese_internal.ChartType = SeriesChartType.Column
        ' The minimum series is drawn as a dashed line only when 3D is off and the line option is
        ' on. In every other case it is a column like the other series.
        If ModuloInizio.ChiaviRegistro_public.GraficiAreaDisegnoEnable3D = False Then
            If ModuloInizio.ChiaviRegistro_public.GraficiSLAMostraMinimoComeLinea = True Then
                SerieGraficoSLAChiamateSLAMinimo_internal.ChartType = SeriesChartType.Line
                SerieGraficoSLAChiamateSLAMinimo_internal.BorderDashStyle = ChartDashStyle.Dash
                ' A width of 10 pixels makes the dashed target line stand out against the columns.
                SerieGraficoSLAChiamateSLAMinimo_internal.BorderWidth = 10
            Else
                SerieGraficoSLAChiamateSLAMinimo_internal.ChartType = SeriesChartType.Column
            End If
        Else
            SerieGraficoSLAChiamateSLAMinimo_internal.ChartType = SeriesChartType.Column
        End If

        For i = 0 To GrigliaBarre_internal.Rows.Count - 1
            NumeroTicketInCodaFine = GrigliaBarre_internal.Rows(i).Cells(1).Value
            NumeroTicket = NumeroTicket + NumeroTicketInCodaFine
        Next

        ' Grid columns by index: 1 total tickets, 2 SLA target, 3 in time, 4 out of time, 5
        ' suspended. The order of the grid's columns must match these indexes.
        For i = 0 To GrigliaBarre_internal.Rows.Count - 1
            ticket_lavorati = GrigliaBarre_internal.Rows(i).Cells(1).Value
            sla_obiettivo = GrigliaBarre_internal.Rows(i).Cells(2).Value
            ticket_in_tempo = GrigliaBarre_internal.Rows(i).Cells(3).Value
            ticket_fuori_tempo = GrigliaBarre_internal.Rows(i).Cells(4).Value
            ticket_sospesi = GrigliaBarre_internal.Rows(i).Cells(5).Value
            ' One row whose target is above its in-time count is enough to mark the whole chart as
            ' not met. Equal values count as met. For example, target 40 with 35 in time sets the
            ' flag to False, and it stays False for the remaining rows.
            If sla_obiettivo > ticket_in_tempo Then obiettivo_raggiunto = False

            ' Each row adds three points to every series: zero, the value, zero. The zero points
            ' act as spacers, so the real bar of row i sits at point index 3*i+1, and two rows
            ' give six points per series.
            SerieGraficoSLAChiamateTutte_internal.Points.AddXY("", 0)
            SerieGraficoSLAChiamateTutte_internal.Points.AddXY("", ticket_lavorati)
            SerieGraficoSLAChiamateTutte_internal.Points.AddXY("", 0)

            SerieGraficoSLAChiamateInTempo_internal.Points.AddXY("", 0)
            SerieGraficoSLAChiamateInTempo_internal.Points.AddXY("", ticket_in_tempo)
            SerieGraficoSLAChiamateInTempo_internal.Points.AddXY("", 0)

            SerieGraficoSLAChiamateFuoriTempo_internal.Points.AddXY("", 0)
            SerieGraficoSLAChiamateFuoriTempo_internal.Points.AddXY("", ticket_fuori_tempo)
            SerieGraficoSLAChiamateFuoriTempo_internal.Points.AddXY("", 0)

            SerieGraficoSLAChiamateSospese_internal.Points.AddXY("", 0)
            SerieGraficoSLAChiamateSospese_internal.Points.AddXY("", ticket_sospesi)
            SerieGraficoSLAChiamateSospese_internal.Points.AddXY("", 0)

            'piccolo trucco per avere il valore in linea che arriva fino ai bordi colonna
            If SerieGraficoSLAChiamateSLAMinimo_internal.ChartType = SeriesChartType.Column Then
                SerieGraficoSLAChiamateSLAMinimo_internal.Points.AddXY("", 0)
                SerieGraficoSLAChiamateSLAMinimo_internal.Points.AddXY("", sla_obiettivo)
                SerieGraficoSLAChiamateSLAMinimo_internal.Points.AddXY("", 0)
            Else
                ' For the line form, three equal points draw a flat segment across all three slots
                ' of the row. For example, target 40 gives 40, 40, 40. In the column form the zero
                ' spacers would pull the line down to the axis between rows.
                SerieGraficoSLAChiamateSLAMinimo_internal.Points.AddXY("", sla_obiettivo)
                SerieGraficoSLAChiamateSLAMinimo_internal.Points.AddXY("", sla_obiettivo)
                SerieGraficoSLAChiamateSLAMinimo_internal.Points.AddXY("", sla_obiettivo)
            End If
        Next

        ' Series are bound by name to the single legend and drawing area created above.
        SerieGraficoSLAChiamateTutte_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLAChiamateTutte_internal.ChartArea = AreaDisegnoGrafico_internal.Name
        SerieGraficoSLAChiamateInTempo_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLAChiamateInTempo_internal.ChartArea = AreaDisegnoGrafico_internal.Name
        SerieGraficoSLAChiamateSLAMinimo_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLAChiamateSLAMinimo_internal.ChartArea = AreaDisegnoGrafico_internal.Name
        SerieGraficoSLAChiamateFuoriTempo_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLAChiamateFuoriTempo_internal.ChartArea = AreaDisegnoGrafico_internal.Name
        SerieGraficoSLAChiamateSospese_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLAChiamateSospese_internal.ChartArea = AreaDisegnoGrafico_internal.Name
        ' Color.FromArgb(alpha, color) applies the stored transparency as the alpha channel (0 to
        ' 255) to the stored base color. All five series share one shadow color and one shadow
        ' offset.
        SerieGraficoSLAChiamateTutte_internal.Color = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLATicketTuttiColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLATicketTuttiColor)
        SerieGraficoSLAChiamateTutte_internal.ShadowColor = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLAChiamateTutte_internal.ShadowOffset = ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowOffset
        SerieGraficoSLAChiamateInTempo_internal.Color = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLATicketInTempoColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLATicketInTempoColor)
        SerieGraficoSLAChiamateInTempo_internal.ShadowColor = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLAChiamateInTempo_internal.ShadowOffset = ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowOffset
        SerieGraficoSLAChiamateFuoriTempo_internal.Color = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLATicketFuoriTempoColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLATicketFuoriTempoColor)
        SerieGraficoSLAChiamateFuoriTempo_internal.ShadowColor = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLAChiamateFuoriTempo_internal.ShadowOffset = ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowOffset
        SerieGraficoSLAChiamateSospese_internal.Color = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLATicketSospesiColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLATicketSospesiColor)
        SerieGraficoSLAChiamateSospese_internal.ShadowColor = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLAChiamateSospese_internal.ShadowOffset = ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowOffset
        SerieGraficoSLAChiamateSLAMinimo_internal.Color = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLATicketValoreMinimoColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLATicketValoreMinimoColor)
        SerieGraficoSLAChiamateSLAMinimo_internal.ShadowColor = Color.FromArgb(ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLAChiamateSLAMinimo_internal.ShadowOffset = ModuloInizio.ChiaviRegistro_public.GraficiSLAShadowOffset

        ' DrawingStyle is a custom property of column series. "Cylinder" turns the bars into
        ' cylinders, and Nothing leaves the default shape.
        If ModuloInizio.ChiaviRegistro_public.GraficiSLAMostraColonneComeCilindri = True Then
            SerieGraficoSLAChiamateTutte_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLAChiamateInTempo_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLAChiamateFuoriTempo_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLAChiamateSospese_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLAChiamateSLAMinimo_internal.Item("DrawingStyle") = "Cylinder"
        Else
            SerieGraficoSLAChiamateTutte_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLAChiamateInTempo_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLAChiamateFuoriTempo_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLAChiamateSospese_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLAChiamateSLAMinimo_internal.Item("DrawingStyle") = Nothing
        End If

        ' The clustering setting from the registry decides how the series are laid out when the
        ' area is shown in 3D.
        AreaDisegnoGrafico_internal.Area3DStyle.IsClustered = ModuloInizio.ChiaviRegistro_public.Grafici3DStyleIsClustered

        ' The order of these adds sets the order of the series in the legend and the order in
        ' which they are drawn.
        Grafico.Series.Add(SerieGraficoSLAChiamateTutte_internal)
        Grafico.Series.Add(SerieGraficoSLAChiamateInTempo_internal)
        Grafico.Series.Add(SerieGraficoSLAChiamateFuoriTempo_internal)
        Grafico.Series.Add(SerieGraficoSLAChiamateSospese_internal)
        Grafico.Series.Add(SerieGraficoSLAChiamateSLAMinimo_internal)

        ' The met or not-met title is added last, so it follows the main title and subtitle. It
        ' needs the flag computed in the row loop.
        SottotitoloGraficoSLA_internal = Grafico.Titles.Add(My.Resources.SLA)
        SottotitoloGraficoSLA_internal.Name = "SottotitoloSLA"

        ' The met/not-met subtitle reports the target as met only if every grid row met it. With
        ' an empty grid the target counts as met.
        If obiettivo_raggiunto Then
            SottotitoloGraficoSLA_internal.Text = My.Resources.Obiettivo_SLA_raggiunto
            SottotitoloGraficoSLA_internal.ForeColor = Color.Blue
        Else
            SottotitoloGraficoSLA_internal.Text = My.Resources.Obiettivo_SLA_non_raggiunto
            SottotitoloGraficoSLA_internal.ForeColor = Color.Red
        End If
        ' Builds a new font from the title's current font with Bold added to its existing style.
        SottotitoloGraficoSLA_internal.Font = New System.Drawing.Font(SottotitoloGraficoSLA_internal.Font, SottotitoloGraficoSLA_internal.Font.Style Or FontStyle.Bold)

        ' Passes the fully built chart to the shared routine in ModuloInizio, after all series and
        ' titles exist.
        ModuloInizio.AggiornaImpostazioniGrafico(Grafico)

        ' DoEvents processes pending window messages, which can run other event handlers at this
        ' point, and Update then forces the chart to repaint at once.
        Application.DoEvents()
        Grafico.Update()

    End Sub

    ''' <summary>
    ''' After the options call returns, the chart is rebuilt so that changed color, 3D and style
    ''' settings take effect.
    ''' </summary>
    Private Sub MenuStripGraficoOpzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripGraficoOpzioni.Click
        Dim FinestraOpzioni As FormOpzioni = New FormOpzioni
        FinestraOpzioni.ShowDialogConDati(FinestraOpzioniSchedaPreferenziale.GRAFICO_BARRE, False)
        DisegnaGrafico()
    End Sub

    ''' <summary>
    ''' Tags the window with its MDI child type, sizes it, and marks the parent as owning a chart.
    ''' This needs the parent window that ShowNoDialogConDati stores.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        Me.Tag = TipoMDIChild.GRAFICO_BARRE_SLA
        CalcolaDimensioniInizialiFinestra()
        FinestraGenitore_internal.HaUnGrafico = True
    End Sub

End Class

' Event handlers on the options form copy each control's current choice into the chart title and
' subtitle objects held in form fields, and redraw a sample chart as line, bars or pie. Colours
' are looked up by name with Color.FromName, enumerated styles by Enum.Parse on the selected text,
' and up-down values are converted to Integer or Single; exceptions, including an empty selection,
' are shown in a critical message box and not rethrown. The shared flag
' SwGraficiDatiInCaricamento_internal makes the font handlers skip their work while it is set, and
' lets each paired gradient/hatch handler change the other combo box without undoing its own
' choice. The drawing methods fill reused series fields with fixed sample values, bind them to the
' form's legend and chart area by name, and replace the contents of GraficoEsempio.Series.
Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region "Gestione dati sezione Grafici"

    ''' <summary>
    ''' SelectedItem.ToString throws a NullReferenceException when nothing is selected; the Catch
    ''' turns that into a message box, and every handler in this file uses the same guard.
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloSecondoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloSecondoColoreSfondo.SelectedIndexChanged
        Try
            TitoloGrafico_internal.BackSecondaryColor = Drawing.Color.FromName(ComboBoxGraficiTitoloSecondoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Gradient and hatch exclude each other: picking a gradient sets the hatch to None on both the
    ''' title and its combo box.
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloGradienteSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloGradienteSfondo.SelectedIndexChanged
        ' Changing the hatch combo box below raises its own SelectedIndexChanged; with the flag
        ' already True that handler does nothing, so it cannot reset the gradient just chosen.
        If SwGraficiDatiInCaricamento_internal = False Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                ' Enum.Parse matches the combo text against GradientStyle member names; text that
                ' matches no member raises an ArgumentException, which is reported by the Catch.
                TitoloGrafico_internal.BackGradientStyle = CInt(System.Enum.Parse(GetType(GradientStyle), ComboBoxGraficiTitoloGradienteSfondo.SelectedItem.ToString))
                TitoloGrafico_internal.BackHatchStyle = ChartHatchStyle.None
                ' Trace: choosing "TopBottom" sets BackGradientStyle, hatch becomes None, this
                ' line fires the hatch handler, that handler sees the flag True and returns, and
                ' the gradient stays TopBottom.
                Me.ComboBoxGraficiTitoloMotivoSfondo.SelectedItem = ChartHatchStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            ' The flag is cleared after the Try block, so it is reset even when parsing failed;
            ' otherwise the font handlers and both paired handlers would stay blocked.
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the gradient handler: choosing a hatch resets the gradient to None, using the same
    ''' flag to stop the two handlers undoing each other.
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloMotivoSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloMotivoSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                TitoloGrafico_internal.BackHatchStyle = CInt(System.Enum.Parse(GetType(ChartHatchStyle), ComboBoxGraficiTitoloMotivoSfondo.SelectedItem.ToString))
                TitoloGrafico_internal.BackGradientStyle = GradientStyle.None
                Me.ComboBoxGraficiTitoloGradienteSfondo.SelectedItem = GradientStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

    Private Sub ComboBoxGraficiTitoloColoreBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloColoreBordo.SelectedIndexChanged
        Try
            TitoloGrafico_internal.BorderColor = Drawing.Color.FromName(ComboBoxGraficiTitoloColoreBordo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' CInt rounds the Decimal value to the nearest integer, with halves going to the even
    ''' neighbour: 2.5 gives 2 and 3.5 gives 4.
    ''' </summary>
    Private Sub UpDownGraficiTitoloLarghezzaBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiTitoloLarghezzaBordo.ValueChanged
        Try
            TitoloGrafico_internal.BorderWidth = CInt(UpDownGraficiTitoloLarghezzaBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiTitoloStileBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloStileBordo.SelectedIndexChanged
        Try
            TitoloGrafico_internal.BorderDashStyle = CInt(System.Enum.Parse(GetType(ChartDashStyle), ComboBoxGraficiTitoloStileBordo.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The up-down value becomes the title's ShadowOffset, with the same CInt rounding as the
    ''' border width.
    ''' </summary>
    Private Sub UpDownGraficiTitoloOmbraBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiTitoloOmbraBordo.ValueChanged
        Try
            TitoloGrafico_internal.ShadowOffset = CInt(UpDownGraficiTitoloOmbraBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiTitoloColoreOmbra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloColoreOmbra.SelectedIndexChanged
        Try
            TitoloGrafico_internal.ShadowColor = Drawing.Color.FromName(ComboBoxGraficiTitoloColoreOmbra.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    '***** Sottotitolo

    Private Sub CheckBoxGraficiSottotitoloVisible_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSottotitoloVisible.CheckedChanged
        ' The visibility change is applied before BloccaSbloccaControlliSottotitolo runs, so that
        ' call sees the new Visible value.
        SottoTitoloGrafico_internal.Visible = CheckBoxGraficiSottotitoloVisible.Checked
        Me.BloccaSbloccaControlliSottotitolo()
    End Sub

    ''' <summary>
    ''' The subtitle font is rebuilt from both the name combo box and the size up-down, so either
    ''' handler produces the same font from the current values of the two controls.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloNomeFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloNomeFont.SelectedIndexChanged
        ' While the flag is True these font handlers skip the update entirely.
        If SwGraficiDatiInCaricamento_internal = False Then
            Try
                ' Example: name "Arial" and size 12 give New Font("Arial", 12); with no name
                ' selected, ToString throws and the message box is shown.
                SottoTitoloGrafico_internal.Font = New Drawing.Font(ComboBoxGraficiSottotitoloNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiSottotitoloDimensioneFont.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same rebuild as the name handler, triggered here by a size change; Convert.ToSingle turns
    ''' the Decimal size into the Single the Font constructor expects.
    ''' </summary>
    Private Sub UpDownGraficiSottotitoloDimensioneFont_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSottotitoloDimensioneFont.ValueChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            Try
                SottoTitoloGrafico_internal.Font = New Drawing.Font(ComboBoxGraficiSottotitoloNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiSottotitoloDimensioneFont.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    Private Sub ComboBoxGraficiSottotitoloForeColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloForeColor.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.ForeColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloForeColor.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Orientation text such as "Horizontal" is parsed as a TextOrientation member and assigned to
    ''' the subtitle.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloOrientamento_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloOrientamento.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.TextOrientation = CInt(System.Enum.Parse(GetType(TextOrientation), ComboBoxGraficiSottotitoloOrientamento.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Docking text such as "Top" is parsed against the Docking enumeration from the charting
    ''' namespace.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloAncoraggio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloAncoraggio.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.Docking = CInt(System.Enum.Parse(GetType(Docking), ComboBoxGraficiSottotitoloAncoraggio.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Alignment is parsed against System.Drawing.ContentAlignment, not a charting type, so the
    ''' items must be its member names such as "TopCenter".
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloAllineamento_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloAllineamento.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.Alignment = CInt(System.Enum.Parse(GetType(System.Drawing.ContentAlignment), ComboBoxGraficiSottotitoloAllineamento.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloStile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloStile.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.TextStyle = CInt(System.Enum.Parse(GetType(TextStyle), ComboBoxGraficiSottotitoloStile.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloPrimoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloPrimoColoreSfondo.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.BackColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloPrimoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloSecondoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloSecondoColoreSfondo.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.BackSecondaryColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloSecondoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Subtitle counterpart of the title gradient handler: choosing a gradient clears the hatch,
    ''' and the flag keeps the hatch handler from reacting to the forced combo change.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloGradienteSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloGradienteSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                SottoTitoloGrafico_internal.BackGradientStyle = CInt(System.Enum.Parse(GetType(GradientStyle), ComboBoxGraficiSottotitoloGradienteSfondo.SelectedItem.ToString))
                SottoTitoloGrafico_internal.BackHatchStyle = ChartHatchStyle.None
                Me.ComboBoxGraficiSottotitoloMotivoSfondo.SelectedItem = ChartHatchStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

    ''' <summary>
    ''' Subtitle counterpart of the title hatch handler: choosing a hatch clears the gradient on the
    ''' subtitle and in its combo box.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloMotivoSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloMotivoSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                SottoTitoloGrafico_internal.BackHatchStyle = CInt(System.Enum.Parse(GetType(ChartHatchStyle), ComboBoxGraficiSottotitoloMotivoSfondo.SelectedItem.ToString))
                SottoTitoloGrafico_internal.BackGradientStyle = GradientStyle.None
                Me.ComboBoxGraficiSottotitoloGradienteSfondo.SelectedItem = GradientStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

    Private Sub ComboBoxGraficiSottotitoloColoreBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloColoreBordo.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.BorderColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloColoreBordo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub UpDownGraficiSottotitoloLarghezzaBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSottotitoloLarghezzaBordo.ValueChanged
        Try
            SottoTitoloGrafico_internal.BorderWidth = CInt(UpDownGraficiSottotitoloLarghezzaBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The _1 suffix does not matter; the Handles clause alone wires this method to the combo box
    ''' event.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloStileBordo_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloStileBordo.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.BorderDashStyle = CInt(System.Enum.Parse(GetType(ChartDashStyle), ComboBoxGraficiSottotitoloStileBordo.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub UpDownGraficiSottotitoloOmbraBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSottotitoloOmbraBordo.ValueChanged
        Try
            SottoTitoloGrafico_internal.ShadowOffset = CInt(UpDownGraficiSottotitoloOmbraBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloColoreOmbra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloColoreOmbra.SelectedIndexChanged
        Try
            SottoTitoloGrafico_internal.ShadowColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloColoreOmbra.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region "Diagrammazione grafici"

    ''' <summary>
    ''' CheckedChanged fires on both the button being cleared and the one being set; testing Checked
    ''' means only the newly selected chart type is drawn.
    ''' </summary>
    Private Sub RadioButtonMostraGraficoComeLinea_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonMostraGraficoComeLinea.CheckedChanged
        If RadioButtonMostraGraficoComeLinea.Checked = True Then
            DisegnaGraficoLinea()
        End If
    End Sub

    Private Sub RadioButtonMostraGraficoComeBarre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonMostraGraficoComeBarre.CheckedChanged
        If RadioButtonMostraGraficoComeBarre.Checked = True Then
            DisegnaGraficoBarreSLA()
        End If
    End Sub

    Private Sub RadioButtonMostraGraficoComeTorta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonMostraGraficoComeTorta.CheckedChanged
        If RadioButtonMostraGraficoComeTorta.Checked = True Then
            DisegnaGraficoTorta()
        End If
    End Sub

#Region "Configurazione Barre"

    ''' <summary>
    ''' Draws the sample bar chart with five series, all rebuilt from scratch on each call, so
    ''' repeated calls never add extra points.
    ''' </summary>
    Public Sub DisegnaGraficoBarreSLA()
        ' Fixed sample values: y1 for the "Tutti" series, y2 for the minimum series, y3 for
        ' "InTempo", y4 for "FuoriTempo", y5 for "Sospesi".
        Dim y1 As Integer = 60
        Dim y2 As Integer = 40
        Dim y3 As Integer = 45
        Dim y4 As Integer = 10
        Dim y5 As Integer = 5
        ' Clearing every series first keeps each series at exactly three points, however many
        ' times the radio button is toggled.
        SerieGraficoSLATicketTutti_internal.Points.Clear()
        SerieGraficoSLATicketInTempo_internal.Points.Clear()
        SerieGraficoSLATicketFuoriTempo_internal.Points.Clear()
        SerieGraficoSLATicketSospesi_internal.Points.Clear()
        SerieGraficoSLATicketSLAMinimo_internal.Points.Clear()

        SerieGraficoSLATicketTutti_internal.ChartType = SeriesChartType.Column
        SerieGraficoSLATicketInTempo_internal.ChartType = SeriesChartType.Column
        SerieGraficoSLATicketFuoriTempo_internal.ChartType = SeriesChartType.Column
        SerieGraficoSLATicketSospesi_internal.ChartType = SeriesChartType.Column
        ' The minimum series is a line only when its checkbox is ticked; the point-filling branch
        ' below tests the resulting ChartType, so the two stay in step.
        If CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Checked = True Then
            SerieGraficoSLATicketSLAMinimo_internal.ChartType = SeriesChartType.Line
        Else
            SerieGraficoSLATicketSLAMinimo_internal.ChartType = SeriesChartType.Column
        End If
        ' Each column series gets a blank zero point on each side of the "A" point, so the one
        ' visible column sits in the middle of three category slots.
        SerieGraficoSLATicketTutti_internal.Points.AddXY("", 0)
        SerieGraficoSLATicketTutti_internal.Points.AddXY("A", y1)
        SerieGraficoSLATicketTutti_internal.Points.AddXY("", 0)
        SerieGraficoSLATicketInTempo_internal.Points.AddXY("", 0)
        SerieGraficoSLATicketInTempo_internal.Points.AddXY("A", y3)
        SerieGraficoSLATicketInTempo_internal.Points.AddXY("", 0)
        SerieGraficoSLATicketFuoriTempo_internal.Points.AddXY("", 0)
        SerieGraficoSLATicketFuoriTempo_internal.Points.AddXY("A", y4)
        SerieGraficoSLATicketFuoriTempo_internal.Points.AddXY("", 0)
        SerieGraficoSLATicketSospesi_internal.Points.AddXY("", 0)
        SerieGraficoSLATicketSospesi_internal.Points.AddXY("A", y5)
        SerieGraficoSLATicketSospesi_internal.Points.AddXY("", 0)
        ' As a column, the minimum series follows the same 0, value, 0 pattern as the others.
        If SerieGraficoSLATicketSLAMinimo_internal.ChartType = SeriesChartType.Column Then
            SerieGraficoSLATicketSLAMinimo_internal.Points.AddXY("", 0)
            SerieGraficoSLATicketSLAMinimo_internal.Points.AddXY("A", y2)
            SerieGraficoSLATicketSLAMinimo_internal.Points.AddXY("", 0)
        Else
            ' As a line, the series is drawn dashed and five pixels wide.
            SerieGraficoSLATicketSLAMinimo_internal.BorderDashStyle = ChartDashStyle.Dash
            SerieGraficoSLATicketSLAMinimo_internal.BorderWidth = 5
            ' All three points carry y2 = 40, so the line runs flat at 40 across the whole width,
            ' marking the threshold against the columns (60, 45, 10, 5).
            SerieGraficoSLATicketSLAMinimo_internal.Points.AddXY("", y2)
            SerieGraficoSLATicketSLAMinimo_internal.Points.AddXY("A", y2)
            SerieGraficoSLATicketSLAMinimo_internal.Points.AddXY("", y2)
        End If
        ' Series are bound to the legend and chart area by name, so these names must match objects
        ' already present in the chart.
        SerieGraficoSLATicketTutti_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLATicketTutti_internal.ChartArea = AreaDisegnoGrafico_internal.Name

        SerieGraficoSLATicketInTempo_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLATicketInTempo_internal.ChartArea = AreaDisegnoGrafico_internal.Name

        SerieGraficoSLATicketFuoriTempo_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLATicketFuoriTempo_internal.ChartArea = AreaDisegnoGrafico_internal.Name

        SerieGraficoSLATicketSospesi_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLATicketSospesi_internal.ChartArea = AreaDisegnoGrafico_internal.Name

        SerieGraficoSLATicketSLAMinimo_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoSLATicketSLAMinimo_internal.ChartArea = AreaDisegnoGrafico_internal.Name


        ' Clearing the chart's series removes whatever the previous drawing added, such as the
        ' backlog line, before the five bar series are added in a fixed order that sets their
        ' drawing and legend order.
        GraficoEsempio.Series.Clear()
        GraficoEsempio.Series.Add(SerieGraficoSLATicketTutti_internal)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketInTempo_internal)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketFuoriTempo_internal)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketSospesi_internal)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketSLAMinimo_internal)
    End Sub


#End Region

#Region "Configurazione Linea"

    ''' <summary>
    ''' Draws the sample line chart from the single backlog series.
    ''' </summary>
    Public Sub DisegnaGraficoLinea()

        SerieGraficoBacklog_internal.ChartType = SeriesChartType.Line
        ' Sample points are added only when the series is empty, so unlike the bar series they are
        ' kept across redraws instead of being rebuilt.
        If SerieGraficoBacklog_internal.Points.Count = 0 Then
            ' Sample values: A=5, B=6, C=4, D=6, E=3.
            SerieGraficoBacklog_internal.Points.AddXY("A", 5)
            SerieGraficoBacklog_internal.Points.AddXY("B", 6)
            SerieGraficoBacklog_internal.Points.AddXY("C", 4)
            SerieGraficoBacklog_internal.Points.AddXY("D", 6)
            SerieGraficoBacklog_internal.Points.AddXY("E", 3)
        End If
        ' Point value labels follow the checkbox on every redraw.
        If CheckBoxGraficiSerieBacklogMostraValori.Checked = True Then
            SerieGraficoBacklog_internal.IsValueShownAsLabel = True
        Else
            SerieGraficoBacklog_internal.IsValueShownAsLabel = False
        End If
        SerieGraficoBacklog_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoBacklog_internal.ChartArea = AreaDisegnoGrafico_internal.Name

        ' The chart's series are replaced by the backlog series alone, removing any bar series
        ' left from a previous drawing.
        GraficoEsempio.Series.Clear()
        GraficoEsempio.Series.Add(SerieGraficoBacklog_internal)
    End Sub

#End Region

#End Region

End Class

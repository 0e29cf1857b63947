Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region "Gestione dati sezione Grafici"

    Private Sub ComboBoxGraficiTitoloSecondoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloSecondoColoreSfondo.SelectedIndexChanged
        Try
            ' Color.FromName does not throw on an unrecognised name. Only a missing selection
            ' (Nothing) reaches the Catch.
            TitoloGrafico.BackSecondaryColor = Drawing.Color.FromName(ComboBoxGraficiTitoloSecondoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiTitoloGradienteSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloGradienteSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento = False Then
            SwGraficiDatiInCaricamento = True
            Try
                ' Gradient and hatch are mutually exclusive on the title. Setting the hatch combo
                ' below raises its SelectedIndexChanged; the flag set just above makes that
                ' handler skip, so it cannot clear the gradient just chosen here.
                TitoloGrafico.BackGradientStyle = CInt(System.Enum.Parse(GetType(GradientStyle), ComboBoxGraficiTitoloGradienteSfondo.SelectedItem.ToString))
                TitoloGrafico.BackHatchStyle = ChartHatchStyle.None
                Me.ComboBoxGraficiTitoloMotivoSfondo.SelectedItem = ChartHatchStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            ' The flag is cleared after the Try, so a caught exception never leaves the section's
            ' handlers locked.
            SwGraficiDatiInCaricamento = False
        End If
    End Sub

    Private Sub ComboBoxGraficiTitoloMotivoSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloMotivoSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento = False Then
            SwGraficiDatiInCaricamento = True
            Try
                ' Mirror of the gradient handler: choosing a hatch resets the gradient to None,
                ' and the raised gradient event is ignored while the flag is set.
                TitoloGrafico.BackHatchStyle = CInt(System.Enum.Parse(GetType(ChartHatchStyle), ComboBoxGraficiTitoloMotivoSfondo.SelectedItem.ToString))
                TitoloGrafico.BackGradientStyle = GradientStyle.None
                Me.ComboBoxGraficiTitoloGradienteSfondo.SelectedItem = GradientStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento = False
        End If
    End Sub

    Private Sub ComboBoxGraficiTitoloColoreBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloColoreBordo.SelectedIndexChanged
        Try
            TitoloGrafico.BorderColor = Drawing.Color.FromName(ComboBoxGraficiTitoloColoreBordo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub UpDownGraficiTitoloLarghezzaBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiTitoloLarghezzaBordo.ValueChanged
        Try
            ' Value is Decimal. CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
            TitoloGrafico.BorderWidth = CInt(UpDownGraficiTitoloLarghezzaBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiTitoloStileBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloStileBordo.SelectedIndexChanged
        Try
            ' The combo items must be exact member names of ChartDashStyle. Enum.Parse is
            ' case-sensitive here and throws on any other text, which is shown as a message. The
            ' Integer is converted back to the enum on assignment.
            TitoloGrafico.BorderDashStyle = CInt(System.Enum.Parse(GetType(ChartDashStyle), ComboBoxGraficiTitoloStileBordo.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub UpDownGraficiTitoloOmbraBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiTitoloOmbraBordo.ValueChanged
        Try
            TitoloGrafico.ShadowOffset = CInt(UpDownGraficiTitoloOmbraBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiTitoloColoreOmbra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiTitoloColoreOmbra.SelectedIndexChanged
        Try
            TitoloGrafico.ShadowColor = Drawing.Color.FromName(ComboBoxGraficiTitoloColoreOmbra.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    '***** Sottotitolo

    Private Sub CheckBoxGraficiSottotitoloVisible_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSottotitoloVisible.CheckedChanged
        SottoTitoloGrafico.Visible = CheckBoxGraficiSottotitoloVisible.Checked
        Me.BloccaSbloccaControlliSottotitolo()
    End Sub

    Private Sub ComboBoxGraficiSottotitoloNomeFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloNomeFont.SelectedIndexChanged
        ' Skipped while the flag is set, which includes the nested events raised by the gradient
        ' and hatch handlers.
        If SwGraficiDatiInCaricamento = False Then
            Try
                ' The font is rebuilt from both the name combo and the size spinner, so either
                ' control changing gives the same result. With no item selected, SelectedItem is
                ' Nothing and the resulting exception ends in the message box.
                SottoTitoloGrafico.Font = New Drawing.Font(ComboBoxGraficiSottotitoloNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiSottotitoloDimensioneFont.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    Private Sub UpDownGraficiSottotitoloDimensioneFont_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSottotitoloDimensioneFont.ValueChanged
        If SwGraficiDatiInCaricamento = False Then
            Try
                ' Same construction as the name handler, so size and name always stay paired in
                ' the preview font.
                SottoTitoloGrafico.Font = New Drawing.Font(ComboBoxGraficiSottotitoloNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiSottotitoloDimensioneFont.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    Private Sub ComboBoxGraficiSottotitoloForeColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloForeColor.SelectedIndexChanged
        Try
            SottoTitoloGrafico.ForeColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloForeColor.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloOrientamento_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloOrientamento.SelectedIndexChanged
        Try
            ' The item text must match a TextOrientation member name exactly, or Parse throws and
            ' the title is left unchanged.
            SottoTitoloGrafico.TextOrientation = CInt(System.Enum.Parse(GetType(TextOrientation), ComboBoxGraficiSottotitoloOrientamento.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloAncoraggio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloAncoraggio.SelectedIndexChanged
        Try
            SottoTitoloGrafico.Docking = CInt(System.Enum.Parse(GetType(Docking), ComboBoxGraficiSottotitoloAncoraggio.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloAllineamento_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloAllineamento.SelectedIndexChanged
        Try
            ' Parsed against System.Drawing.ContentAlignment, so the items must be names from that
            ' enum, such as TopLeft.
            SottoTitoloGrafico.Alignment = CInt(System.Enum.Parse(GetType(System.Drawing.ContentAlignment), ComboBoxGraficiSottotitoloAllineamento.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloStile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloStile.SelectedIndexChanged
        Try
            SottoTitoloGrafico.TextStyle = CInt(System.Enum.Parse(GetType(TextStyle), ComboBoxGraficiSottotitoloStile.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloPrimoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloPrimoColoreSfondo.SelectedIndexChanged
        Try
            SottoTitoloGrafico.BackColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloPrimoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloSecondoColoreSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloSecondoColoreSfondo.SelectedIndexChanged
        Try
            SottoTitoloGrafico.BackSecondaryColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloSecondoColoreSfondo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Same exclusive pairing as the title: a gradient clears the hatch, and the flag stops the
    ''' hatch handler from undoing it.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloGradienteSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloGradienteSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento = False Then
            SwGraficiDatiInCaricamento = True
            Try
                SottoTitoloGrafico.BackGradientStyle = CInt(System.Enum.Parse(GetType(GradientStyle), ComboBoxGraficiSottotitoloGradienteSfondo.SelectedItem.ToString))
                SottoTitoloGrafico.BackHatchStyle = ChartHatchStyle.None
                Me.ComboBoxGraficiSottotitoloMotivoSfondo.SelectedItem = ChartHatchStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento = False
        End If
    End Sub

    ''' <summary>
    ''' Same exclusive pairing as the title: a hatch clears the gradient, and the flag stops the
    ''' gradient handler from undoing it.
    ''' </summary>
    Private Sub ComboBoxGraficiSottotitoloMotivoSfondo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloMotivoSfondo.SelectedIndexChanged
        If SwGraficiDatiInCaricamento = False Then
            SwGraficiDatiInCaricamento = True
            Try
                SottoTitoloGrafico.BackHatchStyle = CInt(System.Enum.Parse(GetType(ChartHatchStyle), ComboBoxGraficiSottotitoloMotivoSfondo.SelectedItem.ToString))
                SottoTitoloGrafico.BackGradientStyle = GradientStyle.None
                Me.ComboBoxGraficiSottotitoloGradienteSfondo.SelectedItem = GradientStyle.None.ToString
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento = False
        End If
    End Sub

    Private Sub ComboBoxGraficiSottotitoloColoreBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloColoreBordo.SelectedIndexChanged
        Try
            SottoTitoloGrafico.BorderColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloColoreBordo.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub UpDownGraficiSottotitoloLarghezzaBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSottotitoloLarghezzaBordo.ValueChanged
        Try
            SottoTitoloGrafico.BorderWidth = CInt(UpDownGraficiSottotitoloLarghezzaBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloStileBordo_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloStileBordo.SelectedIndexChanged
        Try
            SottoTitoloGrafico.BorderDashStyle = CInt(System.Enum.Parse(GetType(ChartDashStyle), ComboBoxGraficiSottotitoloStileBordo.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub UpDownGraficiSottotitoloOmbraBordo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSottotitoloOmbraBordo.ValueChanged
        Try
            SottoTitoloGrafico.ShadowOffset = CInt(UpDownGraficiSottotitoloOmbraBordo.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    Private Sub ComboBoxGraficiSottotitoloColoreOmbra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSottotitoloColoreOmbra.SelectedIndexChanged
        Try
            SottoTitoloGrafico.ShadowColor = Drawing.Color.FromName(ComboBoxGraficiSottotitoloColoreOmbra.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region "Diagrammazione grafici"

    Private Sub RadioButtonMostraGraficoComeLinea_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonMostraGraficoComeLinea.CheckedChanged
        ' CheckedChanged fires on both the button being cleared and the one being set. The test
        ' redraws only for the newly checked button.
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
    ''' Builds the bar preview from fixed sample counts. The total column (60) equals on-time + late
    ''' + suspended (45 + 10 + 5). The minimum SLA is 40.
    ''' </summary>
    Public Sub DisegnaGraficoBarreSLA()
        Dim y1 As Integer = 60
        Dim y2 As Integer = 40
        Dim y3 As Integer = 45
        Dim y4 As Integer = 10
        Dim y5 As Integer = 5
        ' The series objects outlive each redraw, so points are cleared first. Otherwise every
        ' click would append another three points.
        SerieGraficoSLATicketTutti.Points.Clear()
        SerieGraficoSLATicketInTempo.Points.Clear()
        SerieGraficoSLATicketFuoriTempo.Points.Clear()
        SerieGraficoSLATicketSospesi.Points.Clear()
        SerieGraficoSLATicketSLAMinimo.Points.Clear()

        SerieGraficoSLATicketTutti.ChartType = SeriesChartType.Column
        SerieGraficoSLATicketInTempo.ChartType = SeriesChartType.Column
        SerieGraficoSLATicketFuoriTempo.ChartType = SeriesChartType.Column
        SerieGraficoSLATicketSospesi.ChartType = SeriesChartType.Column
        ' The branch at the point-adding step reads ChartType, so ChartType must be decided before
        ' any point is added.
        If CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Checked = True Then
            SerieGraficoSLATicketSLAMinimo.ChartType = SeriesChartType.Line
        Else
            SerieGraficoSLATicketSLAMinimo.ChartType = SeriesChartType.Column
        End If
        ' Each column series gets an empty zero point on either side. This puts the real value at
        ' the middle slot "A", with blank space around the bars.
        SerieGraficoSLATicketTutti.Points.AddXY("", 0)
        SerieGraficoSLATicketTutti.Points.AddXY("A", y1)
        SerieGraficoSLATicketTutti.Points.AddXY("", 0)
        SerieGraficoSLATicketInTempo.Points.AddXY("", 0)
        SerieGraficoSLATicketInTempo.Points.AddXY("A", y3)
        SerieGraficoSLATicketInTempo.Points.AddXY("", 0)
        SerieGraficoSLATicketFuoriTempo.Points.AddXY("", 0)
        SerieGraficoSLATicketFuoriTempo.Points.AddXY("A", y4)
        SerieGraficoSLATicketFuoriTempo.Points.AddXY("", 0)
        SerieGraficoSLATicketSospesi.Points.AddXY("", 0)
        SerieGraficoSLATicketSospesi.Points.AddXY("A", y5)
        SerieGraficoSLATicketSospesi.Points.AddXY("", 0)
        ' Tests the ChartType chosen above rather than the checkbox, so both stay in step.
        If SerieGraficoSLATicketSLAMinimo.ChartType = SeriesChartType.Column Then
            SerieGraficoSLATicketSLAMinimo.Points.AddXY("", 0)
            SerieGraficoSLATicketSLAMinimo.Points.AddXY("A", y2)
            SerieGraficoSLATicketSLAMinimo.Points.AddXY("", 0)
        Else
            SerieGraficoSLATicketSLAMinimo.BorderDashStyle = ChartDashStyle.Dash
            SerieGraficoSLATicketSLAMinimo.BorderWidth = 5
            ' A line needs at least two points. Three points all at 40 draw a flat dashed
            ' threshold across the full width of the plot, level with the bars' middle slot.
            SerieGraficoSLATicketSLAMinimo.Points.AddXY("", y2)
            SerieGraficoSLATicketSLAMinimo.Points.AddXY("A", y2)
            SerieGraficoSLATicketSLAMinimo.Points.AddXY("", y2)
        End If
        ' Legend and ChartArea are bound by name, so these must be the names of objects already in
        ' GraficoEsempio.
        SerieGraficoSLATicketTutti.Legend = LegendaGrafico.Name
        SerieGraficoSLATicketTutti.ChartArea = AreaDisegnoGrafico.Name

        SerieGraficoSLATicketInTempo.Legend = LegendaGrafico.Name
        SerieGraficoSLATicketInTempo.ChartArea = AreaDisegnoGrafico.Name

        SerieGraficoSLATicketFuoriTempo.Legend = LegendaGrafico.Name
        SerieGraficoSLATicketFuoriTempo.ChartArea = AreaDisegnoGrafico.Name

        SerieGraficoSLATicketSospesi.Legend = LegendaGrafico.Name
        SerieGraficoSLATicketSospesi.ChartArea = AreaDisegnoGrafico.Name

        SerieGraficoSLATicketSLAMinimo.Legend = LegendaGrafico.Name
        SerieGraficoSLATicketSLAMinimo.ChartArea = AreaDisegnoGrafico.Name


        ' Clearing removes the series of whichever preview was shown before, so the line and bar
        ' series never appear together. Adding the same series again without clearing would clash
        ' with its existing name.
        GraficoEsempio.Series.Clear()
        ' The order of Add fixes both the drawing order and the order of legend entries.
        GraficoEsempio.Series.Add(SerieGraficoSLATicketTutti)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketInTempo)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketFuoriTempo)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketSospesi)
        GraficoEsempio.Series.Add(SerieGraficoSLATicketSLAMinimo)
    End Sub


#End Region

#Region "Configurazione Linea"

    Public Sub DisegnaGraficoLinea()

        SerieGraficoBacklog.ChartType = SeriesChartType.Line
        ' Unlike the bar preview, points are added only once. Later calls reuse the existing five
        ' points and change only the label setting.
        If SerieGraficoBacklog.Points.Count = 0 Then
            SerieGraficoBacklog.Points.AddXY("A", 5)
            SerieGraficoBacklog.Points.AddXY("B", 6)
            SerieGraficoBacklog.Points.AddXY("C", 4)
            SerieGraficoBacklog.Points.AddXY("D", 6)
            SerieGraficoBacklog.Points.AddXY("E", 3)
        End If
        ' Re-read on every draw, so toggling the checkbox takes effect the next time the line
        ' preview is drawn.
        If CheckBoxGraficiSerieBacklogMostraValori.Checked = True Then
            SerieGraficoBacklog.IsValueShownAsLabel = True
        Else
            SerieGraficoBacklog.IsValueShownAsLabel = False
        End If
        SerieGraficoBacklog.Legend = LegendaGrafico.Name
        SerieGraficoBacklog.ChartArea = AreaDisegnoGrafico.Name

        ' Drops the bar series before showing the single backlog line.
        GraficoEsempio.Series.Clear()
        GraficoEsempio.Series.Add(SerieGraficoBacklog)
    End Sub

#End Region

#End Region

End Class

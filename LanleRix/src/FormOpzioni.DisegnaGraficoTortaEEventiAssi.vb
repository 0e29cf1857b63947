' Part of the options form that draws a sample pie chart and pushes each axis and series
' formatting control straight into chart objects kept in form fields (the X and Y axes, the series
' objects, the legend and the chart area). DisegnaGraficoTorta rebuilds the pie points from five
' fixed sample values; every other method is an event handler that copies one control's value onto
' one chart property. Handlers that take a color, a line style or a font read SelectedItem as text
' and show any exception in a critical message box titled with the Attenzione resource. The font
' handlers and one transparency handler do nothing while SwGraficiDatiInCaricamento_internal is
' set, so filling the controls during loading does not rewrite the chart.
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.Struttura
Imports LanleRix.ModuliComuni


Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the sample composition chart. It puts SerieGraficoComposizione_internal as the only
    ''' series of GraficoEsempio. Then, only while the pie radio button is checked, it sets the
    ''' series to Pie, clears the old points and adds five labelled points. The labels depend on the
    ''' two show-values and show-percentages check boxes. Last, it binds the series to the legend
    ''' and chart area fields by name.
    ''' </summary>
    Public Sub DisegnaGraficoTorta()
        ' Fixed sample slices. Their sum is 5+6+4+6+3 = 24, and every percentage below is a share
        ' of that total.
        Dim ValoreA As Integer = 5
        Dim ValoreB As Integer = 6
        Dim ValoreC As Integer = 4
        Dim ValoreD As Integer = 6
        Dim ValoreE As Integer = 3
        Dim ValoreTotale As Integer = ValoreA + ValoreB + ValoreC + ValoreD + ValoreE

        ' Read once as a .NET numeric format string and passed to Format for every percentage
        ' label, so a change in the text box shows only on the next call.
        Dim FormatoValoriPercentuale As String = TextBoxGraficiSerieComposizioneFormatoValorePercentuale.Text
        ' Clearing Series before Add leaves the preview with this one series, whatever series were
        ' shown before.
        If SerieGraficoComposizione_internal IsNot Nothing Then
            GraficoEsempio.Series.Clear()
            GraficoEsempio.Series.Add(SerieGraficoComposizione_internal)
        End If
        ' With the pie option off, the series is still attached above, but its points, chart type
        ' and bindings stay as they were.
        If RadioButtonMostraGraficoComeTorta.Checked Then
            SerieGraficoComposizione_internal.ChartType = SeriesChartType.Pie
            ' Points are cleared before the blocks below add points, so repeated calls do not pile
            ' up duplicate slices.
            SerieGraficoComposizione_internal.Points.Clear()
            ' The four If blocks cover the four on/off pairs of the two check boxes, so exactly
            ' one of them adds points. The "/" between Integers gives a Double, so shares are not
            ' truncated. For example, with format "0.0" slice A gets the label "A (5 - 20.8%)",
            ' since 5/24*100 = 20.83.
            If CheckBoxGraficiSerieComposizioneMostraValori.Checked And CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Checked Then
                SerieGraficoComposizione_internal.Points.AddXY("A (" & ValoreA & " - " & Format(ValoreA / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreA)
                SerieGraficoComposizione_internal.Points.AddXY("B (" & ValoreB & " - " & Format(ValoreB / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreB)
                SerieGraficoComposizione_internal.Points.AddXY("C (" & ValoreC & " - " & Format(ValoreC / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreC)
                SerieGraficoComposizione_internal.Points.AddXY("D (" & ValoreD & " - " & Format(ValoreD / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreD)
                SerieGraficoComposizione_internal.Points.AddXY("E (" & ValoreE & " - " & Format(ValoreE / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreE)
            End If
            ' Raw values only. For example, slice D gets the label "D (6)".
            If CheckBoxGraficiSerieComposizioneMostraValori.Checked And Not CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Checked Then
                SerieGraficoComposizione_internal.Points.AddXY("A (" & ValoreA & ")", ValoreA)
                SerieGraficoComposizione_internal.Points.AddXY("B (" & ValoreB & ")", ValoreB)
                SerieGraficoComposizione_internal.Points.AddXY("C (" & ValoreC & ")", ValoreC)
                SerieGraficoComposizione_internal.Points.AddXY("D (" & ValoreD & ")", ValoreD)
                SerieGraficoComposizione_internal.Points.AddXY("E (" & ValoreE & ")", ValoreE)
            End If
            ' Percentage only. For example, slice B gets the label "B (25.0%)" with format "0.0",
            ' because 6/24*100 = 25.
            If Not CheckBoxGraficiSerieComposizioneMostraValori.Checked And CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Checked Then
                SerieGraficoComposizione_internal.Points.AddXY("A (" & Format(ValoreA / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreA)
                SerieGraficoComposizione_internal.Points.AddXY("B (" & Format(ValoreB / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreB)
                SerieGraficoComposizione_internal.Points.AddXY("C (" & Format(ValoreC / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreC)
                SerieGraficoComposizione_internal.Points.AddXY("D (" & Format(ValoreD / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreD)
                SerieGraficoComposizione_internal.Points.AddXY("E (" & Format(ValoreE / ValoreTotale * 100, FormatoValoriPercentuale) & "%)", ValoreE)
            End If
            ' Neither box is checked, so each label is just the letter. Slice sizes still come
            ' from the sample values.
            If Not CheckBoxGraficiSerieComposizioneMostraValori.Checked And Not CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Checked Then
                SerieGraficoComposizione_internal.Points.AddXY("A", ValoreA)
                SerieGraficoComposizione_internal.Points.AddXY("B", ValoreB)
                SerieGraficoComposizione_internal.Points.AddXY("C", ValoreC)
                SerieGraficoComposizione_internal.Points.AddXY("D", ValoreD)
                SerieGraficoComposizione_internal.Points.AddXY("E", ValoreE)
            End If
            ' Binding by Name ties the series to the legend and chart area objects that the other
            ' handlers format.
            SerieGraficoComposizione_internal.Legend = LegendaGrafico_internal.Name
            SerieGraficoComposizione_internal.ChartArea = AreaDisegnoGrafico_internal.Name
        End If
    End Sub

    ''' <summary>
    ''' Turns the X axis major grid on or off to match the check box, then calls
    ''' BloccaSbloccaControlliAsseXMaggiore. The grid change comes first.
    ''' </summary>
    Private Sub CheckBoxGraficiAsseXMostraGrigliaMaggiore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiAsseXMostraGrigliaMaggiore.CheckedChanged
        AsseXAreaDisegnoGrafico_internal.MajorGrid.Enabled = CheckBoxGraficiAsseXMostraGrigliaMaggiore.Checked
        BloccaSbloccaControlliAsseXMaggiore()
    End Sub

    ''' <summary>
    ''' Color.FromName looks up the selected item's text as a color name. If no item is selected,
    ''' ToString on Nothing throws, and the message box reports it.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseXColoreGrigliaMaggiore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseXColoreGrigliaMaggiore.SelectedIndexChanged
        Try
            AsseXAreaDisegnoGrafico_internal.MajorGrid.LineColor = Color.FromName(ComboBoxGraficiAsseXColoreGrigliaMaggiore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Convert.ToInt32 on the Decimal value rounds to the nearest whole number, with ties going to
    ''' the even number (2.5 becomes 2, 3.5 becomes 4). So a fractional spinner value still gives a
    ''' whole pixel width.
    ''' </summary>
    Private Sub UpDownGraficiAsseXSpessoreGrigliaMaggiore_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiAsseXSpessoreGrigliaMaggiore.ValueChanged
        Try
            AsseXAreaDisegnoGrafico_internal.MajorGrid.LineWidth = Convert.ToInt32(UpDownGraficiAsseXSpessoreGrigliaMaggiore.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Enum.Parse needs the item text to be a member name of ChartDashStyle. Any other text throws
    ''' ArgumentException, which the message box reports, and the grid style stays as it was.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseXStileGrigliaMaggiore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseXStileGrigliaMaggiore.SelectedIndexChanged
        Try
            AsseXAreaDisegnoGrafico_internal.MajorGrid.LineDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiAsseXStileGrigliaMaggiore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the major grid, applied to the X axis minor grid, followed by
    ''' BloccaSbloccaControlliAsseXMinore.
    ''' </summary>
    Private Sub CheckBoxGraficiAsseXMostraGrigliaMinore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiAsseXMostraGrigliaMinore.CheckedChanged
        AsseXAreaDisegnoGrafico_internal.MinorGrid.Enabled = CheckBoxGraficiAsseXMostraGrigliaMinore.Checked
        BloccaSbloccaControlliAsseXMinore()
    End Sub

    ''' <summary>
    ''' Line color for the X minor grid, read by name as in the major grid handler.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseXColoreGrigliaMinore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseXColoreGrigliaMinore.SelectedIndexChanged
        Try
            AsseXAreaDisegnoGrafico_internal.MinorGrid.LineColor = Color.FromName(ComboBoxGraficiAsseXColoreGrigliaMinore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Line width for the X minor grid, rounded from the Decimal value.
    ''' </summary>
    Private Sub UpDownGraficiAsseXSpessoreGrigliaMinore_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiAsseXSpessoreGrigliaMinore.ValueChanged
        Try
            AsseXAreaDisegnoGrafico_internal.MinorGrid.LineWidth = Convert.ToInt32(UpDownGraficiAsseXSpessoreGrigliaMinore.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Dash style for the X minor grid, parsed from the item text as a ChartDashStyle member name.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseXStileGrigliaMinore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseXStileGrigliaMinore.SelectedIndexChanged
        Try
            AsseXAreaDisegnoGrafico_internal.MinorGrid.LineDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiAsseXStileGrigliaMinore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' A checked box puts the Titolo resource text on the X axis, and an unchecked box clears the
    ''' title. BloccaSbloccaControlliAsseXTitolo then runs in both cases.
    ''' </summary>
    Private Sub CheckBoxGraficiAsseXMostraTitoloAsse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiAsseXMostraTitoloAsse.CheckedChanged
        If CheckBoxGraficiAsseXMostraTitoloAsse.Checked Then
            AsseXAreaDisegnoGrafico_internal.Title = My.Resources.Titolo
        Else
            AsseXAreaDisegnoGrafico_internal.Title = ""
        End If
        BloccaSbloccaControlliAsseXTitolo()
    End Sub

    ''' <summary>
    ''' The font is rebuilt from two controls: the family name from this combo and the size from the
    ''' matching spinner. So both handlers build the same Font. While
    ''' SwGraficiDatiInCaricamento_internal is set, both skip the rebuild, so setting the two
    ''' controls one after the other does not build a Font from half-updated values.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseXFontTitolo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseXFontTitolo.SelectedIndexChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                AsseXAreaDisegnoGrafico_internal.TitleFont = New Font(ComboBoxGraficiAsseXFontTitolo.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiAsseXFontTitoloDimensione.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same rebuild as the font combo handler, triggered by the size instead. The size is converted
    ''' to Single because the Font constructor takes the size as Single.
    ''' </summary>
    Private Sub UpDownGraficiAsseXFontTitoloDimensione_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiAsseXFontTitoloDimensione.ValueChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                AsseXAreaDisegnoGrafico_internal.TitleFont = New Font(ComboBoxGraficiAsseXFontTitolo.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiAsseXFontTitoloDimensione.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the X axis title text color from the selected color name. This handler has no
    ''' loading-flag check.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseXFontTitoloColore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseXFontTitoloColore.SelectedIndexChanged
        Try
            AsseXAreaDisegnoGrafico_internal.TitleForeColor = Color.FromName(ComboBoxGraficiAsseXFontTitoloColore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Y axis counterpart of the X major grid toggle. It sets MajorGrid.Enabled and then calls
    ''' BloccaSbloccaControlliAsseYMaggiore.
    ''' </summary>
    Private Sub CheckBoxGraficiAsseYMostraGrigliaMaggiore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiAsseYMostraGrigliaMaggiore.CheckedChanged
        AsseYAreaDisegnoGrafico_internal.MajorGrid.Enabled = CheckBoxGraficiAsseYMostraGrigliaMaggiore.Checked
        BloccaSbloccaControlliAsseYMaggiore()
    End Sub

    ''' <summary>
    ''' Y major grid line color, from the selected color name.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseYColoreGrigliaMaggiore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseYColoreGrigliaMaggiore.SelectedIndexChanged
        Try
            AsseYAreaDisegnoGrafico_internal.MajorGrid.LineColor = Color.FromName(ComboBoxGraficiAsseYColoreGrigliaMaggiore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Y major grid line width, with the same Decimal-to-Integer rounding as the X axis.
    ''' </summary>
    Private Sub UpDownGraficiAsseYSpessoreGrigliaMaggiore_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiAsseYSpessoreGrigliaMaggiore.ValueChanged
        Try
            AsseYAreaDisegnoGrafico_internal.MajorGrid.LineWidth = Convert.ToInt32(UpDownGraficiAsseYSpessoreGrigliaMaggiore.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Y major grid dash style. Text that is not a ChartDashStyle member name throws and is
    ''' reported.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseYStileGrigliaMaggiore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseYStileGrigliaMaggiore.SelectedIndexChanged
        Try
            AsseYAreaDisegnoGrafico_internal.MajorGrid.LineDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiAsseYStileGrigliaMaggiore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Y minor grid toggle, followed by BloccaSbloccaControlliAsseYMinore.
    ''' </summary>
    Private Sub CheckBoxGraficiAsseYMostraGrigliaMinore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiAsseYMostraGrigliaMinore.CheckedChanged
        AsseYAreaDisegnoGrafico_internal.MinorGrid.Enabled = CheckBoxGraficiAsseYMostraGrigliaMinore.Checked
        BloccaSbloccaControlliAsseYMinore()
    End Sub

    ''' <summary>
    ''' Y minor grid line color, from the selected color name.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseYColoreGrigliaMinore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseYColoreGrigliaMinore.SelectedIndexChanged
        Try
            AsseYAreaDisegnoGrafico_internal.MinorGrid.LineColor = Color.FromName(ComboBoxGraficiAsseYColoreGrigliaMinore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Y minor grid line width, rounded from the spinner value.
    ''' </summary>
    Private Sub UpDownGraficiAsseYSpessoreGrigliaMinore_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiAsseYSpessoreGrigliaMinore.ValueChanged
        Try
            AsseYAreaDisegnoGrafico_internal.MinorGrid.LineWidth = Convert.ToInt32(UpDownGraficiAsseYSpessoreGrigliaMinore.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Y minor grid dash style, parsed from the item text.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseYStileGrigliaMinore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseYStileGrigliaMinore.SelectedIndexChanged
        Try
            AsseYAreaDisegnoGrafico_internal.MinorGrid.LineDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiAsseYStileGrigliaMinore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Y axis title on or off. The title is the Titolo resource when checked and is cleared
    ''' otherwise, and BloccaSbloccaControlliAsseYTitolo runs either way.
    ''' </summary>
    Private Sub CheckBoxGraficiAsseYMostraTitoloAsse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiAsseYMostraTitoloAsse.CheckedChanged
        If CheckBoxGraficiAsseYMostraTitoloAsse.Checked Then
            AsseYAreaDisegnoGrafico_internal.Title = My.Resources.Titolo
        Else
            AsseYAreaDisegnoGrafico_internal.Title = ""
        End If
        BloccaSbloccaControlliAsseYTitolo()
    End Sub

    ''' <summary>
    ''' Builds the Y axis title font from this combo and the size spinner. It does nothing while the
    ''' loading flag is set.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseYFontTitolo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseYFontTitolo.SelectedIndexChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                AsseYAreaDisegnoGrafico_internal.TitleFont = New Font(ComboBoxGraficiAsseYFontTitolo.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiAsseYFontTitoloDimensione.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same Y title font rebuild, started by a size change. It is also skipped while the loading
    ''' flag is set.
    ''' </summary>
    Private Sub UpDownGraficiAsseYFontTitoloDimensione_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiAsseYFontTitoloDimensione.ValueChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                AsseYAreaDisegnoGrafico_internal.TitleFont = New Font(ComboBoxGraficiAsseYFontTitolo.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiAsseYFontTitoloDimensione.Value))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Y axis title text color, from the selected color name.
    ''' </summary>
    Private Sub ComboBoxGraficiAsseYFontTitoloColore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiAsseYFontTitoloColore.SelectedIndexChanged
        Try
            AsseYAreaDisegnoGrafico_internal.TitleForeColor = Color.FromName(ComboBoxGraficiAsseYFontTitoloColore.SelectedItem.ToString)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the backlog series tab checks the line option, which ties this tab to the line
    ''' chart radio button.
    ''' </summary>
    Private Sub TabPageGraficiSerieBacklog_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPageGraficiSerieBacklog.Enter
        RadioButtonMostraGraficoComeLinea.Checked = True
    End Sub

    ''' <summary>
    ''' The line color joins two controls. The spinner gives the alpha channel and the combo gives
    ''' the base named color. For example, alpha 128 with "Red" gives a half-transparent red. An
    ''' alpha outside 0–255 makes Color.FromArgb throw, and the message box reports it.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieBacklogColoreLinea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieBacklogColoreLinea.SelectedIndexChanged
        Try
            SerieGraficoBacklog_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieBacklogColoreLineaTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieBacklogColoreLinea.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the same color from both controls, so changing only the transparency keeps the
    ''' chosen color name.
    ''' </summary>
    Private Sub UpDownGraficiSerieBacklogColoreLineaTrasparenza_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieBacklogColoreLineaTrasparenza.ValueChanged
        Try
            SerieGraficoBacklog_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieBacklogColoreLineaTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieBacklogColoreLinea.SelectedItem.ToString))

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' BorderWidth is the line thickness for this series, rounded from the spinner value.
    ''' </summary>
    Private Sub UpDownGraficiSerieBacklogSpessoreLinea_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieBacklogSpessoreLinea.ValueChanged
        Try
            SerieGraficoBacklog_internal.BorderWidth = Convert.ToInt32(UpDownGraficiSerieBacklogSpessoreLinea.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The shadow color is built the same way as the line color: alpha from the shadow transparency
    ''' spinner, base color from this combo.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieBacklogColoreOmbra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieBacklogColoreOmbra.SelectedIndexChanged
        Try
            SerieGraficoBacklog_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieBacklogTrasparenzaOmbra.Value), Color.FromName(ComboBoxGraficiSerieBacklogColoreOmbra.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the shadow color when its transparency changes, keeping the color name chosen in
    ''' the combo.
    ''' </summary>
    Private Sub UpDownGraficiSerieBacklogTrasparenzaOmbra_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieBacklogTrasparenzaOmbra.ValueChanged
        Try
            SerieGraficoBacklog_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieBacklogTrasparenzaOmbra.Value), Color.FromName(ComboBoxGraficiSerieBacklogColoreOmbra.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' ShadowOffset takes whole pixels, so the Decimal spinner value is rounded to an Integer.
    ''' </summary>
    Private Sub UpDownGraficiSerieBacklogOffsetOmbra_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieBacklogOffsetOmbra.ValueChanged
        Try
            SerieGraficoBacklog_internal.ShadowOffset = Convert.ToInt32(UpDownGraficiSerieBacklogOffsetOmbra.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the SLA series tab checks the bar chart option.
    ''' </summary>
    Private Sub TabPageGraficiSerieSLA_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPageGraficiSerieSLA.Enter
        RadioButtonMostraGraficoComeBarre.Checked = True
    End Sub

    ''' <summary>
    ''' Color of SerieGraficoSLATicketTutti_internal, with alpha from its transparency spinner and
    ''' the base color from this combo. This handler has no loading-flag check.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieSLATicketTuttiColore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieSLATicketTuttiColore.SelectedIndexChanged
        Try
            SerieGraficoSLATicketTutti_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketTuttiTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketTuttiColore.SelectedItem.ToString))

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The same color rebuild as the combo handler, skipped while
    ''' SwGraficiDatiInCaricamento_internal is set.
    ''' </summary>
    Private Sub UpDownGraficiSerieSLATicketTuttiTrasparenza_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieSLATicketTuttiTrasparenza.ValueChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                SerieGraficoSLATicketTutti_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketTuttiTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketTuttiColore.SelectedItem.ToString))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Color of SerieGraficoSLATicketInTempo_internal, with alpha from its own transparency spinner
    ''' and the base color from this combo.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieSLATicketElaboratiInTempoColore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.SelectedIndexChanged
        Try
            SerieGraficoSLATicketInTempo_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

End Class

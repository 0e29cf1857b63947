' Copies the chart settings chosen on the options form into the settings object
' ChiaviRegistro_internal, one property per control. The settings cover the legend, the X and Y
' axes, and the backlog, SLA and composition series. Most copy steps sit in their own single-line
' Try, so a combo with no selection or text that does not parse only skips that one setting while
' the others are still copied. The file also opens the help topic and keeps the look of a pair of
' remote-control buttons in line with an OggettoControlloRemoto. PictureBoxIconaStandard and
' TestoBottoneControlloRemotoStandard_internal serve as the shared "not configured" look.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the legend controls. Each step swallows its own exception, so the order of the lines
    ''' does not matter and a failure never stops the method.
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiLegenda()
        ' Font name and size share one Try. If the font combo has no selection,
        ' SelectedItem.ToString throws before the size is assigned, so the size is not saved
        ' either.
        Try : ChiaviRegistro_internal.GraficiLegendaFontName = ComboBoxGraficiLegendaNomeFont.SelectedItem.ToString : ChiaviRegistro_internal.GraficiLegendaFontSize = UpDownGraficiLegendaDimensioneFont.Value : Catch ex As Exception : End Try
        ' Color.FromName does not throw for an unknown name. It returns a color carrying that name
        ' with all ARGB components zero. The Try here only catches an empty selection, where
        ' SelectedItem is Nothing.
        Try : ChiaviRegistro_internal.GraficiLegendaForeColor = Color.FromName(ComboBoxGraficiLegendaForeColor.SelectedItem.ToString) : Catch ex As Exception : End Try
        ' Enum.Parse needs the combo text to match a Docking member name exactly. For example,
        ' "Top" gives Docking.Top. Any other text raises ArgumentException, and the stored value
        ' is left as it was.
        Try : ChiaviRegistro_internal.GraficiLegendaDocking = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.Docking), ComboBoxGraficiLegendaAncoraggio.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.Docking) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaAlignment = CType(System.Enum.Parse(GetType(System.Drawing.StringAlignment), ComboBoxGraficiLegendaAllineamento.SelectedItem.ToString), System.Drawing.StringAlignment) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaBackColor = Color.FromName(ComboBoxGraficiLegendaPrimoColoreSfondo.SelectedItem.ToString) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaBackSecondaryColor = Color.FromName(ComboBoxGraficiLegendaSecondoColoreSfondo.SelectedItem.ToString) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaBackGradientStyle = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle), ComboBoxGraficiLegendaGradienteSfondo.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.GradientStyle) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaBackHatchStyle = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle), ComboBoxGraficiLegendaMotivoSfondo.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaBorderColor = Color.FromName(ComboBoxGraficiLegendaColoreBordo.SelectedItem.ToString) : Catch ex As Exception : End Try
        ' Convert.ToInt16 rounds the Decimal value to the nearest integer, with ties going to the
        ' even number: 2.5 gives 2 and 3.5 gives 4. A value outside -32768..32767 throws
        ' OverflowException, which the Try swallows.
        Try : ChiaviRegistro_internal.GraficiLegendaBorderWidth = Convert.ToInt16(UpDownGraficiLegendaLarghezzaBordo.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaBorderDashStyle = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiLegendaStileBordo.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaShadowOffset = Convert.ToInt16(UpDownGraficiLegendaOmbraBordo.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiLegendaShadowColor = Color.FromName(ComboBoxGraficiLegendaColoreOmbra.SelectedItem.ToString) : Catch ex As Exception : End Try
    End Sub
    ''' <summary>
    ''' Copies the X-axis grid and title settings. The major and minor grids each have an enabled
    ''' flag, a color, a width and a dash style. The flags are saved even when the grid is off.
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiAsseX()
        Try : ChiaviRegistro_internal.GraficiAsseXMajorGridEnabled = CheckBoxGraficiAsseXMostraGrigliaMaggiore.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMajorGridLineColor = Color.FromName(ComboBoxGraficiAsseXColoreGrigliaMaggiore.SelectedItem.ToString) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMajorGridLineWidth = Convert.ToInt16(UpDownGraficiAsseXSpessoreGrigliaMaggiore.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMajorGridLineDashStyle = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiAsseXStileGrigliaMaggiore.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMinorGridEnabled = CheckBoxGraficiAsseXMostraGrigliaMinore.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMinorGridLineColor = Color.FromName(ComboBoxGraficiAsseXColoreGrigliaMinore.SelectedItem.ToString) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMinorGridLineWidth = Convert.ToInt16(UpDownGraficiAsseXSpessoreGrigliaMinore.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMinorGridLineDashStyle = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiAsseXStileGrigliaMinore.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXMostraTitolo = CheckBoxGraficiAsseXMostraTitoloAsse.Checked : Catch ex As Exception : End Try
        ' As with the legend, name and size are paired. A missing font selection also drops the
        ' title font size.
        Try : ChiaviRegistro_internal.GraficiAsseXFontName = ComboBoxGraficiAsseXFontTitolo.SelectedItem.ToString : ChiaviRegistro_internal.GraficiAsseXFontSize = UpDownGraficiAsseXFontTitoloDimensione.Value : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseXFontTitoloColor = Color.FromName(ComboBoxGraficiAsseXFontTitoloColore.SelectedItem.ToString) : Catch ex As Exception : End Try
    End Sub
    ''' <summary>
    ''' Mirrors the X-axis method control for control, writing to the Y-axis properties.
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiAsseY()
        Try : ChiaviRegistro_internal.GraficiAsseYMajorGridEnabled = CheckBoxGraficiAsseYMostraGrigliaMaggiore.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMajorGridLineColor = Color.FromName(ComboBoxGraficiAsseYColoreGrigliaMaggiore.SelectedItem.ToString) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMajorGridLineWidth = Convert.ToInt16(UpDownGraficiAsseYSpessoreGrigliaMaggiore.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMajorGridLineDashStyle = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiAsseYStileGrigliaMaggiore.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMinorGridEnabled = CheckBoxGraficiAsseYMostraGrigliaMinore.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMinorGridLineColor = Color.FromName(ComboBoxGraficiAsseYColoreGrigliaMinore.SelectedItem.ToString) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMinorGridLineWidth = Convert.ToInt16(UpDownGraficiAsseYSpessoreGrigliaMinore.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMinorGridLineDashStyle = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiAsseYStileGrigliaMinore.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartDashStyle) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYMostraTitolo = CheckBoxGraficiAsseYMostraTitoloAsse.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYFontName = ComboBoxGraficiAsseYFontTitolo.SelectedItem.ToString : ChiaviRegistro_internal.GraficiAsseYFontSize = UpDownGraficiAsseYFontTitoloDimensione.Value : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiAsseYFontTitoloColor = Color.FromName(ComboBoxGraficiAsseYFontTitoloColore.SelectedItem.ToString) : Catch ex As Exception : End Try
    End Sub
    ''' <summary>
    ''' Copies the backlog series line and shadow settings. Each color and its transparency are
    ''' stored as two separate properties.
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiSerieBacklog()
        Try : ChiaviRegistro_internal.GraficiBacklogColor = Color.FromName(ComboBoxGraficiSerieBacklogColoreLinea.SelectedItem.ToString) : Catch ex As Exception : End Try
        ' This conversion is not wrapped in a Try. Convert.ToByte rounds the value, and a result
        ' outside 0..255 raises OverflowException out of the method. In that case the backlog
        ' settings on the lines after it are not copied. The up-down range therefore has to stay
        ' within 0..255.
        ChiaviRegistro_internal.GraficiBacklogColorTransparency = Convert.ToByte(UpDownGraficiSerieBacklogColoreLineaTrasparenza.Value)
        Try : ChiaviRegistro_internal.GraficiBacklogBorderWidth = Convert.ToInt16(UpDownGraficiSerieBacklogSpessoreLinea.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiBacklogShadowColor = Color.FromName(ComboBoxGraficiSerieBacklogColoreOmbra.SelectedItem.ToString) : Catch ex As Exception : End Try
        ' Same byte rule as the line transparency. An overflow here skips only the two settings
        ' that follow it.
        ChiaviRegistro_internal.GraficiBacklogShadowColorTransparency = Convert.ToByte(UpDownGraficiSerieBacklogTrasparenzaOmbra.Value)
        Try : ChiaviRegistro_internal.GraficiBacklogShadowOffset = Convert.ToInt16(UpDownGraficiSerieBacklogOffsetOmbra.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiBacklogMostraValori = CheckBoxGraficiSerieBacklogMostraValori.Checked : Catch ex As Exception : End Try
    End Sub
    ''' <summary>
    ''' Copies the colors of the SLA series. These are all tickets, tickets in time, tickets late,
    ''' suspended tickets and the minimum SLA value. Each color is followed by an unguarded byte
    ''' transparency, so an overflow ends the method at that point.
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiSerieSLA()
        Try : ChiaviRegistro_internal.GraficiSLATicketTuttiColor = Color.FromName(ComboBoxGraficiSerieSLATicketTuttiColore.SelectedItem.ToString) : Catch ex As Exception : End Try
        ChiaviRegistro_internal.GraficiSLATicketTuttiColorTransparency = Convert.ToByte(UpDownGraficiSerieSLATicketTuttiTrasparenza.Value)
        Try : ChiaviRegistro_internal.GraficiSLATicketInTempoColor = Color.FromName(ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.SelectedItem.ToString) : Catch ex As Exception : End Try
        ChiaviRegistro_internal.GraficiSLATicketInTempoColorTransparency = Convert.ToByte(UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Value)
        Try : ChiaviRegistro_internal.GraficiSLATicketFuoriTempoColor = Color.FromName(ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.SelectedItem.ToString) : Catch ex As Exception : End Try
        ChiaviRegistro_internal.GraficiSLATicketFuoriTempoColorTransparency = Convert.ToByte(UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Value)
        Try : ChiaviRegistro_internal.GraficiSLATicketSospesiColor = Color.FromName(ComboBoxGraficiSerieSLATicketSospesiColore.SelectedItem.ToString) : Catch ex As Exception : End Try
        ChiaviRegistro_internal.GraficiSLATicketSospesiColorTransparency = Convert.ToByte(UpDownGraficiSerieSLATicketSospesiTrasparenza.Value)
        Try : ChiaviRegistro_internal.GraficiSLATicketValoreMinimoColor = Color.FromName(ComboBoxGraficiSerieSLATicketSLAMinimoColore.SelectedItem.ToString) : Catch ex As Exception : End Try
        ChiaviRegistro_internal.GraficiSLATicketValoreMinimoColorTransparency = Convert.ToByte(UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Value)
        ' Stored as a plain flag. Whether it applies only to 2D charts is not decided here.
        Try : ChiaviRegistro_internal.GraficiSLAMostraMinimoComeLinea = CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiSLAShadowColor = Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString) : Catch ex As Exception : End Try
        ChiaviRegistro_internal.GraficiSLAShadowColorTransparency = Convert.ToByte(UpDownGraficiSerieSLAOmbraTrasparenza.Value)
        Try : ChiaviRegistro_internal.GraficiSLAShadowOffset = Convert.ToInt16(UpDownGraficiSerieSLAOmbraOffset.Value) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiSLAMostraColonneComeCilindri = CheckBoxGraficiSerieSLAMostraColonneComeCilindri.Checked : Catch ex As Exception : End Try
        ' The 3D clustering flag comes from a control outside the SLA group but is saved together
        ' with the SLA settings. A caller that saves the SLA settings also saves this flag.
        Try : ChiaviRegistro_internal.Grafici3DStyleIsClustered = CheckBoxAreaDisegno3DRaggruppaValori.Checked : Catch ex As Exception : End Try
    End Sub
    ''' <summary>
    ''' Copies the composition series options: palette, label flags and the percentage format.
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiSerieComposizione()
        ' The combo text must be a ChartColorPalette member name. Otherwise the palette setting
        ' stays unchanged.
        Try : ChiaviRegistro_internal.GraficiComposizioneSeriesColorPalette = CType(System.Enum.Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartColorPalette), ComboBoxGraficiSerieComposizioneSchemaColori.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartColorPalette) : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiComposizioneSeriesMostraEtichette = CheckBoxGraficiSerieComposizioneMostraEtichette.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiComposizioneSeriesAllowOutsidePlotArea = CheckBoxGraficiSerieComposizioneEtichetteEsterne.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiComposizioneSeriesMostraValori = CheckBoxGraficiSerieComposizioneMostraValori.Checked : Catch ex As Exception : End Try
        Try : ChiaviRegistro_internal.GraficiComposizioneSeriesMostraValoriPercentuali = CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Checked : Catch ex As Exception : End Try
        ' The format text is stored as typed, with no check. An invalid format string only shows
        ' up where it is later used to format values.
        Try : ChiaviRegistro_internal.GraficiComposizioneSeriesFormatoValorePercentuale = TextBoxGraficiSerieComposizioneFormatoValorePercentuale.Text : Catch ex As Exception : End Try
    End Sub
#Region "Pulsante Aiuto"
    ''' <summary>
    ''' Shows the options help topic. The help file and topic come from a new Help35 instance, and a
    ''' ModuliComuni instance built with 30 does the display.
    ''' </summary>
    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim OggettoHelp As New Help35
        Dim Stampa As New ModuliComuni.ModuliComuni(30)
        Stampa.ShowHelp(Me, OggettoHelp.HelpFile, CStr(HelpNavigator.Topic), OggettoHelp.TPConsoleOpzioni)
    End Sub
#End Region
#Region "Funzioni controllo remoto"
    ''' <summary>
    ''' Sets the button pair's look from OggettoControlloRemoto. A blank title or a deleted object
    ''' gives the standard icon, the standard text, a regular font and a disabled delete button.
    ''' Otherwise the object's image, its title, a bold font and an enabled delete button are used.
    ''' </summary>
    Public Sub ImpostaBottoneControlloRemoto(ByRef BottoneImposta As Button, ByRef BottoneElimina As Button, ByRef OggettoControllo As OggettoControlloRemoto)
        ' Trim of Nothing returns an empty string in Visual Basic, so a missing title counts as
        ' blank. Or evaluates both operands, which is harmless here because neither has side
        ' effects.
        If Trim(OggettoControllo.TitoloControllo) = "" Or OggettoControllo.OggettoEliminato Then
            ' Clone gives the button its own Image, separate from the one held by the picture box.
            BottoneImposta.Image = CType(Me.PictureBoxIconaStandard.Image.Clone, Image)
            BottoneImposta.Text = TestoBottoneControlloRemotoStandard_internal
            BottoneImposta.Font = New System.Drawing.Font(BottoneImposta.Font, System.Drawing.FontStyle.Regular)
            BottoneElimina.Enabled = False
        Else
            ' If the object has no usable image, for example Nothing, the exception falls back to
            ' the standard icon and the title is still shown.
            Try
                BottoneImposta.Image = CType(OggettoControllo.Immagine.Clone, Image)
            Catch ex As Exception
                BottoneImposta.Image = CType(Me.PictureBoxIconaStandard.Image.Clone, Image)
            End Try
            BottoneImposta.Text = " " & OggettoControllo.TitoloControllo
            ' Building the new Font from the current one keeps its family and size and changes
            ' only the style. Bold marks a configured entry and Regular an empty one.
            BottoneImposta.Font = New System.Drawing.Font(BottoneImposta.Font, System.Drawing.FontStyle.Bold)
            BottoneElimina.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Resets the button pair only after the user answers Yes. Any other answer leaves the buttons
    ''' and the object untouched.
    ''' </summary>
    Public Sub CancellaBottone(ByRef BottoneImposta As Button, ByRef BottoneElimina As Button, ByRef OggettoControllo As OggettoControlloRemoto)
        If MsgBox(My.Resources.Vuoi_eliminare_i_dati_del_software_di_controllo_remoto, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Unlike the setup method, this assigns the picture box's Image object directly and
            ' does not clone it.
            BottoneImposta.Image = Me.PictureBoxIconaStandard.Image
            BottoneImposta.Text = TestoBottoneControlloRemotoStandard_internal
            BottoneImposta.Font = New System.Drawing.Font(BottoneImposta.Font, System.Drawing.FontStyle.Regular)
            BottoneElimina.Enabled = False
            ' Only the deleted flag is set. The title and image remain on the object, but
            ' ImpostaBottoneControlloRemoto treats a deleted object as not configured.
            OggettoControllo.OggettoEliminato = True
        End If
    End Sub
#End Region
End Class

' Copies the chart look saved in the registry settings object onto the Chart passed in, in one
' pass over the chart itself, its first two titles, each drawing area with its axes and each
' legend. Settings are only written and never read back from the chart, so calling it again after
' the options change restyles a chart already shown. It keeps no state of its own.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module ModuloInizio

    ''' <summary>
    ''' Styles a chart with the chart options saved in the registry (Options > Charts): the chart's
    ''' background and border, its first title (title) and second title (subtitle), every drawing
    ''' area with its X and Y axes, and every legend. Series colours are left to the caller.
    ''' </summary>
    Public Sub AggiornaImpostazioniGrafico(ByVal Grafico As Chart)
        ' The outer With makes a leading dot name a registry option until a nested With takes the
        ' dot over.
        With ChiaviRegistro_public
            ' These chart-level settings cover the smoothing of drawing and text, the background
            ' colours with gradient and hatch, the border skin and the border line.
            Grafico.AntiAliasing = .GraficiGraficoAntiAliasing
            Grafico.TextAntiAliasingQuality = .GraficiGraficoTextAntiAliasingQuality
            Grafico.BackColor = .GraficiGraficoSfondoBackColor
            Grafico.BackSecondaryColor = .GraficiGraficoSfondoBackSecondaryColor
            Grafico.BackGradientStyle = .GraficiGraficoBackGradientStyle
            Grafico.BackHatchStyle = .GraficiGraficoBackHatchStyle
            Grafico.BorderSkin.SkinStyle = .GraficiGraficoBorderSkinStyle
            Grafico.BorderlineColor = .GraficiGraficoBorderlineColor
            Grafico.BorderlineDashStyle = .GraficiGraficoBorderlineDashStyle
            Grafico.BorderlineWidth = .GraficiGraficoBorderlineWidth

            ' The count checks keep a chart with no titles, or with only one, from an index error;
            ' titles after the second are left untouched.
            If Grafico.Titles.Count > 0 Then
                ' Inside this With a leading dot means the Title, so every option must be written
                ' with ChiaviRegistro_public in full; a bare option name after the dot would be
                ' looked up on Title and not compile.
                With Grafico.Titles(0)
                    .Visible = ChiaviRegistro_public.GraficiTitoloMostraTitolo
                    ' A new Font is built on each call from the saved name and size, with the size
                    ' converted to Single for the Font constructor.
                    .Font = New Font(ChiaviRegistro_public.GraficiTitoloFontName, CSng(ChiaviRegistro_public.GraficiTitoloFontSize))
                    .ForeColor = ChiaviRegistro_public.GraficiTitoloForeColor
                    .BackColor = ChiaviRegistro_public.GraficiTitoloBackColor
                    .BackSecondaryColor = ChiaviRegistro_public.GraficiTitoloBackSecondaryColor
                    .BackGradientStyle = ChiaviRegistro_public.GraficiTitoloBackGradientStyle
                    .BackHatchStyle = ChiaviRegistro_public.GraficiTitoloBackHatchStyle
                    .BorderColor = ChiaviRegistro_public.GraficiTitoloBorderColor
                    .BorderDashStyle = ChiaviRegistro_public.GraficiTitoloBorderDashStyle
                    .BorderWidth = ChiaviRegistro_public.GraficiTitoloBorderWidth
                    .ShadowColor = ChiaviRegistro_public.GraficiTitoloShadowColor
                    .ShadowOffset = ChiaviRegistro_public.GraficiTitoloShadowOffset
                    .Alignment = ChiaviRegistro_public.GraficiTitoloAlignment
                    .Docking = ChiaviRegistro_public.GraficiTitoloDocking
                    .TextOrientation = ChiaviRegistro_public.GraficiTitoloTextOrientation
                    .TextStyle = ChiaviRegistro_public.GraficiTitoloTextStyle
                End With
            End If
            If Grafico.Titles.Count > 1 Then
                With Grafico.Titles(1)
                    ' Visible is set both ways, so a hidden subtitle shows again when its option
                    ' is turned back on.
                    .Visible = ChiaviRegistro_public.GraficiSottotitoloMostraSottotitolo
                    .Font = New Font(ChiaviRegistro_public.GraficiSottotitoloFontName, CSng(ChiaviRegistro_public.GraficiSottotitoloFontSize))
                    .ForeColor = ChiaviRegistro_public.GraficiSottotitoloForeColor
                    .BackColor = ChiaviRegistro_public.GraficiSottotitoloBackColor
                    .BackSecondaryColor = ChiaviRegistro_public.GraficiSottotitoloBackSecondaryColor
                    .BackGradientStyle = ChiaviRegistro_public.GraficiSottotitoloGradientStyle
                    .BackHatchStyle = ChiaviRegistro_public.GraficiSottotitoloBackHatchStyle
                    .BorderColor = ChiaviRegistro_public.GraficiSottotitoloBorderColor
                    .BorderDashStyle = ChiaviRegistro_public.GraficiSottotitoloBorderDashStyle
                    .BorderWidth = ChiaviRegistro_public.GraficiSottotitoloBorderWidth
                    .ShadowColor = ChiaviRegistro_public.GraficiSottotitoloShadowColor
                    .ShadowOffset = ChiaviRegistro_public.GraficiSottotitoloShadowOffset
                    .Alignment = ChiaviRegistro_public.GraficiSottotitoloAlignment
                    .Docking = ChiaviRegistro_public.GraficiSottotitoloDocking
                    .TextOrientation = ChiaviRegistro_public.GraficiSottotitoloTextOrientation
                    .TextStyle = ChiaviRegistro_public.GraficiSottotitoloTextStyle
                End With
            End If

            ' Every drawing area gets the same settings, so a chart with several areas looks
            ' uniform.
            For Each Area As ChartArea In Grafico.ChartAreas
                Area.BackColor = .GraficiAreaDisegnoBackColor
                Area.BackSecondaryColor = .GraficiAreaDisegnoBackSecondaryColor
                Area.BackGradientStyle = .GraficiAreaDisegnoBackGradientStyle
                Area.BackHatchStyle = .GraficiAreaDisegnoBackHatchStyle
                Area.BorderColor = .GraficiAreaDisegnoBorderColor
                Area.BorderDashStyle = .GraficiAreaDisegnoBorderDashStyle
                Area.BorderWidth = .GraficiAreaDisegnoBorderWidth
                Area.ShadowColor = .GraficiAreaDisegnoShadowColor
                Area.ShadowOffset = .GraficiAreaDisegnoShadowOffset
                ' The 3D angles and depths are applied even when 3D is off, so they are already in
                ' place if a later call switches it on.
                Area.Area3DStyle.Enable3D = .GraficiAreaDisegnoEnable3D
                Area.Area3DStyle.Inclination = .GraficiAreaDisegno3DStyleInclination
                Area.Area3DStyle.Perspective = .GraficiAreaDisegno3DStylePerspective
                Area.Area3DStyle.PointDepth = .GraficiAreaDisegno3DStylePointDepth
                Area.Area3DStyle.PointGapDepth = .GraficiAreaDisegno3DStylePointGapDepth
                Area.Area3DStyle.Rotation = .GraficiAreaDisegno3DStyleRotation
                Area.Area3DStyle.WallWidth = .GraficiAreaDisegno3DStyleWallWidth
                Area.Area3DStyle.IsClustered = .Grafici3DStyleIsClustered
                Area.Area3DStyle.IsRightAngleAxes = .Grafici3DStyleIsRightAngleAxes

                ' The axis title text belongs to the caller. It is cleared when the show-title
                ' option is off, and when the option is on the text already on the axis is kept,
                ' so a title cleared by an earlier call is not brought back.
                Area.AxisX.TitleFont = New Font(.GraficiAsseXFontName, CSng(.GraficiAsseXFontSize))
                Area.AxisX.TitleForeColor = .GraficiAsseXFontTitoloColor
                If Not .GraficiAsseXMostraTitolo Then Area.AxisX.Title = ""
                ' The major and minor grids take the same four settings: enabled, colour, dash
                ' style and width.
                Area.AxisX.MajorGrid.Enabled = .GraficiAsseXMajorGridEnabled
                Area.AxisX.MajorGrid.LineColor = .GraficiAsseXMajorGridLineColor
                Area.AxisX.MajorGrid.LineDashStyle = .GraficiAsseXMajorGridLineDashStyle
                Area.AxisX.MajorGrid.LineWidth = .GraficiAsseXMajorGridLineWidth
                Area.AxisX.MinorGrid.Enabled = .GraficiAsseXMinorGridEnabled
                Area.AxisX.MinorGrid.LineColor = .GraficiAsseXMinorGridLineColor
                Area.AxisX.MinorGrid.LineDashStyle = .GraficiAsseXMinorGridLineDashStyle
                Area.AxisX.MinorGrid.LineWidth = .GraficiAsseXMinorGridLineWidth

                ' The Y axis follows the same rules as X with its own options, including the
                ' cleared title.
                Area.AxisY.TitleFont = New Font(.GraficiAsseYFontName, CSng(.GraficiAsseYFontSize))
                Area.AxisY.TitleForeColor = .GraficiAsseYFontTitoloColor
                If Not .GraficiAsseYMostraTitolo Then Area.AxisY.Title = ""
                Area.AxisY.MajorGrid.Enabled = .GraficiAsseYMajorGridEnabled
                Area.AxisY.MajorGrid.LineColor = .GraficiAsseYMajorGridLineColor
                Area.AxisY.MajorGrid.LineDashStyle = .GraficiAsseYMajorGridLineDashStyle
                Area.AxisY.MajorGrid.LineWidth = .GraficiAsseYMajorGridLineWidth
                Area.AxisY.MinorGrid.Enabled = .GraficiAsseYMinorGridEnabled
                Area.AxisY.MinorGrid.LineColor = .GraficiAsseYMinorGridLineColor
                Area.AxisY.MinorGrid.LineDashStyle = .GraficiAsseYMinorGridLineDashStyle
                Area.AxisY.MinorGrid.LineWidth = .GraficiAsseYMinorGridLineWidth
            Next

            ' Every legend receives the same font, colours, border, shadow, alignment and docking.
            For Each Legenda As Legend In Grafico.Legends
                Legenda.Font = New Font(.GraficiLegendaFontName, CSng(.GraficiLegendaFontSize))
                Legenda.ForeColor = .GraficiLegendaForeColor
                Legenda.BackColor = .GraficiLegendaBackColor
                Legenda.BackSecondaryColor = .GraficiLegendaBackSecondaryColor
                Legenda.BackGradientStyle = .GraficiLegendaBackGradientStyle
                Legenda.BackHatchStyle = .GraficiLegendaBackHatchStyle
                Legenda.BorderColor = .GraficiLegendaBorderColor
                Legenda.BorderDashStyle = .GraficiLegendaBorderDashStyle
                Legenda.BorderWidth = .GraficiLegendaBorderWidth
                Legenda.ShadowColor = .GraficiLegendaShadowColor
                Legenda.ShadowOffset = .GraficiLegendaShadowOffset
                Legenda.Alignment = .GraficiLegendaAlignment
                Legenda.Docking = .GraficiLegendaDocking
            Next
        End With
    End Sub

End Module

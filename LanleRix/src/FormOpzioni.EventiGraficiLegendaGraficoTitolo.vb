' Applies each change made on the options form's chart controls straight onto live chart objects:
' the 3D area style, the legend, the sample chart and the title. Every handler reads its control,
' converts the value and assigns one or two properties. Any exception is reported in a critical
' message box and never propagated, so a bad value leaves the previous setting in place. The
' shared flag SwGraficiDatiInCaricamento_internal mutes the font and background handlers while it
' is True. The gradient/hatch handlers also raise it briefly, so that they can update each other's
' combo boxes without firing back.
Partial Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region " UpDownGraficiAreaDisegno3DProfonditàPunti "

    ''' <summary>
    ''' Pushes the up-down value into the 3D point depth at once, with no check of the loading flag,
    ''' so it also fires while the form is being filled.
    ''' </summary>
    Private Sub UpDownGraficiAreaDisegno3DProfonditàPunti_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles UpDownGraficiAreaDisegno3DProfonditàPunti.ValueChanged
        Try
            ' Convert.ToInt32 on the control's Decimal rounds half to even, so 2.5 becomes 2 and
            ' 3.5 becomes 4. Any exception raised by the setter ends up in the message box below.
            AreaDisegnoGrafico_internal.Area3DStyle.PointDepth = Convert.ToInt32(UpDownGraficiAreaDisegno3DProfonditàPunti.Value)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " UpDownGraficiAreaDisegno3DDistanzaPunti "

    ''' <summary>
    ''' Same pattern as the point depth handler, but it drives the gap depth between points of the
    ''' 3D area.
    ''' </summary>
    Private Sub UpDownGraficiAreaDisegno3DDistanzaPunti_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles UpDownGraficiAreaDisegno3DDistanzaPunti.ValueChanged
        Try
            AreaDisegnoGrafico_internal.Area3DStyle.PointGapDepth = Convert.ToInt32(UpDownGraficiAreaDisegno3DDistanzaPunti.Value)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaNomeFont "

    ''' <summary>
    ''' Rebuilds the whole legend font from two controls, the family from this combo and the size
    ''' from the size up-down, because a Font object cannot be changed in place.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaNomeFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaNomeFont.SelectedIndexChanged
        ' While data is loading, the combo may have no selection yet or the size may still be
        ' stale. Skipping here avoids a failing or half-built font; the loading code is then the
        ' one that sets the legend font.
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                ' A size of zero or less makes the Font constructor throw, and a Nothing selection
                ' makes ToString throw. Both end up in the message box and leave the old font
                ' unchanged.
                LegendaGrafico_internal.Font = New Font(ComboBoxGraficiLegendaNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiLegendaDimensioneFont.Value))
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
    End Sub

#End Region

#Region " UpDownGraficiLegendaDimensioneFont "

    ''' <summary>
    ''' Mirror of the font-name handler, fired by the size control. Keep both builds identical, or
    ''' the legend font will change depending on which control was touched last.
    ''' </summary>
    Private Sub UpDownGraficiLegendaDimensioneFont_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles UpDownGraficiLegendaDimensioneFont.ValueChanged
        ' Same loading guard as the font-name handler, so filling the two font controls one after
        ' the other never builds a font from a mix of old and new values.
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                LegendaGrafico_internal.Font = New Font(ComboBoxGraficiLegendaNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiLegendaDimensioneFont.Value))
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaForeColor "

    ''' <summary>
    ''' Maps the selected colour name to a colour with Color.FromName. The item text must therefore
    ''' be a known colour name, such as "Red" or "DarkBlue".
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaForeColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaForeColor.SelectedIndexChanged
        Try
            ' Color.FromName does not throw for an unknown name, so here the catch mainly covers a
            ' combo with no selection.
            LegendaGrafico_internal.ForeColor = System.Drawing.Color.FromName(ComboBoxGraficiLegendaForeColor.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaAncoraggio "

    ''' <summary>
    ''' Turns the item text back into a Docking member by name, so the combo items must read exactly
    ''' as the enum members, such as "Top" or "Right".
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaAncoraggio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaAncoraggio.SelectedIndexChanged
        Try
            ' Enum.Parse is case-sensitive in this overload, so "top" would throw and be reported
            ' instead of docking the legend.
            LegendaGrafico_internal.Docking = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.Docking), ComboBoxGraficiLegendaAncoraggio.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaAllineamento "

    ''' <summary>
    ''' The legend alignment uses System.Drawing.StringAlignment (Near, Center, Far), which is a
    ''' different enum from the title's ContentAlignment further down. The two combos need different
    ''' item lists.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaAllineamento_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaAllineamento.SelectedIndexChanged
        Try
            LegendaGrafico_internal.Alignment = [Enum].Parse(GetType(System.Drawing.StringAlignment), ComboBoxGraficiLegendaAllineamento.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaPrimoColoreSfondo "

    ''' <summary>
    ''' Sets the first background colour of the legend. The second colour below only shows when a
    ''' gradient style is chosen.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaPrimoColoreSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaPrimoColoreSfondo.SelectedIndexChanged
        Try
            LegendaGrafico_internal.BackColor = System.Drawing.Color.FromName(ComboBoxGraficiLegendaPrimoColoreSfondo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaSecondoColoreSfondo "

    ''' <summary>
    ''' Sets the colour a gradient blends towards, in the same name-based way as the first
    ''' background colour.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaSecondoColoreSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaSecondoColoreSfondo.SelectedIndexChanged
        Try
            LegendaGrafico_internal.BackSecondaryColor = System.Drawing.Color.FromName(ComboBoxGraficiLegendaSecondoColoreSfondo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaGradienteSfondo "

    ''' <summary>
    ''' Gradient and hatch pattern exclude each other here: choosing a gradient clears the hatch,
    ''' both on the legend and in the pattern combo. Nothing happens at all while the loading flag
    ''' is already set.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaGradienteSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaGradienteSfondo.SelectedIndexChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            ' The flag is raised before the pattern combo is changed below. That combo's handler
            ' then sees True and returns, instead of clearing the gradient just chosen. For
            ' example, picking "TopBottom" gives gradient TopBottom and hatch None, and the second
            ' handler stays silent.
            SwGraficiDatiInCaricamento_internal = True
            Try
                LegendaGrafico_internal.BackGradientStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle), ComboBoxGraficiLegendaGradienteSfondo.SelectedItem.ToString)
                LegendaGrafico_internal.BackHatchStyle = System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle.None
                ' Keeps the pattern combo in step with the hatch just cleared. "None" must match
                ' an item in that combo for the selection to move.
                ComboBoxGraficiLegendaMotivoSfondo.SelectedItem = "None"
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            ' Lowered after the Try block, so the flag returns to False even when parsing fails.
            ' Otherwise every guarded handler on the form would stay muted.
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaMotivoSfondo "

    ''' <summary>
    ''' Reverse of the gradient handler: a chosen hatch pattern clears the gradient and resets the
    ''' gradient combo, under the same temporary flag.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaMotivoSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaMotivoSfondo.SelectedIndexChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                LegendaGrafico_internal.BackHatchStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle), ComboBoxGraficiLegendaMotivoSfondo.SelectedItem.ToString)
                LegendaGrafico_internal.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.None
                ' Setting this combo raises its SelectedIndexChanged event. The flag set above is
                ' what stops the gradient handler from undoing the hatch.
                ComboBoxGraficiLegendaGradienteSfondo.SelectedItem = "None"
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaColoreBordo "

    ''' <summary>
    ''' Legend border colour by name, not guarded by the loading flag, so it is applied during
    ''' loading as well.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaColoreBordo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaColoreBordo.SelectedIndexChanged
        Try
            LegendaGrafico_internal.BorderColor = System.Drawing.Color.FromName(ComboBoxGraficiLegendaColoreBordo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " UpDownGraficiLegendaLarghezzaBordo "

    ''' <summary>
    ''' The border width goes through the same half-to-even rounding as the 3D values, so 1.5 gives
    ''' 2 and 0.5 gives 0.
    ''' </summary>
    Private Sub UpDownGraficiLegendaLarghezzaBordo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles UpDownGraficiLegendaLarghezzaBordo.ValueChanged
        Try
            LegendaGrafico_internal.BorderWidth = Convert.ToInt32(UpDownGraficiLegendaLarghezzaBordo.Value)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaStileBordo "

    ''' <summary>
    ''' The item text must name a ChartDashStyle member, such as "Solid" or "Dash", or Enum.Parse
    ''' throws and the style stays as it was.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaStileBordo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaStileBordo.SelectedIndexChanged
        Try
            LegendaGrafico_internal.BorderDashStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiLegendaStileBordo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " UpDownGraficiLegendaOmbraBordo "

    ''' <summary>
    ''' The whole-number up-down value becomes the legend's shadow offset. The shadow colour comes
    ''' from the next handler.
    ''' </summary>
    Private Sub UpDownGraficiLegendaOmbraBordo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles UpDownGraficiLegendaOmbraBordo.ValueChanged
        Try
            LegendaGrafico_internal.ShadowOffset = Convert.ToInt32(UpDownGraficiLegendaOmbraBordo.Value)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiLegendaColoreOmbra "

    ''' <summary>
    ''' Shadow colour by name. It only shows once the shadow offset above is non-zero.
    ''' </summary>
    Private Sub ComboBoxGraficiLegendaColoreOmbra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiLegendaColoreOmbra.SelectedIndexChanged
        Try
            LegendaGrafico_internal.ShadowColor = System.Drawing.Color.FromName(ComboBoxGraficiLegendaColoreOmbra.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoPrimoColoreSfondo "

    ''' <summary>
    ''' From here on the handlers act on the sample chart GraficoEsempio as a whole, not on the
    ''' legend or the title.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoPrimoColoreSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoPrimoColoreSfondo.SelectedIndexChanged
        Try
            GraficoEsempio.BackColor = System.Drawing.Color.FromName(ComboBoxGraficiGraficoPrimoColoreSfondo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoSecondoColoreSfondo "

    ''' <summary>
    ''' The second colour of the chart background, used by the chart's gradient style.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoSecondoColoreSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoSecondoColoreSfondo.SelectedIndexChanged
        Try
            GraficoEsempio.BackSecondaryColor = System.Drawing.Color.FromName(ComboBoxGraficiGraficoSecondoColoreSfondo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoGradienteSfondo "

    ''' <summary>
    ''' Same gradient/hatch exclusion as for the legend, applied to the sample chart and its own
    ''' pair of combos.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoGradienteSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoGradienteSfondo.SelectedIndexChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                GraficoEsempio.BackGradientStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle), ComboBoxGraficiGraficoGradienteSfondo.SelectedItem.ToString)
                GraficoEsempio.BackHatchStyle = System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle.None
                ' Fires the chart pattern combo's handler, which returns at once because the flag
                ' is still True.
                ComboBoxGraficiGraficoMotivoSfondo.SelectedItem = "None"
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoMotivoSfondo "

    ''' <summary>
    ''' Hatch side of the chart's exclusion: it clears the gradient and resets the gradient combo,
    ''' under the temporary flag.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoMotivoSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoMotivoSfondo.SelectedIndexChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            SwGraficiDatiInCaricamento_internal = True
            Try
                GraficoEsempio.BackHatchStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle), ComboBoxGraficiGraficoMotivoSfondo.SelectedItem.ToString)
                GraficoEsempio.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.None
                ComboBoxGraficiGraficoGradienteSfondo.SelectedItem = "None"
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            SwGraficiDatiInCaricamento_internal = False
        End If
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoColoreBordo "

    ''' <summary>
    ''' Sets the colour of the chart's outer border line. It is separate from the border skin chosen
    ''' in the next handler.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoColoreBordo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoColoreBordo.SelectedIndexChanged
        Try
            GraficoEsempio.BorderlineColor = System.Drawing.Color.FromName(ComboBoxGraficiGraficoColoreBordo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoTipoBordo "

    ''' <summary>
    ''' Picks one of the BorderSkinStyle frames drawn around the whole chart, parsed from the item
    ''' text.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoTipoBordo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoTipoBordo.SelectedIndexChanged
        Try
            GraficoEsempio.BorderSkin.SkinStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle), ComboBoxGraficiGraficoTipoBordo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoStileBordo "

    ''' <summary>
    ''' The dash style of the chart's border line, parsed by name like the legend's border style.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoStileBordo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoStileBordo.SelectedIndexChanged
        Try
            GraficoEsempio.BorderlineDashStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle), ComboBoxGraficiGraficoStileBordo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " UpDownGraficiGraficoLarghezzaBordo "

    ''' <summary>
    ''' The chart border width, rounded half to even from the up-down value.
    ''' </summary>
    Private Sub UpDownGraficiGraficoLarghezzaBordo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles UpDownGraficiGraficoLarghezzaBordo.ValueChanged
        Try
            GraficoEsempio.BorderlineWidth = Convert.ToInt32(UpDownGraficiGraficoLarghezzaBordo.Value)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoAntiAliasing "

    ''' <summary>
    ''' Applies the chart's anti-aliasing mode, then enables the text-quality combo only when text
    ''' anti-aliasing is part of the mode.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoAntiAliasing_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoAntiAliasing.SelectedIndexChanged
        Try
            GraficoEsempio.AntiAliasing = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles), ComboBoxGraficiGraficoAntiAliasing.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        ' Reads the value back from the chart, not from the combo, so a failed parse leaves the
        ' enable state matching the previous mode. AntiAliasingStyles is a flags enum: "Text" or
        ' "All" enables the combo, while "Graphics" or "None" disables it.
        If GraficoEsempio.AntiAliasing = System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles.All Or GraficoEsempio.AntiAliasing = System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles.Text Then
            ComboBoxGraficiGraficoQualitàAntiAliasingTesto.Enabled = True
        Else
            ComboBoxGraficiGraficoQualitàAntiAliasingTesto.Enabled = False
        End If
    End Sub

#End Region

#Region " ComboBoxGraficiGraficoQualitàAntiAliasingTesto "

    ''' <summary>
    ''' Text anti-aliasing quality is parsed by name. It only has an effect when text anti-aliasing
    ''' is on, which is why the handler above can disable this combo.
    ''' </summary>
    Private Sub ComboBoxGraficiGraficoQualitàAntiAliasingTesto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiGraficoQualitàAntiAliasingTesto.SelectedIndexChanged
        Try
            GraficoEsempio.TextAntiAliasingQuality = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality), ComboBoxGraficiGraficoQualitàAntiAliasingTesto.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " CheckBoxGraficiTitoloVisible "

    ''' <summary>
    ''' Shows or hides the title, then lets BloccaSbloccaControlliTitolo act once Visible already
    ''' holds the new value.
    ''' </summary>
    Private Sub CheckBoxGraficiTitoloVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles CheckBoxGraficiTitoloVisible.CheckedChanged
        TitoloGrafico_internal.Visible = CheckBoxGraficiTitoloVisible.Checked

        ' Runs on every change, including changes made in code, because this handler has no
        ' loading-flag guard.
        BloccaSbloccaControlliTitolo()
    End Sub

#End Region

#Region " ComboBoxGraficiTitoloNomeFont "

    ''' <summary>
    ''' Builds the title font from the name combo and the size up-down, in the same way as the
    ''' legend font, and is muted during loading.
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloNomeFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiTitoloNomeFont.SelectedIndexChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                TitoloGrafico_internal.Font = New Font(ComboBoxGraficiTitoloNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiTitoloDimensioneFont.Value))
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
    End Sub

#End Region

#Region " UpDownGraficiTitoloDimensioneFont "

    ''' <summary>
    ''' Size-side twin of the title font-name handler. Both must build the font the same way.
    ''' </summary>
    Private Sub UpDownGraficiTitoloDimensioneFont_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles UpDownGraficiTitoloDimensioneFont.ValueChanged
        If Not SwGraficiDatiInCaricamento_internal Then
            Try
                TitoloGrafico_internal.Font = New Font(ComboBoxGraficiTitoloNomeFont.SelectedItem.ToString, Convert.ToSingle(UpDownGraficiTitoloDimensioneFont.Value))
            Catch Eccezione As Exception
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
    End Sub

#End Region

#Region " ComboBoxGraficiTitoloForeColor "

    ''' <summary>
    ''' Title text colour by name. An unknown name does not throw; the catch covers an empty
    ''' selection.
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloForeColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiTitoloForeColor.SelectedIndexChanged
        Try
            TitoloGrafico_internal.ForeColor = System.Drawing.Color.FromName(ComboBoxGraficiTitoloForeColor.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiTitoloOrientamento "

    ''' <summary>
    ''' The item text must name a TextOrientation member, such as "Auto" or "Rotated90".
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloOrientamento_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiTitoloOrientamento.SelectedIndexChanged
        Try
            TitoloGrafico_internal.TextOrientation = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.TextOrientation), ComboBoxGraficiTitoloOrientamento.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiTitoloAncoraggio "

    ''' <summary>
    ''' Title docking parsed from the same Docking enum as the legend's, so both combos can share
    ''' item names.
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloAncoraggio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiTitoloAncoraggio.SelectedIndexChanged
        Try
            TitoloGrafico_internal.Docking = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.Docking), ComboBoxGraficiTitoloAncoraggio.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiTitoloAllineamento "

    Private Sub ComboBoxGraficiTitoloAllineamento_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiTitoloAllineamento.SelectedIndexChanged
        Try
            ' The title takes a System.Drawing.ContentAlignment member, such as "TopLeft" or
            ' "MiddleCenter". A StringAlignment name like "Near" throws and is reported.
            TitoloGrafico_internal.Alignment = [Enum].Parse(GetType(System.Drawing.ContentAlignment), ComboBoxGraficiTitoloAllineamento.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiTitoloStile "

    ''' <summary>
    ''' The TextStyle member names the decoration drawn on the title text, such as "Shadow" or
    ''' "Embed".
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloStile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiTitoloStile.SelectedIndexChanged
        Try
            TitoloGrafico_internal.TextStyle = [Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.TextStyle), ComboBoxGraficiTitoloStile.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region " ComboBoxGraficiTitoloPrimoColoreSfondo "

    ''' <summary>
    ''' Title background colour by name. No gradient or second-colour handler for the title is wired
    ''' in this class.
    ''' </summary>
    Private Sub ComboBoxGraficiTitoloPrimoColoreSfondo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ComboBoxGraficiTitoloPrimoColoreSfondo.SelectedIndexChanged
        Try
            TitoloGrafico_internal.BackColor = System.Drawing.Color.FromName(ComboBoxGraficiTitoloPrimoColoreSfondo.SelectedItem.ToString)
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
    End Sub

#End Region

End Class

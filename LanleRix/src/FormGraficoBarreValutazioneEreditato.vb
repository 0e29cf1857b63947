' Draws a column chart of how many items received each grade from 0 to 10, with the counts read
' from a DataGridView supplied by a parent window. ShowNoDialogConDati stores the grid, the parent
' and the two titles, then calls DisegnaGrafico. DisegnaGrafico clears and rebuilds the chart
' area, legend, titles and single series on every call. The options menu calls it again after the
' options dialog closes, so changed settings take effect. EseguiLoad reads
' FinestraGenitore_internal, so the parent must already be stored when it runs.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class FormGraficoBarreValutazioneEreditato
    Inherits FormMDIChildGraficoEreditato

    ''' <summary>
    ''' Column 0 is not read for the chart; columns 1 to 11 of each row are the counts for grades 0
    ''' to 10.
    ''' </summary>
    Private GrigliaBarre_internal As DataGridView 'Griglia da cui prendere i valori

    Private TitoloFinestra_internal As String
    Private SottotitoloFinestra_internal As String
    Private IntervalloDiTempo_internal As String 'AA_XX_XX, in cui AA (tutti o tutte se riferito a tutti cli anni o a tutte le settimane) rappresenta il codice dell'anno (o tutti) , XX quello della settimana (per provare le settimane) o un mese o il numeor di un tecnico

    Private LegendaGrafico_internal As Legend
    Private AreaDisegnoGrafico_internal As ChartArea
    Private AsseXAreaDisegnoGrafico_internal As Axis
    Private AsseYAreaDisegnoGrafico_internal As Axis
    Private TitoloGrafico_internal As Title
    Private SottotitoloGrafico_internal As Title

    Private SerieGraficoValutazioneVoto00_internal As Series

    ''' <summary>
    ''' Only references to the grid and the parent are kept, so a later redraw reads whatever the
    ''' grid holds at that moment; the caption is the parent's caption followed by the chart label
    ''' in brackets.
    ''' </summary>
    Public Sub ShowNoDialogConDati(ByRef GrigliaVB As DataGridView, ByRef FinestraPadre As FormMDIChildGenerico, ByVal TitoloFinestra As String, ByVal SottoTitoloFinestra As String)
        GrigliaBarre_internal = GrigliaVB
        FinestraGenitore_internal = FinestraPadre
        Text = FinestraGenitore_internal.Text & " (" & My.Resources.Grafico & ")"

        TitoloFinestra_internal = TitoloFinestra
        SottotitoloFinestra_internal = SottoTitoloFinestra

        DisegnaGrafico()
    End Sub

    Public Overrides Sub DisegnaGrafico()
        MyBase.DisegnaGrafico()



        Dim Tempo() As Date
        ReDim Tempo(0 To GrigliaBarre_internal.Rows.Count - 1)
        Dim Voto() As Integer
        ReDim Voto(0 To GrigliaBarre_internal.Rows.Count - 1)

        Grafico.ChartAreas.Clear() 'Pulisco le aree di disegno in caso di ridisegno delle barre
        Grafico.Legends.Clear()
        Grafico.Titles.Clear()

        ' The series is cleared as well because the same series field is rebuilt and added again
        ' at the end of this method.
        Grafico.Series.Clear()
        ' The names "AreaDisegno" and "Legenda" are what the series later points to through its
        ' ChartArea and Legend properties.
        AreaDisegnoGrafico_internal = Grafico.ChartAreas.Add("AreaDisegno")
        AsseXAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisX
        AsseYAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisY

        LegendaGrafico_internal = Grafico.Legends.Add("Legenda")

        ' The title is created under a resource name, then renamed to "Titolo" and given the
        ' caller's window title as its text.
        TitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Titolo)
        TitoloGrafico_internal.Name = "Titolo"
        TitoloGrafico_internal.Text = TitoloFinestra_internal

        SottotitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Sottotitolo)
        SottotitoloGrafico_internal.Name = "Sottotitolo"
        SottotitoloGrafico_internal.Text = SottotitoloFinestra_internal


        AsseXAreaDisegnoGrafico_internal.Title = My.Resources.Voto
        AsseYAreaDisegnoGrafico_internal.Title = My.Resources.Quantità

        SerieGraficoValutazioneVoto00_internal = New DataVisualization.Charting.Series(My.Resources.Voti)
        SerieGraficoValutazioneVoto00_internal.ChartType = SeriesChartType.Column
        Dim TmpTotale As Integer


        Dim i, TmpVoto00, TmpVoto01, TmpVoto02, TmpVoto03, TmpVoto04, TmpVoto05, TmpVoto06, TmpVoto07, TmpVoto08, TmpVoto09, TmpVoto10, TotaleTickets As Integer
        For i = 0 To GrigliaBarre_internal.Rows.Count - 1
            TmpTotale = CInt(GrigliaBarre_internal.Rows(i).Cells(1).Value)
            TotaleTickets += TmpTotale
        Next
        ' Every row adds eleven points with X values 0 to 10 to the same series, so two grid rows
        ' give 22 points, two for each grade. CInt turns an empty cell (Nothing) into 0 and throws
        ' on text that is not numeric.
        For i = 0 To GrigliaBarre_internal.Rows.Count - 1
            Dim Etichetta As String
            Etichetta = My.Resources.Voti
            TmpVoto00 = CInt(GrigliaBarre_internal.Rows(i).Cells(1).Value)
            TmpVoto01 = CInt(GrigliaBarre_internal.Rows(i).Cells(2).Value)
            TmpVoto02 = CInt(GrigliaBarre_internal.Rows(i).Cells(3).Value)
            TmpVoto03 = CInt(GrigliaBarre_internal.Rows(i).Cells(4).Value)
            TmpVoto04 = CInt(GrigliaBarre_internal.Rows(i).Cells(5).Value)
            TmpVoto05 = CInt(GrigliaBarre_internal.Rows(i).Cells(6).Value)
            TmpVoto06 = CInt(GrigliaBarre_internal.Rows(i).Cells(7).Value)
            TmpVoto07 = CInt(GrigliaBarre_internal.Rows(i).Cells(8).Value)
            TmpVoto08 = CInt(GrigliaBarre_internal.Rows(i).Cells(9).Value)
            TmpVoto09 = CInt(GrigliaBarre_internal.Rows(i).Cells(10).Value)
            TmpVoto10 = CInt(GrigliaBarre_internal.Rows(i).Cells(11).Value)


            ' X is the grade and Y is the number of items that received it.
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(0, TmpVoto00)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(1, TmpVoto01)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(2, TmpVoto02)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(3, TmpVoto03)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(4, TmpVoto04)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(5, TmpVoto05)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(6, TmpVoto06)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(7, TmpVoto07)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(8, TmpVoto08)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(9, TmpVoto09)
            SerieGraficoValutazioneVoto00_internal.Points.AddXY(10, TmpVoto10)
        Next i

        ' The series is bound to the legend and drawing area by name, which is why those names
        ' were fixed when they were created.
        SerieGraficoValutazioneVoto00_internal.Legend = LegendaGrafico_internal.Name
        SerieGraficoValutazioneVoto00_internal.ChartArea = AreaDisegnoGrafico_internal.Name

        ' FromArgb(alpha, colour) keeps the stored colour but replaces its alpha; a stored
        ' transparency outside 0–255 makes this throw.
        SerieGraficoValutazioneVoto00_internal.Color = Color.FromArgb(ChiaviRegistro_public.GraficiValutazioneTicketColorTransparency, ChiaviRegistro_public.GraficiValutazioneTicketColor)
        SerieGraficoValutazioneVoto00_internal.ShadowColor = Color.FromArgb(ChiaviRegistro_public.GraficiValutazioneShadowColorTransparency, ChiaviRegistro_public.GraficiValutazioneShadowColor)
        SerieGraficoValutazioneVoto00_internal.ShadowOffset = ChiaviRegistro_public.GraficiValutazioneShadowOffset
        ' DrawingStyle is a custom series attribute; setting it to Nothing returns the columns to
        ' the default flat style.
        If ChiaviRegistro_public.GraficiValutazioneMostraColonneComeCilindri Then
            SerieGraficoValutazioneVoto00_internal("DrawingStyle") = "Cylinder"
        Else
            SerieGraficoValutazioneVoto00_internal("DrawingStyle") = Nothing 'Torno alle colonne normali
        End If

        AreaDisegnoGrafico_internal.Area3DStyle.IsClustered = ChiaviRegistro_public.Grafici3DStyleIsClustered

        ' The series is added only after it is fully configured, and AggiornaImpostazioniGrafico
        ' then applies the shared chart settings to the whole chart.
        Grafico.Series.Add(SerieGraficoValutazioneVoto00_internal)
        AggiornaImpostazioniGrafico(Grafico)

        ' Pending window messages are processed first, then Update forces an immediate repaint so
        ' the rebuilt chart appears at once.
        System.Windows.Forms.Application.DoEvents()
        Grafico.Update()
    End Sub

    Private Sub MenuStripGraficoOpzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripGraficoOpzioni.Click
        Dim f As New FormOpzioni()
        ' The options dialog is modal and opens on its bar-chart page, so the redraw on the next
        ' line runs only after the user closes it.
        f.ShowDialogConDati(LanleRix.FinestraOpzioniSchedaPreferenziale.GRAFICO_BARRE, False)
        DisegnaGrafico()
    End Sub


    Public Overrides Sub EseguiLoad()
        ' The Tag records which kind of MDI child this window is, and the parent is flagged as
        ' having a chart.
        Tag = TipoMDIChild.GRAFICO_BARRE_VALUTAZIONE

        CalcolaDimensioniInizialiFinestra()
        FinestraGenitore_internal.HaUnGrafico = True
    End Sub

End Class

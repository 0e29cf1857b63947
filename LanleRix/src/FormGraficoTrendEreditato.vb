Option Explicit On 
Option Strict On
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Line chart of the backlog, built from a grid whose column 0 is the time label and column 3 the
''' backlog count. It keeps the grid reference, so redraws read the current rows.
''' </summary>
Public Class FormGraficoTrendEreditato
    Inherits FormMDIChildGraficoEreditato

#Region "Variabili private di supporto"
    ''' <summary>
    ''' Definisce la griglia contenente il backlog.
    ''' </summary>
    Private GrigliaTrend_internal As System.Windows.Forms.DataGridView
    Private TitoloFinestra_internal As String
    Private SottotitoloFinestra_internal As String

    Private LegendaGrafico_internal As Legend
    Private AreaDisegnoGrafico_internal As ChartArea
    Private AsseXAreaDisegnoGrafico_internal As Axis
    Private AsseYAreaDisegnoGrafico_internal As Axis
    Private TitoloGrafico_internal As Title
    Private SottotitoloGrafico_internal As Title

    Private SerieGraficoBacklog_internal As Series

#End Region


#Region "Metodi pubblici"


    ''' <summary>
    ''' Metodo di visualizzazione "no dialog" (non lanciato come finestra Dialog, ma in aggiunta a quelle
    ''' visualizzate al momento).
    ''' </summary>
    ''' <remarks>E' lo stesso metodo di visualizzazione degli MDIChildren.  </remarks>
    Public Overloads Sub ShowNoDialogConDati(ByRef GrigliaVB As System.Windows.Forms.DataGridView, ByRef FinestraPadre As FormMDIChildGenerico, ByVal TitoloFinestra As String, ByVal SottoTitoloFinestra As String)

        'Associazione variabili
        'Qual è la tabella da grafare?
        GrigliaTrend_internal = GrigliaVB
        'Chi è la form padre?
        Me.FinestraGenitore_internal = FinestraPadre
        ' FinestraPadre must not be Nothing. The fields are set before DisegnaGrafico reads them.
        Me.Text = FinestraGenitore_internal.Text & " (" & My.Resources.Grafico & ")"
        TitoloFinestra_internal = TitoloFinestra
        SottotitoloFinestra_internal = SottoTitoloFinestra

        'Chiamata al metodo Disegna
        DisegnaGrafico()



    End Sub

#End Region

#Region "Metodi privati e di Evento"
    Public Overrides Sub DisegnaGrafico()
        MyBase.DisegnaGrafico()

        Dim i As Integer
        Dim TempoLoc As String
        Dim BacklogLoc As Long
        Dim InizioPrecedenteDelTicketLoc(GrigliaTrend_internal.Rows.Count - 1) As DateTime
        Dim TempoBacklogPrecedenteLoc(GrigliaTrend_internal.Rows.Count - 1) As Integer
        'Azzero il grafico attuale (serve se si richiama il grafico successivamente per aggiornarlo)...
        Grafico.ChartAreas.Clear()
        ' The area and legend are added by name on each redraw, and duplicate names throw, so
        ' clearing comes first.
        Grafico.Legends.Clear()
        Grafico.Titles.Clear()
        Grafico.Series.Clear()

        'Imposto le variabili per i disegni...
        AreaDisegnoGrafico_internal = Grafico.ChartAreas.Add("AreaDisegno")
        AsseXAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisX
        AsseYAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisY
        LegendaGrafico_internal = Grafico.Legends.Add("Legenda")
        'Aggiungo titolo al grafico
        TitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Titolo)
        TitoloGrafico_internal.Name = "Titolo"
        TitoloGrafico_internal.Text = TitoloFinestra_internal
        'Aggiungo Sottotitolo al grafico
        SottotitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Sottotitolo)
        SottotitoloGrafico_internal.Name = "Sottotitolo"
        SottotitoloGrafico_internal.Text = SottotitoloFinestra_internal
        'Imposto son titoli assi
        AsseXAreaDisegnoGrafico_internal.Title = My.Resources.Tempo
        AsseYAreaDisegnoGrafico_internal.Title = My.Resources.Numero_di_ticket
        'Aggiungo la serie da grafare (backlog)
        SerieGraficoBacklog_internal = New Series(My.Resources.Backlog)
        'Imposto il tipo di grafico (serie) scelto.
        SerieGraficoBacklog_internal.ChartType = DataVisualization.Charting.SeriesChartType.Line

        'Riempo i dati delle variabili:
        'Imposto tutti i valori backlog in formato Long.
        For i = 0 To GrigliaTrend_internal.Rows.Count - 1
            ' String X values make the axis categorical. Points are spaced evenly in row order
            ' rather than by elapsed time, so the grid order sets the timeline.
            TempoLoc = CStr(GrigliaTrend_internal.Rows(i).Cells(0).Value)
            ' CLng throws InvalidCastException on DBNull or non-numeric text.
            BacklogLoc = CLng(GrigliaTrend_internal.Rows(i).Cells(3).Value)
            SerieGraficoBacklog_internal.Points.AddXY(TempoLoc, BacklogLoc)

        Next

        ' When enabled, each point shows its backlog value.
        If ModuloInizio.ChiaviRegistro_public.GraficiBacklogMostraValori Then
            SerieGraficoBacklog_internal.IsValueShownAsLabel = True
        Else
            SerieGraficoBacklog_internal.IsValueShownAsLabel = False
        End If

        SerieGraficoBacklog_internal.Legend = LegendaGrafico_internal.Name
        'Sempre basandomi sul nome della area disegno.
        SerieGraficoBacklog_internal.ChartArea = AreaDisegnoGrafico_internal.Name


        'Colori
        SerieGraficoBacklog_internal.Color = Color.FromArgb(CInt(ModuloInizio.ChiaviRegistro_public.GraficiBacklogColorTransparency), ModuloInizio.ChiaviRegistro_public.GraficiBacklogColor)
        SerieGraficoBacklog_internal.BorderWidth = CInt(ModuloInizio.ChiaviRegistro_public.GraficiBacklogBorderWidth)
        ' As with the line colour, the saved alpha must be 0 to 255 or FromArgb throws. A shadow
        ' offset of 0 draws no shadow.
        SerieGraficoBacklog_internal.ShadowColor = Color.FromArgb(CInt(ModuloInizio.ChiaviRegistro_public.GraficiBacklogShadowColorTransparency), ModuloInizio.ChiaviRegistro_public.GraficiBacklogShadowColor)
        SerieGraficoBacklog_internal.ShadowOffset = CInt(ModuloInizio.ChiaviRegistro_public.GraficiBacklogShadowOffset)


        Grafico.Series.Add(SerieGraficoBacklog_internal)


        ModuloInizio.AggiornaImpostazioniGrafico(Grafico)
        ' DoEvents lets pending messages run before Update repaints whatever is still invalid.
        System.Windows.Forms.Application.DoEvents()
        Grafico.Update()
    End Sub
    Private Sub MenuStripGraficoOpzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripGraficoOpzioni.Click
        Dim FormOpzioniLoc As New FormOpzioni

        FormOpzioniLoc.ShowDialogConDati(FinestraOpzioniSchedaPreferenziale.GRAFICO_TREND, False)

        ' Redraws so that preferences changed in the options window take effect.
        DisegnaGrafico()
    End Sub
    Public Overrides Sub EseguiLoad()

        Me.Tag = TipoMDIChild.GRAFICO_TREND

        'Dimensioni finestra
        CalcolaDimensioniInizialiFinestra()

        ' FinestraGenitore_internal must already be set by ShowNoDialogConDati; otherwise this
        ' throws NullReferenceException.
        FinestraGenitore_internal.HaUnGrafico = True

    End Sub

#End Region

End Class

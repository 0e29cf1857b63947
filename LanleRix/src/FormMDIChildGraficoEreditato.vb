' Base MDI child form for charts: on load it sets the captions of the chart menu from localized
' resources, and its menu items redraw, preview or copy the chart held in Grafico. Redrawing calls
' DisegnaGrafico, which is empty here and overridable so derived forms supply the drawing. Preview
' first calls PreparaAnteprimaDiStampa, which builds a landscape PrintDocument and hooks
' StampaPagina to paint the chart on each page. Closing the form sets the parent window's
' HaUnGrafico flag to False.
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting

Public Class FormMDIChildGraficoEreditato

    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        FinestraGenitore_internal.HaUnGrafico = False
    End Sub

    Private Sub FormMDIChildGraficoEreditato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    Public Sub GlobalizzaControlli()
        MenuStripGraficoOpzioni.Text = My.Resources.Opzioni
        MenuStripGraficoCopia.Text = My.Resources.Copia & " (.BMP)"
        MenuStripGraficoAnteprima.Text = My.Resources.Anteprima & " ..."
        MenuStripGraficoAggiorna.Text = My.Resources.Aggiorna

    End Sub

    Public Overridable Sub DisegnaGrafico()
    End Sub


#Region "STAMPA"

    Public Sub PreparaAnteprimaDiStampa()
        '--------------------------------------
        'Effettua le elaborazioni propedeutiche
        'alla stampa di una pagina
        '--------------------------------------
        Dim MARGINEDIRITAGRAFICO As Integer = 10

        ' A new PrintDocument on every call means the PrintPage handler added below is attached
        ' only once to each document, so repeated previews do not paint the chart several times.
        Grafico.Printing.PrintDocument = New PrintDocument

        Grafico.Printing.PrintDocument.DefaultPageSettings.Landscape = True
        ' PrintDocument margins are in hundredths of an inch, so 10 gives a tenth of an inch on
        ' each side.
        Grafico.Printing.PrintDocument.DefaultPageSettings.Margins.Top = MARGINEDIRITAGRAFICO
        Grafico.Printing.PrintDocument.DefaultPageSettings.Margins.Bottom = MARGINEDIRITAGRAFICO
        Grafico.Printing.PrintDocument.DefaultPageSettings.Margins.Left = MARGINEDIRITAGRAFICO
        Grafico.Printing.PrintDocument.DefaultPageSettings.Margins.Right = MARGINEDIRITAGRAFICO

        Grafico.Printing.PrintDocument.DefaultPageSettings.Landscape = True
        Grafico.Printing.PrintDocument.DocumentName = Me.Text

        AddHandler Grafico.Printing.PrintDocument.PrintPage, AddressOf StampaPagina
    End Sub

    Private Sub StampaPagina(ByVal sender As System.Object, ByVal ArgomentiEvento As System.Drawing.Printing.PrintPageEventArgs)
        Dim PosizioneDaStampare As Rectangle

        ' MarginBounds already excludes the margins: a Letter landscape page of 1100 by 850 with
        ' margins of 10 gives a 1080 by 830 area at (10, 10).
        PosizioneDaStampare = New Rectangle(ArgomentiEvento.MarginBounds.X, ArgomentiEvento.MarginBounds.Y, ArgomentiEvento.MarginBounds.Width, ArgomentiEvento.MarginBounds.Height)
        Grafico.Printing.PrintPaint(ArgomentiEvento.Graphics, PosizioneDaStampare)
    End Sub
#End Region

    Private Sub MenuStripGraficoAnteprima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripGraficoAnteprima.Click
        Dim Dimensioni As Size
        Dim FinestraAnteprima As FormAnteprimaDiStampaGrafici
        Dim ScreenRectangle As Rectangle

        FinestraAnteprima = New FormAnteprimaDiStampaGrafici
        ScreenRectangle = New Rectangle
        ScreenRectangle = Screen.AllScreens(0).Bounds
        Dimensioni.Height = Int(ScreenRectangle.Height * 80 / 100)
        Dimensioni.Width = Int(ScreenRectangle.Width * 80 / 100)

        'Scelgo la pagina
        PreparaAnteprimaDiStampa()
        Grafico.Printing.PrintDocument.DocumentName = Me.Text
        FinestraAnteprima.ShowDialogConDati(Grafico.Printing.PrintDocument)

    End Sub

    Public Sub MenuStripGraficoAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripGraficoAggiorna.Click
        DisegnaGrafico()
    End Sub

    Private Sub MenuStripGraficoCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripGraficoCopia.Click
        Dim Buffer As System.IO.MemoryStream
        Buffer = New System.IO.MemoryStream

        Grafico.SaveImage(Buffer, System.Drawing.Imaging.ImageFormat.Bmp)
        ' SaveImage leaves the stream at its end, so it is rewound for the Bitmap to read the
        ' image from the start.
        Buffer.Position = 0
        Dim GraficoCopiato As Bitmap

        GraficoCopiato = New Bitmap(Buffer)
        Clipboard.SetDataObject(GraficoCopiato)

    End Sub

End Class

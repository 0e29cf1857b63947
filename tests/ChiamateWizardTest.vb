Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.Tests.ContrattiBacklogChiamateTest

''' <summary>
''' 007 LanleRix.Forms: the ticket wizards with no SQL Server.
''' </summary>
Public Class ChiamateWizardTest

    ' A contract whose coverages cannot be loaded no longer leaves the previous contract's coverage
    ' chart on screen, and the priority minutes shown beside it stay as the priority load left them.
    <Xunit.Fact>
    Public Sub CoperturaNonCaricataNonLasciaIlGraficoPrecedente()
        Using Wizard As New WizardOperazionePianoOperativo
            Imposta(Wizard, "NomeServer_internal", "np:nessuno")
            Imposta(Wizard, "NomeDatabase_internal", "LanleRix")
            Imposta(Wizard, "ConnectionTimeOut_internal", 5S)
            Dim Grafico = Trova(Of PictureBox)(Wizard, "PictureBoxGrafico")
            Dim Precedente As New Bitmap(4, 4)
            Grafico.Image = Precedente
            Trova(Of Label)(Wizard, "LabelMinutiResponse").Text = "30"

            Messaggi(Sub() Wizard.CaricaDatiAutorizzatiPerTipoProblema_ContrattiTipiCopertura(Guid.NewGuid))

            Xunit.Assert.NotSame(Precedente, Grafico.Image)
            Xunit.Assert.Equal("30", Trova(Of Label)(Wizard, "LabelMinutiResponse").Text)
        End Using
    End Sub

End Class

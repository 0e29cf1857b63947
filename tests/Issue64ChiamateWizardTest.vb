Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms

''' <summary>
''' 007 LanleRix.Forms, issue 64: the ticket wizards with no SQL Server.
''' </summary>
Public Class Issue64ChiamateWizardTest

    Private Const Tutti As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ' A contract whose coverages cannot be loaded no longer leaves the previous contract's coverage
    ' chart on screen, and the priority minutes shown beside it stay as the priority load left them.
    <Xunit.Fact>
    Public Sub CoperturaNonCaricataNonLasciaIlGraficoPrecedente()
        Using Wizard As New WizardOperazionePianoOperativo
            Dim T = GetType(WizardOperazionePianoOperativo)
            T.GetField("NomeServer_internal", Tutti).SetValue(Wizard, "np:nessuno")
            T.GetField("NomeDatabase_internal", Tutti).SetValue(Wizard, "LanleRix")
            T.GetField("ConnectionTimeOut_internal", Tutti).SetValue(Wizard, 5S)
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

Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007: the 3.0.2 ticket panel when the deadlines cannot be read (here a server that
''' fails at once).
''' </summary>
Public Class ModificaChiamata302Test

    ' A priority picked while the database is out of reach reports it once and leaves an open call
    ' with no old minutes and no year-one deadlines marked expired.
    <Xunit.Fact>
    Public Sub PrioritaSenzaDatabaseNonMostraScadenzeDell_AnnoUno()
        Using Pannello As New ModificaChiamata302
            Pannello.InizializzaControllo("np:nessuno", "LanleRix", 5)
            Pannello.DataApertura = Date.Now
            Pannello.DataAssegnazione = ModuloFunzioni.DATA_DUMMY
            Pannello.DataSospensione = ModuloFunzioni.DATA_DUMMY
            Pannello.DataChiusura = ModuloFunzioni.DATA_DUMMY
            Dim Combo = Trova(Of ImageComboBox)(Pannello, "ImageComboTipiPriorità")
            Combo.AddItem(New ImageControlItem With {.Text = "Voce", .Tag = Guid.NewGuid})
            Xunit.Assert.Single(Messaggi(Sub() Combo.SelectedIndex = 0))
            Xunit.Assert.Equal("0", Trova(Of Label)(Pannello, "LabelMinutiResponse1").Text)
            Xunit.Assert.Equal("", Trova(Of Label)(Pannello, "LabelScadenzaRisposta2").Text)
            Xunit.Assert.Equal("", Trova(Of Label)(Pannello, "LabelRispostaScaduta").Text)
            Xunit.Assert.Equal("", Trova(Of Label)(Pannello, "LabelChiusuraScaduta").Text)
        End Using
    End Sub

    ' A ticket whose genealogy can't be loaded only takes the page off, so a later reload can show it again.
    <Xunit.Fact>
    Public Sub GenealogiaTolta_NonDistrutta()
        Using Pannello As New ModificaChiamata302
            Dim Pagina = Trova(Of TabPage)(Pannello, "TabPageGenealogia")
            Pannello.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, 2024, 1)
            Messaggi(Sub() Pannello.CaricaControlli())
            Xunit.Assert.DoesNotContain(Pagina, Trova(Of TabControl)(Pannello, "TabControlChiamata").TabPages.Cast(Of TabPage))
            Xunit.Assert.False(Pagina.IsDisposed)
        End Using
    End Sub

End Class

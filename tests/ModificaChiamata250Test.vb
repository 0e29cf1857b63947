Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007: the 2.5.0 call panel and its hold panel when the database (here a server that
''' fails at once) is out of reach: they say so, and leave no minutes, deadlines or status of
''' another call or another message on screen.
''' </summary>
Public Class ModificaChiamata250Test

    Private Const SERVER As String = "np:nessuno"

    ' A priority picked, or the status reloaded, without the database shows the error and blanks
    ' what it could not read, instead of old minutes, a default deadline marked expired and the
    ' status of the call shown before.
    <Xunit.Fact>
    Public Sub PannelloSenzaDatabaseNonLasciaDatiVecchi()
        Using Pannello As New ModificaChiamata250
            Messaggi(Sub() Pannello.InizializzaControllo(SERVER, "LanleRix", 5))
            Trova(Of Label)(Pannello, "LabelMinutiResponse1").Text = "30"
            Trova(Of Label)(Pannello, "LabelRispostaScaduta").Text = "Nei termini"
            Trova(Of Label)(Pannello, "LabelStatoChiamata2").Text = "Chiusa"
            Dim Combo = Trova(Of ImageComboBox)(Pannello, "ImageComboTipiPriorità")
            Combo.AddItem(New ImageControlItem With {.Text = "Alta", .Tag = Guid.NewGuid})
            Dim Viste = Messaggi(Sub()
                                     Combo.SelectedIndex = 0
                                     Pannello.CaricaDatiStatoChiamata()
                                 End Sub)
            Xunit.Assert.Equal(2, Viste.Count)
            Xunit.Assert.Equal("0", Trova(Of Label)(Pannello, "LabelMinutiResponse1").Text)
            Xunit.Assert.Equal("", Trova(Of Label)(Pannello, "LabelRispostaScaduta").Text)
            Xunit.Assert.Equal("", Trova(Of Label)(Pannello, "LabelStatoChiamata2").Text)
        End Using
    End Sub

    ' The hold panel without the database shows the connection's error, not "no hold type exists".
    <Xunit.Fact>
    Public Sub SospensioneSenzaDatabaseMostraL_ErroreDiConnessione()
        Using Pannello As New SospendiChiamata250
            Dim Viste = Messaggi(Sub() Pannello.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, 2024, 1, "dd/MM/yyyy HH:mm"))
            Dim NessunTipo = CStr(GetType(SospendiChiamata250).Assembly.GetType("LanleRix.Forms.My.Resources.Resources").GetProperty("Non_esistono_tipi_sospensione_validi_per_sospendere_la_chiamata_Occorre_creare_almeno_un_tipo_sospensione", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
            Xunit.Assert.NotEqual(NessunTipo, Xunit.Assert.Single(Viste))
            Xunit.Assert.True(Pannello.SwErroreNessunTipoSospensione)
        End Using
    End Sub

End Class

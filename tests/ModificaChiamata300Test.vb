Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007: the 3.0 ticket panel (ModificaChiamata300) loaded while its database (here a server
''' that fails at once) is out of reach: the genealogy page, a priority change, the services grid.
''' </summary>
Public Class ModificaChiamata300Test

    Private Const SERVER As String = "np:nessuno"

    ''' <summary>The panel after CaricaDati on a ticket of the unreachable database.</summary>
    Private Shared Function Caricato(Pannello As ModificaChiamata300) As ModificaChiamata300
        Dim Barra As New ProgressBar
        Messaggi(Sub() Pannello.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, 2024, 1, Barra))
        Return Pannello
    End Function

    ' A ticket whose genealogy can't be loaded only takes the page off, so a later ticket can show it again.
    <Xunit.Fact>
    Public Sub GenealogiaTolta_NonDistrutta()
        Using Pannello As New ModificaChiamata300
            Dim Pagina = Trova(Of TabPage)(Pannello, "TabPageGenealogia")
            Caricato(Pannello)
            Xunit.Assert.DoesNotContain(Pagina, Trova(Of TabControl)(Pannello, "TabControlChiamata").TabPages.Cast(Of TabPage))
            Xunit.Assert.False(Pagina.IsDisposed)
        End Using
    End Sub

    ' A priority picked while the database is out of reach says so once, keeps no minutes of the one
    ' before and shows no made-up deadline.
    <Xunit.Fact>
    Public Sub PrioritaSenzaDatabaseAzzeraMinutiEScadenze()
        Using Pannello = Caricato(New ModificaChiamata300)
            Trova(Of Label)(Pannello, "LabelMinutiResponse1").Text = "30"
            Trova(Of Label)(Pannello, "LabelScadenzaRisposta2").Text = "Scadenza precedente"
            Dim Combo = Trova(Of ImageComboBox)(Pannello, "ImageComboTipiPriorità")
            Dim Viste = Messaggi(Sub()
                                     Combo.AddItem(New ImageControlItem With {.Text = "Alta", .Tag = Guid.NewGuid})
                                     Combo.SelectedIndex = Combo.Items.Count - 1
                                 End Sub)
            Xunit.Assert.Single(Viste)
            Xunit.Assert.Equal("0", Trova(Of Label)(Pannello, "LabelMinutiResponse1").Text)
            Xunit.Assert.Equal("", Trova(Of Label)(Pannello, "LabelScadenzaRisposta2").Text)
        End Using
    End Sub

    ' The services of a ticket read while the database is out of reach are not those of the ticket before.
    <Xunit.Fact>
    Public Sub ServiziSenzaDatabaseNonRestanoQuelliPrecedenti()
        Using Finestra As New Form
            Dim Pannello As New ModificaChiamata300
            Finestra.Controls.Add(Pannello)
            Finestra.Show()
            Pannello.InizializzaControllo(SERVER, "LanleRix", 5)
            Dim Griglia = Trova(Of DataGridView)(Pannello, "GridServiziAccessori")
            Griglia.Rows.Add("Servizio della chiamata precedente", 1, Guid.NewGuid)
            GetType(ModificaChiamata300).GetMethod("CaricaServiziAccessori", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Pannello, Nothing)
            Xunit.Assert.Single(Griglia.Rows)
            Xunit.Assert.NotEqual("Servizio della chiamata precedente", CStr(Griglia.Rows(0).Cells("DescrizioneServizio").Value))
        End Using
    End Sub

End Class

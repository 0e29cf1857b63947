Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007 Forms: the multiple-hardware panels (2.5, 3.0 and 3.0.2) when a pick in one of
''' their lists cannot reach the database (here a server that fails at once).
''' </summary>
Public Class CreaHardwareMultiploTest

    Private Const SERVER As String = "np:nessuno"

    ' Fills a list while the panel is still loading, so no handler runs yet.
    Private Shared Function Lista(Padre As Control, Nome As String, ParamArray Tag() As Guid) As ImageComboBox
        Dim Combo = Trova(Of ImageComboBox)(Padre, Nome)
        For Each Valore In Tag
            Combo.AddItem(New ImageControlItem With {.Text = Valore.ToString, .Tag = Valore})
        Next
        Combo.SelectedIndex = 0
        Return Combo
    End Function

    Private Shared Sub Carica(Pannello As Object)
        Dim G = Guid.NewGuid
        Modali(Sub() Pannello.CaricaDati(SERVER, "LanleRix", 5S, G, G, G, G, G, G, G))
    End Sub

    ' A contract pick that cannot be read goes back to the initial contract, says so, and shows access denied.
    <Xunit.Fact>
    Public Sub Contratto250SenzaDatabaseTornaAlContrattoIniziale()
        Using Pannello As New CreaHardwareMultiplo250
            Dim Contratti = Lista(Pannello, "ImageComboContratti", Guid.Empty, Guid.NewGuid)
            Carica(Pannello)
            Dim Viste = Modali(Sub() Contratti.SelectedIndex = 1)
            Xunit.Assert.Contains("MessageBoxForm", Viste)
            Xunit.Assert.Equal(Guid.Empty, Pannello.SIDContratto)
            Xunit.Assert.Equal(0, Contratti.SelectedIndex)
            Xunit.Assert.Equal(Drawing.Color.Red, Trova(Of Label)(Pannello, "LabelTipoContratto").ForeColor)
        End Using
    End Sub

    ' Another hardware type or cost centre that cannot be read keeps no maker, model or sub centre of the previous one.
    <Xunit.Fact>
    Public Sub Tipo250SenzaDatabaseNonTieneProduttoreEModello()
        Using Pannello As New CreaHardwareMultiplo250
            Dim Tipi = Lista(Pannello, "ImageComboTipiHardware", ModuloFunzioni.GUID_SISTEMA, Guid.NewGuid)
            Dim Centri = Lista(Pannello, "ImageComboCentriCosto", Guid.NewGuid, Guid.NewGuid)
            Carica(Pannello)
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Tipi.SelectedIndex = 1))
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, Pannello.SIDProduttoreHardware)
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, Pannello.SIDModelloHardware)
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Centri.SelectedIndex = 1))
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, Pannello.SIDCentroSubCosto)
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, Pannello.SIDCentroSubSubCosto)
        End Using
    End Sub

    ' A priority whose times cannot be read shows 0 minutes instead of the previous priority's.
    <Xunit.Fact>
    Public Sub Priorita300SenzaDatabaseMostraZeroMinuti()
        Using Pannello As New CreaHardwareMultiplo300
            Lista(Pannello, "ImageComboContratti", Guid.NewGuid)
            Dim Priorita = Lista(Pannello, "ImageComboTipiPriorità", Guid.NewGuid, Guid.NewGuid)
            Carica(Pannello)
            Trova(Of Label)(Pannello, "LabelMinutiResponse1").Text = "30"
            Trova(Of Label)(Pannello, "LabelMinutiFix1").Text = "240"
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Priorita.SelectedIndex = 1))
            Xunit.Assert.Equal("0", Trova(Of Label)(Pannello, "LabelMinutiResponse1").Text)
            Xunit.Assert.Equal("0", Trova(Of Label)(Pannello, "LabelMinutiFix1").Text)
        End Using
    End Sub

    ' Clearing the UUID box clears the UUID that will be saved.
    <Xunit.Fact>
    Public Sub UUID300SvuotatoNonTieneIlValoreVecchio()
        Using Pannello As New CreaHardwareMultiplo300
            Carica(Pannello)
            Dim Casella = Trova(Of TextBox)(Pannello, "TextBoxUUID")
            Dim Valore = Guid.NewGuid
            Casella.Text = Valore.ToString
            Xunit.Assert.Equal(Valore, Pannello.UUID)
            Casella.Text = ""
            Xunit.Assert.Equal(Guid.Empty, Pannello.UUID)
        End Using
    End Sub

    ' A producer whose models cannot be read locks the model list and drops the previous model.
    <Xunit.Fact>
    Public Sub Produttore302SenzaDatabaseBloccaIModelli()
        Using Pannello As New CreaHardwareMultiplo302
            Lista(Pannello, "ImageComboTipiHardware", Guid.NewGuid)
            Dim Produttori = Lista(Pannello, "ImageComboProduttoriHardware", Guid.NewGuid, Guid.NewGuid)
            Carica(Pannello)
            Dim Vecchio = Guid.NewGuid
            Pannello.SIDModelloHardware = Vecchio
            Modali(Sub() Produttori.SelectedIndex = 1)
            Xunit.Assert.False(Trova(Of ImageComboBox)(Pannello, "ImageComboModelliHardware").Enabled)
            Xunit.Assert.NotEqual(Vecchio, Pannello.SIDModelloHardware)
        End Using
    End Sub

End Class

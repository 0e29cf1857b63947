Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007 Forms: the remote-control panel, the call and hardware flags, the workstation picker and the
''' external-support contract labels when the database (here a server that fails at once) is out of reach,
''' and the cost-centre lists' change notice.
''' </summary>
Public Class ControlliVariTest

    Private Const SERVER As String = "np:nessuno"

    ' A device load that cannot reach the database says so instead of only claiming no identifiers.
    <Xunit.Fact>
    Public Sub ControlloRemotoSenzaDatabaseMostraL_Errore()
        Using Remoto As New ControlloControlloRemoto
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Remoto.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid)))
        End Using
    End Sub

    ' A slot marked deleted keeps its button disabled once a name and address arrive.
    <Xunit.Fact>
    Public Sub ControlloRemotoSlotEliminatoRestaDisabilitato()
        Using Remoto As New ControlloControlloRemoto
            Modali(Sub() Remoto.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid))
            Dim Slot = DirectCast(GetType(ControlloControlloRemoto).GetField("ArrayControlliRemoti_internal", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Remoto), Array).GetValue(0)
            Slot.PercorsoEseguibile = "C:\Strumenti\vnc.exe"
            Slot.OggettoEliminato = True
            Remoto.CaricaDatiLegacy("pc01", "10.0.0.1", "")
            Xunit.Assert.True(Trova(Of Button)(Remoto, "ButtonTelnet").Enabled)
            Xunit.Assert.False(Trova(Of Button)(Remoto, "ButtonControlloRemoto01").Enabled)
        End Using
    End Sub

    ' The first load of a record whose flags are undefined still reads the three lists.
    <Xunit.Fact>
    Public Sub FlagChiamataPrimoCaricamentoLeggeLeListe()
        Using Flag As New ControlloFlagChiamata250
            Dim Viste = Modali(Sub() Flag.CaricaDati(True, SERVER, "LanleRix", 5, Guid.NewGuid, ModuloFunzioni.GUID_SISTEMA, "", ModuloFunzioni.GUID_SISTEMA, "", ModuloFunzioni.GUID_SISTEMA, ""))
            Xunit.Assert.Equal(3, Viste.Count)
        End Using
    End Sub

    ' The hardware flags' lists are read on the first load of undefined flags, and again for another organisation.
    <Xunit.Fact>
    Public Sub FlagHardwarePrimoCaricamentoENuovaOrganizzazioneLeggonoLeListe()
        Dim S = ModuloFunzioni.GUID_SISTEMA
        Using Flag As New ControlloFlagHardware302
            For Each Org In {Guid.NewGuid, Guid.NewGuid}
                Xunit.Assert.Equal(3, Modali(Sub() Flag.CaricaDati(True, SERVER, "LanleRix", 5, Org, S, "", S, "", S, "")).Count)
            Next
        End Using
    End Sub

    ' A workstation whose data cannot be read keeps neither the old cost centres nor the old item.
    <Xunit.Fact>
    Public Sub SceltaPostazioneSenzaDatabaseNonTieneIDatiVecchi()
        Using Scelta As New ControlloOggettoGenericoEreditatoSceltaPostazione350
            GetType(ControlloOggettoGenericoEreditatoSceltaPostazione350).GetField("SIDCentroCosto_internal", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Scelta, Guid.NewGuid)
            Dim Combo = Trova(Of ImageComboBox)(Scelta, "ImageComboBoxPostazioneSelezionata")
            Combo.AddItem(New ImageControlItem With {.Text = "PC vecchio"})
            Combo.SelectedIndex = 0
            Scelta.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, "", Guid.NewGuid)
            Scelta.RenderizzaControllo()
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, Scelta.SIDCentroCosto)
            Xunit.Assert.Equal(1, Combo.Items.Count)
            Xunit.Assert.NotEqual("PC vecchio", Combo.SelectedItem.Text)
        End Using
    End Sub

    ' Contract and priority labels are cleared, with a message, when their values cannot be read.
    <Xunit.Fact>
    Public Sub SupportoEsternoSenzaDatabaseSvuotaLeEtichette()
        Using Supporto As New ControlloOggettoGenericoEreditatoSupportoEsterno350
            Supporto.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid)
            For Each Etichetta In {"LabelTipoContratto", "LabelMinutiResponse", "LabelMinutiFix"}
                Trova(Of Label)(Supporto, Etichetta).Text = "vecchio"
            Next
            Dim Viste = Modali(Sub()
                                   Supporto.CaricaValoriContratto()
                                   GetType(ControlloOggettoGenericoEreditatoSupportoEsterno350).GetMethod("CaricaValoriTipoPriorità", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Supporto, Nothing)
                               End Sub)
            Xunit.Assert.Equal(2, Viste.Count)
            For Each Etichetta In {"LabelTipoContratto", "LabelMinutiResponse", "LabelMinutiFix"}
                Xunit.Assert.Equal("", Trova(Of Label)(Supporto, Etichetta).Text)
            Next
        End Using
    End Sub

    ' A listener of the change notice reads the cost centre just picked on each of the three levels.
    <Xunit.Fact>
    Public Sub CentriCostoNotificanoLaNuovaScelta()
        Using Centri As New ControlloCentriCosto250
            Centri.CaricaDati(True, SERVER, "LanleRix", 5, Guid.NewGuid, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO)
            Dim Letti As New List(Of Guid)
            AddHandler Centri.ValoriModificati, Sub() Letti.AddRange({Centri.SIDCentroCostoSelezionato, Centri.SIDCentroSubCostoSelezionato, Centri.SIDCentroSubSubCostoSelezionato})
            For Livello = 0 To 2
                Dim Scelto = Guid.NewGuid
                Dim Combo = Trova(Of ImageComboBox)(Centri, {"ImageComboCentriCosto", "ImageComboCentriSubCosto", "ImageComboCentriSubSubCosto"}(Livello))
                Combo.AddItem(New ImageControlItem With {.Text = "Centro", .Tag = Scelto})
                Letti.Clear()
                Modali(Sub() Combo.SelectedIndex = 0)
                Xunit.Assert.Equal(Scelto, Letti(Livello))
            Next
        End Using
    End Sub

End Class

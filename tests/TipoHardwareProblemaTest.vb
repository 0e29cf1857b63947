Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007 Forms: the 3.0 hardware-type panel and the 3.5 problem-type pages (documents,
''' general settings) when the database (here a server that fails at once) is out of reach.
''' </summary>
Public Class TipoHardwareProblemaTest

    Private Const SERVER As String = "np:nessuno"

    ' A writable load after a read-only one with the same selection makes the lists editable again.
    <Xunit.Fact>
    Public Sub TipoHardwareScrivibileDopoSolaLetturaRiabilitaLeListe()
        Using Pannello As New ControlloTipoHardware300
            Dim Sistema = ModuloFunzioni.GUID_SISTEMA
            Modali(Sub()
                       Pannello.CaricaDati(False, SERVER, "LanleRix", 5, Guid.NewGuid, Sistema, Sistema, Sistema, "", "")
                       Pannello.CaricaDati(True, SERVER, "LanleRix", 5, Guid.NewGuid, Sistema, Sistema, Sistema, "", "")
                   End Sub)
            For Each Nome In {"ImageComboTipiHardware", "ImageComboProduttoriHardware", "ImageComboModelliHardware", "ElencoDocumentiModelloHardware"}
                Xunit.Assert.True(Trova(Of Control)(Pannello, Nome).Enabled, Nome)
            Next
        End Using
    End Sub

    ' Manufacturers and model values that cannot be read show the error; the manufacturer list is
    ' locked and the previous model's part number and notes are not kept.
    <Xunit.Fact>
    Public Sub TipoHardwareSenzaConnessioneMostraL_ErroreENonTieneIValoriVecchi()
        Using Pannello As New ControlloTipoHardware300
            Modali(Sub() Pannello.CaricaDati(True, SERVER, "LanleRix", 5, Guid.NewGuid, ModuloFunzioni.GUID_SISTEMA, ModuloFunzioni.GUID_SISTEMA, ModuloFunzioni.GUID_SISTEMA, "", ""))
            Trova(Of TextBox)(Pannello, "TextBoxPartNumber").Text = "PN-vecchio"
            Trova(Of TextBox)(Pannello, "TextBoxNoteModello").Text = "note vecchie"
            Dim Viste = Modali(Sub()
                                   Pannello.CaricaProduttoriHardware(Guid.NewGuid, ModuloFunzioni.GUID_NULLO)
                                   Pannello.CaricaValoriModelloHardware(Guid.NewGuid, Guid.NewGuid, Guid.NewGuid)
                               End Sub)
            Xunit.Assert.Equal(2, Viste.Count)
            Xunit.Assert.False(Trova(Of ImageComboBox)(Pannello, "ImageComboProduttoriHardware").Enabled)
            Xunit.Assert.Equal("", Trova(Of TextBox)(Pannello, "TextBoxPartNumber").Text)
            Xunit.Assert.Equal("", Trova(Of TextBox)(Pannello, "TextBoxNoteModello").Text)
        End Using
    End Sub

    ' A read-only view of a problem type loads its documents too (here: the list reports the error).
    <Xunit.Fact>
    Public Sub DocumentiTipoProblemaInSolaLetturaVengonoCaricati()
        Using Pagina As New ControlloTipoProblemaDocumenti350
            Modali(Sub()
                       Pagina.CaricaDati(TipoAzioneControllo.VISUALIZZA, SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO)
                       Pagina.ControlloDaRenderizzare = True
                   End Sub)
            Xunit.Assert.True(Trova(Of DataGridView)(Pagina, "GrigliaDati").Columns.Contains("Errore"))
        End Using
    End Sub

    ' Loading a new problem type's general page does not report it as edited by the user.
    <Xunit.Fact>
    Public Sub GeneraleNuovoTipoProblemaNonRisultaModificato()
        Using Pagina As New ControlloTipoProblemaGenerale350
            Dim Modifiche As Integer = 0
            AddHandler Pagina.ValoriModificati, Sub() Modifiche += 1
            Modali(Sub() Pagina.CaricaDati(TipoAzioneControllo.CREA_LIVELLO_1, SERVER, "LanleRix", 5, Guid.NewGuid, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO,
                                           True, False, True, False, True, False, True, False, True, False, True, False, True, False, True, False, True, False, True, False))
            Xunit.Assert.True(Trova(Of CheckBox)(Pagina, "CheckBoxAutorizzatoPerPostazioni").Checked)
            Xunit.Assert.Equal(0, Modifiche)
        End Using
    End Sub

End Class

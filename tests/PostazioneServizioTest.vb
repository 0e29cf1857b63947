Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007 LanleRixForms: the workstation and enterprise service panels and their flag and
''' general-data pages with no SQL Server ("np:nessuno" fails at once).
''' </summary>
Public Class PostazioneServizioTest

    Private Shared ReadOnly Org As Guid = Guid.NewGuid(), Sid As Guid = Guid.NewGuid()

    Private Shared Function Selezionato(Padre As Control, Nome As String) As Guid
        Return CType(Trova(Of ImageComboBox)(Padre, Nome).SelectedItem.Tag, Guid)
    End Function

    ' A list that cannot be read shows the locked access-denied item, tagged with the stored SID, not
    ' the "not defined" or predefined item at index 0.
    <Xunit.Fact>
    Public Sub ListaNonLettaMostraAccessoNegato()
        Using Finestra As New Form, F1 As New ControlloServizioEnterpriseEreditatoFlag350, F2 As New ControlloPostazioneEreditatoFlag350,
              D1 As New ControlloPostazioneEreditatoDatiRentador350, D2 As New ControlloPostazioneEreditatoDatiRentador351
            Finestra.Controls.AddRange({F1, F2, D1, D2})
            Modali(Sub()
                       F1.CaricaDati("np:nessuno", "LanleRix", 1, Org, Sid, "", Sid, "", Sid, "")
                       F2.CaricaDati("np:nessuno", "LanleRix", 1, Org, Sid, "", Sid, "", Sid, "")
                       D1.CaricaDati("np:nessuno", "LanleRix", 1, Org, True, False, Sid, "", "", "", "", "", Nothing, "", "", "", "", "", "", "", "")
                       D2.CaricaDati("np:nessuno", "LanleRix", 1, Org, True, False, Sid, "", "", "", "", False, "", Date.Today, Nothing, "", "", "", "", "", "", "", "", "")
                       For Each C As _ControlloOggettoGenerico350 In {F1, F2, D1, D2}
                           C.ControlloDaRenderizzare = True
                       Next
                   End Sub)
            Dim Controlli As Control() = {F1, F1, F2, F2, D1, D2}
            Dim Combo = {"ImageComboBoxFlag1ServizioEnterprise", "ImageComboBoxFlag3ServizioEnterprise", "ImageComboBoxFlag1Postazione", "ImageComboBoxFlag3Postazione", "ImageComboBoxTipoPostazione", "ImageComboBoxTipoPostazione"}
            Dim Errati = Enumerable.Range(0, 6).Where(Function(I) Selezionato(Controlli(I), Combo(I)) <> Sid).Select(Function(I) Controlli(I).GetType().Name & "." & Combo(I))
            Xunit.Assert.Empty(Errati)
        End Using
    End Sub

    ' The flag pages' panel keeps its one column, so the flag labels span it instead of shrinking to nothing.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(ControlloPostazioneEreditatoFlag350))>
    <Xunit.InlineData(GetType(ControlloServizioEnterpriseEreditatoFlag350))>
    Public Sub EtichetteFlagVisibili(Tipo As Type)
        Using Finestra As New Form With {.Size = New Drawing.Size(800, 600)}, C = DirectCast(Activator.CreateInstance(Tipo), Control)
            C.Dock = DockStyle.Fill
            Finestra.Controls.Add(C)
            Finestra.Show()
            Xunit.Assert.Equal(Trova(Of Control)(C, "TableLayoutPanel1").Width - 6, Trova(Of Control)(C, "LabelDescrizioneFlag1").Width)
        End Using
    End Sub

    ' A writable 3.0.2 flag page whose lists cannot be read keeps its combos locked and still holds
    ' the stored SIDs; the "not defined" SID is loaded too, not skipped as already shown.
    <Xunit.Theory>
    <Xunit.InlineData(False)>
    <Xunit.InlineData(True)>
    Public Sub Flag302NonLettiRestanoBloccati(Sistema As Boolean)
        Dim S = If(Sistema, ModuloFunzioni.GUID_SISTEMA, Sid)
        Using P As New ControlloFlagPostazione302, E As New ControlloFlagServizioEnterprise302
            Modali(Sub()
                       P.CaricaDati(True, "np:nessuno", "LanleRix", 1, Org, S, "", S, "", S, "")
                       E.CaricaDati(True, "np:nessuno", "LanleRix", 1, Org, S, "", S, "", S, "")
                   End Sub)
            Dim Abilitati = {"1", "2", "3"}.SelectMany(Function(N) {Trova(Of Control)(P, "ImageComboFlag" & N & "Postazione").Enabled, Trova(Of Control)(E, "ImageComboFlag" & N & "ServizioEnterprise").Enabled})
            Xunit.Assert.Equal({False, False, False, False, False, False, True}, Abilitati.Concat({E.SIDFlag1ServizioEnterpriseSelezionato = S}))
        End Using
    End Sub

    ' After a load that fails, the next record's pages are editable again; the notes page of the 3.5.1
    ' workstation is locked with the others when the load fails.
    <Xunit.Fact>
    Public Sub SottocontrolliBloccatiSoloSeIlCaricamentoFallisce()
        Using S As New ControlloServizioEnterprise350, P As New ControlloPostazione351
            Modali(Sub()
                       S.CaricaDati("np:nessuno", "LanleRix", 1, Org, Guid.NewGuid(), Sid)
                       P.CaricaDati("np:nessuno", "LanleRix", 1, Org, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, Sid)
                   End Sub)
            Dim NoteP = Trova(Of _ControlloOggettoGenerico350)(P, "ControlloOggettoGenericoNote350").ControlloAbilitato
            Modali(Sub() S.CaricaDati("np:nessuno", "LanleRix", 1, Org, Guid.NewGuid(), Guid.Empty))
            Xunit.Assert.Equal({False, True}, {NoteP, Trova(Of _ControlloOggettoGenerico350)(S, "ControlloGenericoNote350").ControlloAbilitato})
        End Using
    End Sub

    ' A new record (empty SID) as first load ends the loading state, so the user's edits are reported.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(ControlloPostazione350))>
    <Xunit.InlineData(GetType(ControlloPostazione351))>
    <Xunit.InlineData(GetType(ControlloServizioEnterprise350))>
    Public Sub NuovoRecordNonRestaInCaricamento(Tipo As Type)
        Using C = DirectCast(Activator.CreateInstance(Tipo), Control)
            Dim Vuoto = Guid.Empty
            If Tipo Is GetType(ControlloServizioEnterprise350) Then
                Modali(Sub() CType(C, ControlloServizioEnterprise350).CaricaDati("np:nessuno", "LanleRix", 1, Org, Guid.NewGuid(), Vuoto))
            Else
                Modali(Sub() CObj(C).CaricaDati("np:nessuno", "LanleRix", 1S, Org, Vuoto, Vuoto, Vuoto, Vuoto, Vuoto, Vuoto))
            End If
            Dim Campo = Tipo.GetField("SwControlloInCaricamento_internal", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Xunit.Assert.False(CBool(Campo.GetValue(C)))
        End Using
    End Sub

End Class

Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

''' <summary>
''' The conditioned selection controls of 007 (ControlloCondizionatoEreditato*). With no
''' SQL Server every read fails at once: the problem-type loaders then select their untagged
''' ACCESSO_NEGATO item, the other loaders leave their combos as they were, and every check passes.
''' </summary>
Public Class ControlliCondizionatiTest

    ' Loads the control in ENABLED mode, without messages, with every initial SID set to Iniziale,
    ' and renders it once.
    Private Shared Function Prepara(Finestra As Form, T As Type, Iniziale As Guid, Optional Vuoti As Boolean = False) As Control
        Dim C = CType(Activator.CreateInstance(T), Control)
        Finestra.Controls.Add(C)
        Finestra.Show()
        Dim M = T.GetMethod("CaricaDati"), P = M.GetParameters()
        Dim A As New List(Of Object) From {TipoConfigurazioneControllo.ENABLED, False, Vuoti, "np:nessuno", "LanleRix", CShort(5), Guid.NewGuid}
        Do While A.Count < P.Length
            A.Add(If(P(A.Count).ParameterType Is GetType(Guid), CObj(Iniziale), Nothing))
        Loop
        Modali(Sub() M.Invoke(C, A.ToArray()))
        Modali(Sub() CallByName(C, "Renderizza", CallType.Method))
        Return C
    End Function

    ' Adds an item carrying Tag to the named combo, selected as a user would, or not selected.
    Private Shared Function Aggiungi(C As Control, Combo As String, Tag As Object, Seleziona As Boolean) As ImageComboBox
        Dim Lista = Trova(Of ImageComboBox)(C, Combo)
        Lista.AddItem(New ImageControlItem With {.Text = "x", .Tag = Tag})
        If Seleziona Then Modali(Sub() Lista.SelectedIndex = Lista.Items.Count - 1)
        Return Lista
    End Function

    ' A level whose query failed holds only the selected ACCESSO_NEGATO item, which has no Tag;
    ' the cascade, the notes and the next render read it.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoTipoProblema350))>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoTipoProblema350_Light))>
    Public Sub IlRenderConLaVoceDiErroreSenzaTagNonSiRompe(T As Type)
        Using Finestra As New Form
            Dim C As Object = Prepara(Finestra, T, Guid.NewGuid)
            For Livello = 1 To 3
                Aggiungi(C, "ImageComboBoxTipiProblema" & Livello, Nothing, True)
            Next
            Modali(Sub() C.Renderizza())
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, C.SIDTipoProblema1Selezionato)
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, C.SIDTipoProblema2Selezionato)
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, C.SIDTipoProblema3Selezionato)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub LaPrioritaSenzaTagSvuotaIMinuti()
        Using Finestra As New Form
            Dim C As Object = Prepara(Finestra, GetType(ControlloCondizionatoEreditatoSelezioneSupportoEsterno350), Guid.NewGuid)
            Aggiungi(C, "ImageComboBoxTipiPriorità", Nothing, True)
            Modali(Sub() C.Renderizza())
            Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, C.SIDPrioritàSelezionato)
            Xunit.Assert.Equal("", Trova(Of Label)(C, "LabelMinutiFix").Text)
        End Using
    End Sub

    ' After the render the user picks another item; changing the action (internal support) and
    ' the problem type (all checks pass) must keep that choice, not the SID the control was loaded with.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneSupportoEsterno350), "ImageComboBoxFornitoriSupporto", "SIDFornitoreSupportoSelezionato")>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneSupportoEsterno350_light), "ImageComboBoxFornitoriSupporto", "SIDFornitoreSupportoSelezionato")>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light), "ImageComboBoxTipiSospensione", "SIDSospensioneSelezionato")>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light), "ImageComboBoxTipiGruppoSupporto1", "SIDTipoGruppoSupporto1Selezionato")>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneSupportoInterno350), "ImageComboBoxTipiGruppoSupporto1", "SIDTipoGruppoSupporto1Selezionato")>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneSupportoInternoEOperatore350_light), "ImageComboBoxTipiGruppoSupporto1", "SIDTipoGruppoSupporto1Selezionato")>
    Public Sub IlCambioTieneLaSceltaCorrente(T As Type, Combo As String, Proprieta As String)
        Dim Scelto = Guid.NewGuid, Nullo = ModuloFunzioni.GUID_NULLO
        Using Finestra As New Form
            Dim C = Prepara(Finestra, T, Guid.NewGuid)
            Dim Tag As Object
            Select Case Combo
                Case "ImageComboBoxFornitoriSupporto" : Tag = New OggettoFornitore(Scelto, "x")
                Case "ImageComboBoxTipiSospensione" : Tag = New OggettoSospensione(Scelto, "x")
                Case Else : Tag = If(T Is GetType(ControlloCondizionatoEreditatoSelezioneSupportoInternoEOperatore350_light),
                                     CObj(New OggettoOperatore350(Scelto, Nullo, Nullo, Nothing, "x", "", "", "", "")),
                                     New OggettoGruppoSupporto(Scelto, Nullo, Nullo, "x", "", "", "", "", ""))
            End Select
            Aggiungi(C, Combo, Tag, True)
            If Proprieta = "SIDTipoGruppoSupporto1Selezionato" Then
                Modali(Sub() CallByName(C, "CambiaTipoSelezioneGruppoSupporto", CallType.Method, TipoAutorizzazioneGruppoSupporto.CHIUSURA))
                Xunit.Assert.Equal(Scelto, CallByName(C, Proprieta, CallType.Get))
            End If
            Modali(Sub() CallByName(C, "ModificaTipoProblemaInChiamataCorrente", CallType.Method, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid))
            Xunit.Assert.Equal(Scelto, CallByName(C, Proprieta, CallType.Get))
        End Using
    End Sub

    ' Empty combos allowed and nothing preselected: in ENABLED mode a combo holding items must
    ' stay open to a first choice.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light), "ImageComboBoxTipiSospensione")>
    <Xunit.InlineData(GetType(ControlloCondizionatoEreditatoSelezioneSupportoInternoEOperatore350_light), "ImageComboBoxTipiGruppoSupporto1")>
    Public Sub LaComboSenzaSelezioneRestaUtilizzabile(T As Type, Combo As String)
        Using Finestra As New Form
            Dim C = Prepara(Finestra, T, Guid.NewGuid, True)
            Dim Lista = Aggiungi(C, Combo, Nothing, False)
            Modali(Sub() CallByName(C, "Renderizza", CallType.Method))
            Xunit.Assert.Equal(-1, Lista.SelectedIndex)
            Xunit.Assert.True(Lista.Enabled)
        End Using
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms

''' <summary>
''' 007 LanleRix.Forms: the ticket panels (ControlloChiamataEreditato*) with no SQL Server:
''' the completion bar's snapping, the flag table's layout, the object change seen by the problem-type
''' panel, what a failed load leaves behind, the contact stored before its change notice and kept when
''' the pick is cancelled, and the suspend and reactivate buttons by status.
''' </summary>
Public Class ControlliChiamataTest

    Private Const Tutti As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function Campo(Oggetto As Object, Nome As String) As FieldInfo
        Dim T = Oggetto.GetType()
        While T.GetField(Nome, Tutti) Is Nothing : T = T.BaseType : End While
        Return T.GetField(Nome, Tutti)
    End Function

    ' (A finished load leaves SwControlloInCaricamento_inherited False.)
    ' Scrolling the completion bar to 47 with ticks of 5 snaps to 45, not to 47 \ 25.
    <Xunit.Fact>
    Public Sub BarraCompletamentoSiAllineaAlTickInferiore()
        Using Pannello As New ControlloChiamataEreditatoTipoSoluzione350
            Dim Barra = Trova(Of TrackBar)(Pannello, "TrackBarPercentualeCompletamento")
            Campo(Pannello, "SwControlloInCaricamento_inherited").SetValue(Pannello, False)
            Barra.Value = 47
            Pannello.GetType().GetMethod("TrackBarPercentualeCompletamento_Scroll", Tutti).Invoke(Pannello, {Barra, EventArgs.Empty})
            Xunit.Assert.Equal(45, Barra.Value)
        End Using
    End Sub

    ' The flag combos and notes stand in the table's second column, beside their labels.
    <Xunit.Fact>
    Public Sub TipiFlagStannoNellaSecondaColonna()
        Using Pannello As New ControlloChiamataEreditatoTipiFlag350
            Dim Tabella = Trova(Of TableLayoutPanel)(Pannello, "TableLayoutPanel1")
            For Each Nome In {"ImageComboBoxTipiFlag1", "TextBoxNoteFlag1", "ImageComboBoxTipiFlag2", "TextBoxNoteFlag2", "ImageComboBoxTipiFlag3", "TextBoxNoteFlag3"}
                Xunit.Assert.Equal(1, Tabella.GetColumn(Trova(Of Control)(Pannello, Nome)))
            Next
        End Using
    End Sub

    ' A change of the call object inside the problem-type panel is reported by the panel.
    <Xunit.Fact>
    Public Sub TipoProblema351RiportaLaModificaDellOggetto()
        Using Pannello As New ControlloChiamataEreditatoTipoProblema351
            Campo(Pannello, "SwControlloInCaricamento_inherited").SetValue(Pannello, False)
            Dim Volte = 0
            AddHandler Pannello.ValoriModificati, Sub() Volte += 1
            Trova(Of _ControlloChiamataGenerico)(Pannello, "ControlloOggettoChiamata").EseguiEventoClasseBaseValoriModificati()
            Xunit.Assert.Equal(1, Volte)
        End Using
    End Sub

    ' A status change before CaricaDati leaves the share panel not initialised.
    <Xunit.Fact>
    Public Sub CondivisioniSenzaCaricaDatiRestanoNonInizializzate()
        Using Pannello As New ControlloChiamataEreditatoCondivisioni350
            Pannello.SwControlloVisibile = True
            Modali(Sub() Pannello.CaricaDatiStatoChiamataModificato(LanleRix.StoredProcedures.StatusChiamata.APERTA))
            Xunit.Assert.False(CBool(Campo(Pannello, "SwControlloInizializzato_inherited").GetValue(Pannello)))
        End Using
    End Sub

    ' Loading another ticket while the server is unreachable empties the links grid and says why.
    <Xunit.Fact>
    Public Sub CollegamentiSenzaServerSvuotanoLaTabella()
        Using Finestra As New Form, Pannello As New ControlloChiamataEreditatoCollegamentiTraChiamate350
            Finestra.Controls.Add(Pannello) : Finestra.Show()
            Pannello.SwControlloVisibile = True
            Dim Nullo = ModuloFunzioni.GUID_NULLO
            Dim Carica As Action = Sub() Pannello.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1, LanleRix.StoredProcedures.StatusChiamata.APERTA, Nullo, Nullo, Nullo)
            Modali(Carica)
            Dim Griglia = Trova(Of DataGridView)(Pannello, "DataGridViewChiamatePrincipali")
            Griglia.Rows.Add()
            Xunit.Assert.Contains("MessageBoxForm", Modali(Carica))
            Xunit.Assert.Equal(0, Griglia.Rows.Count)
        End Using
    End Sub

    ' A combo load that finds no authorised suspension type leaves the suspend button's flag False.
    <Xunit.Fact>
    Public Sub SospensioneSenzaTipiAutorizzatiAzzeraIlFlag()
        Using Pannello As New ControlloChiamataEreditatoTipoSospensione350
            Pannello.GetType().GetMethod("InizializzaControllo", Tutti).Invoke(Pannello, {"np:nessuno", "LanleRix", 5S})
            Dim Flag = Campo(Pannello, "SwAlmenoUnTipoSospensioneAutorizzato_internal")
            Flag.SetValue(Pannello, True)
            Modali(Sub() Pannello.CaricaComboBoxTipiSospensione(Guid.Empty))
            Xunit.Assert.False(CBool(Flag.GetValue(Pannello)))
        End Using
    End Sub

    ' A listener of the change notice reads the workstation just picked as the contact, in each contact
    ' panel, and the empty contact once the main contact is removed.
    <Xunit.Fact>
    Public Sub ContattoNotificaLaPostazioneScelta()
        Dim Nullo = ModuloFunzioni.GUID_NULLO, Aperta = LanleRix.StoredProcedures.StatusChiamata.APERTA
        Dim Contatto As New ControlloChiamataEreditatoContatto350, Principale As New ControlloChiamataEreditatoContattoPrincipale350, Principale351 As New ControlloChiamataEreditatoContattoPrincipale351
        Modali(Sub()
                   Contatto.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1, Aperta, LanleRix.StoredProcedures.TipoContattoChiamata.NESSUNO, Nullo, "", "", "", "", "")
                   Principale.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1, Aperta, Nullo)
                   Principale351.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1, Aperta, Nullo)
               End Sub)
        For Each Caso In {Tuple.Create(CType(Contatto, _ControlloChiamataGenerico), "ButtonSfogliaContatto", "SIDPostazioneContattoSelezionato"), Tuple.Create(CType(Principale, _ControlloChiamataGenerico), "ButtonSfogliaPostazioneContatto", "SIDPostazioneContatto"), Tuple.Create(CType(Principale351, _ControlloChiamataGenerico), "ButtonSfogliaPostazioneContatto", "SIDPostazioneContatto")}
            Dim Scelta = Guid.NewGuid, Letta = Nullo, Gestite As New List(Of Form)
            AddHandler Caso.Item1.ValoriModificati, Sub() Letta = CType(CallByName(Caso.Item1, Caso.Item3, CallType.Get), Guid)
            Using Orologio As New Timer With {.Interval = 100}
                AddHandler Orologio.Tick, Sub()
                                              For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Gestite.Contains(A)).ToList()
                                                  Gestite.Add(F)
                                                  If TypeOf F Is FormSceltaTipoContattoDaSelezionare Then
                                                      F.BeginInvoke(New MethodInvoker(Sub() Premi(F, "ButtonSelezionaPostazione")))
                                                  ElseIf TypeOf F Is FormSelezionaOggettoInChiamata250 Then
                                                      F.BeginInvoke(New MethodInvoker(Sub() F.GetType().GetMethod("OggettoSfogliaStruttura_Evento_PostazioneSelezionata", Tutti).Invoke(F, {Nullo, Nullo, Nullo, Nullo, Nullo, Scelta})))
                                                  Else
                                                      F.BeginInvoke(New MethodInvoker(Sub() F.Close()))
                                                  End If
                                              Next
                                          End Sub
                Orologio.Start()
                Premi(Caso.Item1, Caso.Item2)
            End Using
            Xunit.Assert.Equal(Scelta, Letta)
            If Caso.Item1 IsNot Contatto Then
                Modali(Sub() Premi(Caso.Item1, "ButtonRimuoviPostazioneContatto"), DialogResult.Yes)
                Xunit.Assert.Equal(Nullo, Letta)
            End If
            Caso.Item1.Dispose()
        Next
    End Sub

    ' Cancelling the workstation picker keeps the main contact in both main-contact panels.
    <Xunit.Fact>
    Public Sub ContattoPrincipaleTenutoSeLaSceltaEAnnullata()
        Dim Contatto = Guid.NewGuid, Aperta = LanleRix.StoredProcedures.StatusChiamata.APERTA
        Using Principale As New ControlloChiamataEreditatoContattoPrincipale350, Principale351 As New ControlloChiamataEreditatoContattoPrincipale351
            Modali(Sub()
                       Principale.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1, Aperta, Contatto)
                       Principale351.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1, Aperta, Contatto)
                       Premi(Principale, "ButtonSfogliaPostazioneContatto")
                       Premi(Principale351, "ButtonSfogliaPostazioneContatto")
                   End Sub)
            Xunit.Assert.Equal(Contatto, Principale.SIDPostazioneContatto)
            Xunit.Assert.Equal(Contatto, Principale351.SIDPostazioneContatto)
        End Using
    End Sub

    ' A ticket suspended with an ordinary type can be reactivated and not suspended again; a closed one neither.
    <Xunit.Fact>
    Public Sub SospensioneBottoniSecondoLoStato()
        For Each Caso In {Tuple.Create(LanleRix.StoredProcedures.StatusChiamata.APERTA_SOSPESA, False, True), Tuple.Create(LanleRix.StoredProcedures.StatusChiamata.CHIUSA, False, False)}
            Using Pannello As New ControlloChiamataEreditatoTipoSospensione350
                Dim Nullo = ModuloFunzioni.GUID_NULLO
                Pannello.SwControlloVisibile = True
                Modali(Sub() Pannello.CaricaDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1, Caso.Item1, Nullo, Nullo, Nullo))
                Xunit.Assert.Equal(Caso.Item2, Trova(Of Button)(Pannello, "ButtonSospendiChiamata").Enabled)
                Xunit.Assert.Equal(Caso.Item3, Trova(Of Button)(Pannello, "ButtonRiattivaChiamata").Enabled)
            End Using
        Next
    End Sub

End Class

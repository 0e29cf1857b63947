Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' The 3.0.2 hardware card (ControlloOggettoHardware302) and the change-log window do what
''' their 3.0 / 3.0.2 siblings do. No SQL Server: the card is filled the way CaricaDati fills it (before
''' its load ends, so no handler records the values), then loaded from a server that fails at once.
''' </summary>
Public Class SchedaHardwareTest

    Private Const SERVER As String = "np:nessuno"

    ''' <summary>Runs Azione while a timer answers every message box Yes (else OK); returns their texts.</summary>
    Private Shared Function Rispondendo(Azione As Action) As List(Of String)
        Dim Testi As New List(Of String), Risposti As New HashSet(Of Form)
        Using Orologio As New Timer With {.Interval = 150}
            AddHandler Orologio.Tick, Sub()
                                          Dim Messaggio = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(F) F.GetType().Name.Contains("MessageBox"))
                                          If Messaggio Is Nothing OrElse Not Risposti.Add(Messaggio) Then Return
                                          Testi.Add(Messaggio.Text)
                                          Dim Bottoni = Messaggio.Controls.Cast(Of Control).SelectMany(Function(X) X.Controls.Cast(Of Control).Concat({X})).OfType(Of Button)()
                                          Dim Si = If(Bottoni.FirstOrDefault(Function(B) B.DialogResult = DialogResult.Yes), Bottoni.FirstOrDefault(Function(B) B.DialogResult = DialogResult.OK))
                                          If Si IsNot Nothing Then Si.BeginInvoke(New MethodInvoker(AddressOf Si.PerformClick)) Else Messaggio.DialogResult = DialogResult.Yes
                                      End Sub
            Orologio.Start()
            Azione()
        End Using
        Return Testi
    End Function

    ''' <summary>A shown card, filled by Riempi as CaricaDati fills it, then loaded with no database.</summary>
    Private Shared Function Scheda(Riempi As Action(Of ControlloOggettoHardware302)) As ControlloOggettoHardware302
        Dim Finestra As New Form With {.Size = New Drawing.Size(900, 700)}
        Dim Card As New ControlloOggettoHardware302 With {.Dock = DockStyle.Fill}
        Finestra.Controls.Add(Card)
        Card.InizializzaControllo(SERVER, "LanleRix", 5)
        Rispondendo(Sub()
                        Riempi(Card)
                        Card.CaricaDati(SERVER, "LanleRix", 5, New Version(3, 0, 2), Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid)
                        Finestra.Show()
                        Application.DoEvents()
                    End Sub)
        Return Card
    End Function

    Private Shared Function C(Of T As Control)(Card As Control, Nome As String) As T
        Return DirectCast(Card.Controls.Find(Nome, True)(0), T)
    End Function

    ''' <summary>Brings the tab holding Nome to the front, as the user does before clicking it.</summary>
    Private Shared Function Mostrato(Of T As Control)(Card As Control, Nome As String) As T
        Dim Trovato = C(Of T)(Card, Nome)
        Dim Pagina As Control = Trovato
        Do Until TypeOf Pagina Is TabPage : Pagina = Pagina.Parent : Loop
        DirectCast(Pagina.Parent, TabControl).SelectedTab = DirectCast(Pagina, TabPage)
        Return Trovato
    End Function

    Private Shared Sub Chiudi(Card As Control)
        Card.FindForm().Close()
    End Sub

    ' Inheriting the owner disables browsing and clearing together (as the loader does).
    ' That the inherited cost centres are the ones OK saves needs a database: unreachable, the
    ' card sets its fallback centres whether or not the inherited ones are kept.
    <Xunit.Fact>
    Public Sub EreditareIlProprietarioBloccaSfogliaECancella()
        Dim Card = Scheda(Sub(S) C(Of CheckBox)(S, "CheckBoxEreditaCentriCostoDaProprietario").Checked = True)
        Dim Sfoglia = C(Of Button)(Card, "ButtonSfogliaPostazioneProprietario"), Cancella = C(Of Button)(Card, "ButtonCancellaProprietario")
        Dim Eredita = C(Of CheckBox)(Card, "CheckBoxEreditaProprietarioDaPostazione")

        Xunit.Assert.Equal(1, Rispondendo(Sub() Eredita.Checked = True).Count)
        Xunit.Assert.False(Sfoglia.Enabled)
        Xunit.Assert.False(Cancella.Enabled)

        Rispondendo(Sub() Eredita.Checked = False)
        Xunit.Assert.True(Sfoglia.Enabled)
        Xunit.Assert.True(Cancella.Enabled)
        Chiudi(Card)
    End Sub

    ' Clearing the owner is a change the hosts' "save changes?" prompts see.
    <Xunit.Fact>
    Public Sub CancellareIlProprietarioSegnaLaModifica()
        Dim Card = Scheda(Sub(S) S.SIDPostazioneProprietario = Guid.NewGuid)
        Dim Modifiche As Integer = 0
        AddHandler Card.ValoriModificati, Sub() Modifiche += 1
        Mostrato(Of Button)(Card, "ButtonCancellaProprietario").PerformClick()
        Xunit.Assert.Equal(ModuloFunzioni.GUID_NULLO, Card.SIDPostazioneProprietario)
        Xunit.Assert.Equal(1, Modifiche)
        Chiudi(Card)
    End Sub

    ' A value typed unlike the detected one is highlighted and can be copied; one equal to it
    ' (case and blanks aside) is not highlighted.
    <Xunit.Fact>
    Public Sub ValoreDiversoDalRilevatoEvidenziatoEConCopia()
        Dim Rilevato = Guid.NewGuid.ToString
        Dim Campi = {({"Matricola", "MatricolaRilevata", "ABC"}), ({"SerialNumber", "SerialNumberRilevato", "SN1"}), ({"UUID", "UUIDRilevato", Rilevato})}
        Dim Card = Scheda(Sub(S)
                              For Each Campo In Campi
                                  C(Of TextBox)(S, "TextBox" & Campo(1)).Text = Campo(2)
                                  C(Of TextBox)(S, "TextBox" & Campo(0)).Text = Campo(2)
                                  C(Of Button)(S, "ButtonCopia" & Campo(0)).Enabled = False
                              Next
                          End Sub)
        For Each Campo In Campi
            Dim Casella = C(Of TextBox)(Card, "TextBox" & Campo(0))
            Casella.Text = Guid.NewGuid.ToString
            Xunit.Assert.Equal(Drawing.Color.Yellow, Casella.BackColor)
            Xunit.Assert.True(C(Of Button)(Card, "ButtonCopia" & Campo(0)).Enabled, Campo(0))
            Casella.Text = LCase(Campo(2)) & " "
            Xunit.Assert.Equal(Drawing.SystemColors.Window, Casella.BackColor)
        Next
        Chiudi(Card)
    End Sub

    ' The date of the last automatic update is shown only while the update is on.
    <Xunit.Fact>
    Public Sub AggiornamentoAutomaticoMostraLaDataDell_UltimoSoloSeAttivo()
        Dim Card = Scheda(Sub(S)
                              C(Of Label)(S, "LabelDataUltimoAggiornamentoAutomatico1").Visible = False
                              C(Of Label)(S, "LabelDataUltimoAggiornamentoAutomatico2").Visible = False
                          End Sub)
        Dim Casella = C(Of CheckBox)(Card, "CheckBoxAttivaAggiornamentoAutomatico")
        Casella.Checked = True
        Xunit.Assert.True(C(Of Label)(Card, "LabelDataUltimoAggiornamentoAutomatico1").Visible)
        Xunit.Assert.True(C(Of Label)(Card, "LabelDataUltimoAggiornamentoAutomatico2").Visible)
        Casella.Checked = False
        Xunit.Assert.False(C(Of Label)(Card, "LabelDataUltimoAggiornamentoAutomatico1").Visible)
        Chiudi(Card)
    End Sub

    ' The remote-control tab follows the name and addresses as they are typed.
    <Xunit.Fact>
    Public Sub ControlloRemotoSegueNomeEIndirizzi()
        Dim Card = Scheda(Sub(S) Return)
        C(Of TextBox)(Card, "TextBoxNomeNetBIOS").Text = "pc01"
        C(Of TextBox)(Card, "TextBoxIndirizzoIPv4").Text = "10.0.0.1"
        C(Of TextBox)(Card, "TextBoxIndirizzoIPv6").Text = "fe80::1"
        Dim Remoto = C(Of ControlloControlloRemoto)(Card, "ControlloControlliRemoti")
        Xunit.Assert.Equal("pc01", Remoto.NomeNetBIOS)
        Xunit.Assert.Equal({"10.0.0.1", "fe80::1"}, Remoto.ListaIP.Keys.ToArray)
        Chiudi(Card)
    End Sub

    ' Choosing another model checks its accessories again (none can be read here).
    <Xunit.Fact>
    Public Sub AltroModelloRiverificaGliAccessori()
        Dim Card = Scheda(Sub(S)
                              For Each Nome In {"ImageComboTipiHardware", "ImageComboProduttoriHardware", "ImageComboModelliHardware"}
                                  For i = 1 To 2
                                      C(Of ImageComboBox)(S, Nome).AddItem(New ImageControlItem With {.Text = Nome & i, .Tag = Guid.NewGuid})
                                  Next
                                  C(Of ImageComboBox)(S, Nome).SelectedIndex = 0
                              Next
                              C(Of Button)(S, "ButtonAccessori").Enabled = True
                          End Sub)
        Dim Messaggi = Rispondendo(Sub() C(Of ImageComboBox)(Card, "ImageComboModelliHardware").SelectedIndex = 1)
        Xunit.Assert.NotEmpty(Messaggi)
        Xunit.Assert.False(C(Of Button)(Card, "ButtonAccessori").Enabled)
        Chiudi(Card)
    End Sub

    ' Loading the card lists its documents (here the list reports the unreachable database).
    <Xunit.Fact>
    Public Sub CaricareLaSchedaElencaIDocumentiDellHardware()
        Dim Card = Scheda(Sub(S) Return)
        Dim Documenti = C(Of DataGridView)(C(Of ElencoDocumenti)(Card, "ElencoDocumentiHardware"), "GrigliaDati")
        Xunit.Assert.Equal(1, Documenti.Rows.Count)
        Chiudi(Card)
    End Sub

    ' The change list follows the window's height, as the other log windows' grids do; the
    ' size is still saved on closing (under the test user's key, put back afterwards).
    <Xunit.Fact>
    Public Sub ListaModificheSegueL_AltezzaDellaFinestra()
        Dim Finestra As New FormLogModifiche
        Dim Crescita, Scarto, Altezza As Integer
        AddHandler Finestra.Shown, Sub() Finestra.BeginInvoke(New MethodInvoker(
            Sub()
                Dim Lista = C(Of Control)(Finestra, "OggettoBrowser")
                Finestra.Height = 400
                Dim Prima = Lista.Height
                Finestra.Height += 150
                Crescita = Lista.Height - Prima
                Scarto = Finestra.ClientSize.Height - C(Of Control)(Finestra, "TableLayoutPanelListaModifiche").Bottom
                Altezza = Finestra.Height
                Finestra.Close()
            End Sub))
        ConChiaveRipristinata("Software\GarbeVo\DimensioneFinestre\FinestraLog", Sub()
            Rispondendo(Sub() Finestra.ShowDialogConDatiModifichePostazione(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid))
            Xunit.Assert.Equal(150, Crescita)
            Xunit.Assert.Equal(0, Scarto)
            Xunit.Assert.Equal(Altezza, New LanleRix.Registry.ChiaviRegistro().FinestraLog_Height)
        End Sub)
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' 007: the child-ticket wizard when its database (here a server that fails at once) goes
''' out of reach after it opened, the assignment dialog's caption, and the service wait window's Chiudi.
''' </summary>
Public Class ChiamateServiziTest

    Private Const SERVER As String = "np:nessuno"

    ''' <summary>The wizard as ShowDialogConDati leaves it before it reads the parent ticket.</summary>
    Private Shared Function Figlia() As FormApriChiamataFiglia
        Dim Finestra As New FormApriChiamataFiglia
        GetType(FormApriChiamataFiglia).GetMethod("InizializzaControllo", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Finestra, New Object() {SERVER, "LanleRix", CShort(5), New Version(3, 5, 0)})
        GetType(FormApriChiamataFiglia).GetField("SIDOrganizzazione", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Finestra, Guid.NewGuid)
        Return Finestra
    End Function

    Private Shared Sub Scegli(Combo As ImageComboBox)
        Combo.AddItem(New ImageControlItem With {.Text = "Voce", .Tag = Guid.NewGuid})
        Combo.SelectedIndex = Combo.Items.Count - 1
    End Sub

    ' Every combo the wizard loads says so when its connection fails, instead of staying empty.
    <Xunit.Fact>
    Public Sub CombiSenzaDatabaseMostranoL_Errore()
        Using Finestra = Figlia()
            Dim Viste = Messaggi(Sub()
                                     Finestra.CaricaComboBoxGuasti()
                                     Finestra.CaricaComboBoxFlag1(Guid.Empty)
                                     Finestra.CaricaComboBoxFlag2(Guid.Empty)
                                     Finestra.CaricaComboBoxFlag3(Guid.Empty)
                                     Finestra.CaricaComboBoxGruppiSupporto(Guid.Empty)
                                     Finestra.CaricaComboBoxContratti(Guid.Empty)
                                     Finestra.CaricaComboBoxTipiPriorità(Guid.Empty, Guid.Empty)
                                     Finestra.CaricaComboBoxTipiCopertura(Guid.Empty, Guid.Empty)
                                 End Sub)
            Xunit.Assert.Equal(8, Viste.Count)
        End Using
    End Sub

    ' A support group picked while the database is out of reach is not shown as a group with no operators.
    <Xunit.Fact>
    Public Sub GruppoSupportoSenzaDatabaseMostraL_Errore()
        Using Finestra = Figlia()
            Dim Viste = Messaggi(Sub() Scegli(Trova(Of ImageComboBox)(Finestra, "ImageComboGruppiSupporto")))
            Xunit.Assert.NotEmpty(Viste)
            Xunit.Assert.Equal(0, Trova(Of DataGridView)(Finestra, "GridOperatori").Rows.Count)
        End Using
    End Sub

    ' A contract picked while the database is out of reach shows the error where the contract's state goes.
    <Xunit.Fact>
    Public Sub ContrattoSenzaDatabaseMostraL_ErroreNellEtichetta()
        Using Finestra = Figlia()
            Dim Etichetta = Trova(Of Label)(Finestra, "LabelTipoContratto")
            Etichetta.Text = "Contratto precedente" : Etichetta.ForeColor = Drawing.Color.Black
            Scegli(Trova(Of ImageComboBox)(Finestra, "ImageComboContratti"))
            Xunit.Assert.NotEqual("Contratto precedente", Etichetta.Text)
            Xunit.Assert.Equal(Drawing.Color.Red, Etichetta.ForeColor)
        End Using
    End Sub

    ' A priority picked while the database is out of reach says so and keeps no minutes of the one before.
    <Xunit.Fact>
    Public Sub PrioritaSenzaDatabaseAzzeraIMinuti()
        Using Finestra = Figlia()
            Trova(Of Label)(Finestra, "LabelMinutiResponse1").Text = "30"
            Trova(Of Label)(Finestra, "LabelMinutiFix1").Text = "240"
            Dim Viste = Messaggi(Sub() Scegli(Trova(Of ImageComboBox)(Finestra, "ImageComboTipiPriorità")))
            Xunit.Assert.Single(Viste)
            Xunit.Assert.Equal("0", Trova(Of Label)(Finestra, "LabelMinutiResponse1").Text)
            Xunit.Assert.Equal("0", Trova(Of Label)(Finestra, "LabelMinutiFix1").Text)
        End Using
    End Sub

    ' Loading the dialog's texts after the caption was chosen keeps Riassegna for a call already assigned.
    <Xunit.Fact>
    Public Sub AssegnazioneTieneRiassegna()
        Dim Riassegna = CStr(GetType(LanleRix.Forms.FormAssegnazioneChiamata350).Assembly.GetType("LanleRix.Forms.My.Resources.Resources").GetProperty("Riassegna", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
        Using Dialogo As New LanleRix.Forms.FormAssegnazioneChiamata350
            Dim Pulsante = Trova(Of Button)(Dialogo, "ButtonAssegna")
            Pulsante.Text = Riassegna
            Dialogo.GlobalizzaControlli()
            Xunit.Assert.Equal(Riassegna, Pulsante.Text)
        End Using
    End Sub

    ' Chiudi, during the wait for a service stuck stopping, ends the wait: no retry question follows.
    <Xunit.Theory>
    <Xunit.InlineData("005")>
    <Xunit.InlineData("007")>
    Public Sub AttesaServizioInterrottaDaChiudi(Versione As String)
        Const NOME As String = "ChiamateServiziAttesa"
        Using Chiave = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\" & NOME)
            Chiave.SetValue("Start", 3)
        End Using
        Try
            Dim Stati = DirectCast(GetType(System.ServiceProcess.ServiceController).GetField("Stati", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Dictionary(Of String, System.ServiceProcess.ServiceControllerStatus))
            SyncLock Stati
                Stati(NOME.ToUpperInvariant()) = System.ServiceProcess.ServiceControllerStatus.StopPending
            End SyncLock
            Dim Servizio As New System.ServiceProcess.ServiceController(NOME)
            Dim Esito As Boolean = True
            Dim Finestra As Form = If(Versione = "005", CType(New LanleRix.ConfigurazioneConnettore.FormAttesaCambioStatoServizio, Form), New FormAttesaCambioStatoServizio)
            Using Orologio As New Timer With {.Interval = 300}
                AddHandler Orologio.Tick, Sub()
                                              Orologio.Stop()
                                              Trova(Of Button)(Finestra, "ButtonChiudi").PerformClick()
                                          End Sub
                Orologio.Start()
                Dim Viste = Modali(Sub()
                                       If Versione = "005" Then
                                           Esito = DirectCast(Finestra, LanleRix.ConfigurazioneConnettore.FormAttesaCambioStatoServizio).ShowDialogConDati(Servizio, LanleRix.ConfigurazioneConnettore.TipoAttesaCambioStatoServizio.ATTENDI_AVVIA)
                                       Else
                                           Esito = DirectCast(Finestra, FormAttesaCambioStatoServizio).ShowDialogConDati(Servizio, TipoAttesaCambioStatoServizio.ATTENDI_AVVIA)
                                       End If
                                   End Sub, DialogResult.No)
                Xunit.Assert.Empty(Viste)
            End Using
            Xunit.Assert.False(Esito)
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SYSTEM\CurrentControlSet\Services\" & NOME, False)
        End Try
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the 2.50 and 3.00 hardware lists on a server that cannot be reached: the load's
''' error, the notes column and the transfer history a row opens.
''' </summary>
Public Class ElencoHardwareATest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    Private Shared Function Campo(Oggetto As Object, Nome As String) As FieldInfo
        Return Oggetto.GetType().GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ' The list opened as the tree opens it, a child of a main window that is not loaded: the globals its Load
    ' sets are set here (the columns' layout lives under the user's GarbeVo key).
    Private Shared Function Apri(Tipo As Type, Finestra As LanleRix.FormMDIMain, Barra As ProgressBar) As Form
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo").Close()
        Dim Modulo = Tipo.Assembly.GetType("LanleRix.ModuloInizio")
        Modulo.GetField("FinestraMDIMain_global").SetValue(Nothing, Finestra)
        Modulo.GetField("ChiaviRegistro_public").SetValue(Nothing, New LanleRix.Registry.ChiaviRegistro)
        Dim Elenco = DirectCast(Activator.CreateInstance(Tipo), Form)
        Elenco.MdiParent = Finestra
        Modali(Sub() CallByName(Elenco, "ShowNoDialogConDati", CallType.Method, ServerIrraggiungibile, "LanleRix", 5S, New Version(3, 0, 1), "select 1", "select 1", Barra, "Hardware", Nothing, False))
        Return Elenco
    End Function

    ' Loading the list from a server that cannot be reached reports the error.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato250))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato300))>
    Public Sub CaricamentoNonLeggibileLoSegnala(Tipo As Type)
        Using Finestra As New LanleRix.FormMDIMain, Barra As New ProgressBar, Elenco = Apri(Tipo, Finestra, Barra)
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() CallByName(Elenco, "CaricaTabellaHardwareAsincrona", CallType.Method)))
        End Using
    End Sub

    ' A row's note is shown in the notes column: as it is, or cut to 100 characters when longer.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato250), 10)>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato250), 150)>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato300), 10)>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato300), 150)>
    Public Sub LaNotaDellaRigaSiVede(Tipo As Type, Lunghezza As Integer)
        Using Finestra As New LanleRix.FormMDIMain, Barra As New ProgressBar, Elenco = Apri(Tipo, Finestra, Barra)
            Dim Colonna = Campo(Elenco, "TabellaHardwareInterno").GetValue(Elenco)(LanleRix.IndiceColonnaTabellaHardware.NOTE)
            Colonna.SwMostraColonna = True
            Campo(Elenco, "Note").SetValue(Elenco, New String("n"c, Lunghezza))
            CallByName(Elenco, "AggiungiTestataTabellaHardware", CallType.Method)
            CallByName(Elenco, "AggiungiRigaTabellaHardware", CallType.Method, Guid.NewGuid, Guid.NewGuid)
            Dim Griglia = DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView)
            Xunit.Assert.Equal(If(Lunghezza > 100, New String("n"c, 100) & " ...", New String("n"c, Lunghezza)), Griglia(UCase(Colonna.NomeColonna), 0).Value)
        End Using
    End Sub

    ' The transfer history of a row gets a whole count query.
    <Xunit.Fact>
    Public Sub ListaTrasferimentiContaConLaSuaSelect()
        Using Finestra As New LanleRix.FormMDIMain, Barra As New ProgressBar, Elenco = Apri(GetType(LanleRix.FormElencoHardwareEreditato300), Finestra, Barra)
            CallByName(Elenco, "AggiungiTestataTabellaHardware", CallType.Method)
            Dim Griglia = DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView)
            Griglia.Rows(Griglia.Rows.Add()).Tag = New LanleRix.StoredProcedures.PuntatoreOggettoHardware(Guid.NewGuid, Guid.NewGuid)
            Griglia.Rows(0).Selected = True
            Dim Voce = DirectCast(Elenco.GetType().GetProperty("MenuStripHardwareListaTrasferimenti", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Elenco), ToolStripItem)
            Modali(Sub() Voce.PerformClick())
            Xunit.Assert.StartsWith("Select count(*) as NumeroRecord from StoricoTrasferimenti where ", CStr(Campo(Elenco, "StringaCountSQL_internal").GetValue(Elenco)))
        End Using
    End Sub

    ' Two items of one organization, transferred or written off after an item of another one was
    ' worked on, go to the transfer with their own organization.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato250), "MenuStripHardwareTrasferisci_Click")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato250), "MenuStripHardwareScarica_Click")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato300), "MenuStripHardwareTrasferisci_Click")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato300), "MenuStripHardwareScarica_Click")>
    Public Sub PiuOggettiVannoConLaLoroOrganizzazione(Tipo As Type, Comando As String)
        Using Finestra As New LanleRix.FormMDIMain, Barra As New ProgressBar, Elenco = Apri(Tipo, Finestra, Barra), Orologio As New Timer With {.Interval = 100}
            Dim Organizzazione = Guid.NewGuid, Passata = Guid.Empty, Viste As New List(Of Form)
            Campo(Elenco, "SIDOrganizzazione").SetValue(Elenco, Guid.NewGuid)
            CallByName(Elenco, "AggiungiTestataTabellaHardware", CallType.Method)
            Dim Griglia = DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView)
            For Riga = 0 To 1
                Griglia.Rows(Griglia.Rows.Add()).Tag = New LanleRix.StoredProcedures.PuntatoreOggettoHardware(Organizzazione, Guid.NewGuid)
                Griglia.Rows(Riga).Selected = True
            Next
            ' The user picks a workstation and confirms the reason; the log and the messages are closed.
            AddHandler Orologio.Tick, Sub()
                                          For Each F In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Viste.Contains(A)).ToList()
                                              Viste.Add(F)
                                              If TypeOf F Is LanleRix.FormTrasferimentiHardwareMultipliSfogliaStruttura Then Campo(F, "SIDPostazioneSelezionata").SetValue(F, Guid.NewGuid)
                                              If TypeOf F Is LanleRix.FormTrasferimentiHardwareMultipliLog250 Then Passata = CType(Campo(F, "SIDOrganizzazione").GetValue(F), Guid)
                                              F.BeginInvoke(New MethodInvoker(Sub() If TypeOf F Is LanleRix.FormTrasferimentiHardwareCausale Then Premi(F, "ButtonOK") Else F.Close()))
                                          Next
                                      End Sub
            Orologio.Start()
            Tipo.GetMethod(Comando, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Elenco, {Elenco, EventArgs.Empty})
            Xunit.Assert.Equal(Organizzazione, Passata)
        End Using
    End Sub

End Class

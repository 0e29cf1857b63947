Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the edit dialogs of hardware, workstations and enterprise services, stepping
''' through their list's rows on a server that cannot be reached, and the change log button.
''' </summary>
Public Class ModificaDialogTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ' The dialog set up as its list sets it: server, database and timeout, and a list of two rows whose Tag
    ' points at each row's item, with the row Riga alone selected.
    Private Shared Function Apri(Tipo As Type, Puntatore As Type, Griglia As DataGridView, Riga As Integer) As Form
        Dim Dialogo = DirectCast(Activator.CreateInstance(Tipo), Form)
        Tipo.GetMethod("InizializzaControllo", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)?.Invoke(Dialogo, {ServerIrraggiungibile, "LanleRix", 5S})
        For Each Campo In Tipo.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            Select Case Campo.Name.Replace("_internal", "")
                Case "NomeServer" : Campo.SetValue(Dialogo, ServerIrraggiungibile)
                Case "NomeDataBase" : Campo.SetValue(Dialogo, "LanleRix")
                Case "ConnectionTimeOut" : Campo.SetValue(Dialogo, 5S)
            End Select
            If Campo.FieldType Is GetType(DataGridView) Then Campo.SetValue(Dialogo, Griglia)
        Next
        Griglia.Columns.Add("DESCRIZIONE", "DESCRIZIONE")
        For I = 0 To 1
            Griglia.Rows(Griglia.Rows.Add()).Tag = Activator.CreateInstance(Puntatore, Guid.NewGuid, Guid.NewGuid)
        Next
        Griglia.ClearSelection()
        Griglia.Rows(Riga).Selected = True
        Return Dialogo
    End Function

    ' A move whose row cannot be read reports it and leaves the selection and the item's key on the row the
    ' dialog still shows, so a later save or list refresh does not hit the other row.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormModificaHardware250), GetType(LanleRix.StoredProcedures.PuntatoreOggettoHardware), "SIDHardware")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaHardware300), GetType(LanleRix.StoredProcedures.PuntatoreOggettoHardware), "SIDHardware")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaHardware302), GetType(LanleRix.StoredProcedures.PuntatoreOggettoHardware), "SIDHardware")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaHardware350), GetType(LanleRix.StoredProcedures.PuntatoreOggettoHardware), "SIDHardware_internal")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaHardware351), GetType(LanleRix.StoredProcedures.PuntatoreOggettoHardware), "SIDHardware_internal")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaPostazione250), GetType(LanleRix.StoredProcedures.PuntatoreOggettoPostazione), "SIDPostazione")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaPostazione300), GetType(LanleRix.StoredProcedures.PuntatoreOggettoPostazione), "SIDPostazione")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaPostazione301), GetType(LanleRix.StoredProcedures.PuntatoreOggettoPostazione), "SIDPostazione")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaPostazione302), GetType(LanleRix.StoredProcedures.PuntatoreOggettoPostazione), "SIDPostazione")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaPostazione350), GetType(LanleRix.StoredProcedures.PuntatoreOggettoPostazione), "SIDPostazione_internal")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaPostazione351), GetType(LanleRix.StoredProcedures.PuntatoreOggettoPostazione), "SIDPostazione_internal")>
    <Xunit.InlineData(GetType(LanleRix.FormModificaServizioEnterprise350), GetType(LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise), "SIDServizioEnterprise_internal")>
    Public Sub UnoSpostamentoNonLeggibileRestaSullaRigaMostrata(Tipo As Type, Puntatore As Type, Chiave As String)
        For Each Avanti In {True, False}
            Using Ospite As New Form, Griglia As New DataGridView With {.AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
                Ospite.Controls.Add(Griglia)
                Ospite.Show()
                Dim Riga = If(Avanti, 0, 1)
                Using Dialogo = Apri(Tipo, Puntatore, Griglia, Riga)
                    Dim Bottone = Tipo.GetMethod(If(Avanti, "ButtonAvanti_Click", "ButtonIndietro_Click"), BindingFlags.NonPublic Or BindingFlags.Instance)
                    Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Bottone.Invoke(Dialogo, {Nothing, EventArgs.Empty})))
                    Xunit.Assert.Equal({Riga}, Griglia.SelectedRows.Cast(Of DataGridViewRow).Select(Function(R) R.Index).ToArray())
                    Dim Altra = CallByName(Griglia.Rows(1 - Riga).Tag, Chiave.Replace("_internal", ""), CallType.Get)
                    Xunit.Assert.NotEqual(Altra, Tipo.GetField(Chiave, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialogo))
                End Using
            End Using
        Next
    End Sub

    ' Opened without a list on a 3.0.0 database, the hardware dialog keeps the change log button enabled, as
    ' the list's entry point does.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormModificaHardware300))>
    <Xunit.InlineData(GetType(LanleRix.FormModificaHardware302))>
    Public Sub SenzaElencoIlLogModificheSiApreDalla300(Tipo As Type)
        Using Griglia As New DataGridView, Dialogo = DirectCast(Activator.CreateInstance(Tipo), Form)
            Modali(Sub() CallByName(Dialogo, "ShowDialogConDati", CallType.Method, ServerIrraggiungibile, "LanleRix", 5S, New Version(3, 0, 0), Guid.NewGuid, Griglia))
            Xunit.Assert.True(DirectCast(Dialogo.Controls.Find("ButtonLogModifiche", True)(0), Button).Enabled)
        End Using
    End Sub

End Class

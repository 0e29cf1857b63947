Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the workstation lists on a server that cannot be reached, and the
''' ticket opening with no row selected.
''' </summary>
Public Class ElencoPostazioniTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ' A connection that cannot be opened is reported: the window stays closed, and a reload says why
    ' the grid is empty.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoPostazioniEreditato250))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoPostazioniEreditato300))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoPostazioniEreditato301))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoPostazioniEreditato302))>
    Public Sub ServerIrraggiungibileLoSegnala(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form), Barra As New ProgressBar
            Dim Aperto As Object = True
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Aperto = CallByName(Elenco, "ShowNoDialogConDati", CallType.Method, ServerIrraggiungibile, "LanleRix", 5S, "select 1", "select 1", Barra, "Postazioni", Nothing, False)))
            Xunit.Assert.False(CBool(Aperto))
            Xunit.Assert.False(Elenco.Visible)
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() CallByName(Elenco, "CaricaTabellaPostazioniAsincrona", CallType.Method)))
        End Using
    End Sub

    ' Opening a ticket with no row selected does nothing, instead of reading a selection that is empty.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoPostazioniEreditato350))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoPostazioniEreditato351))>
    Public Sub ApriChiamataSenzaSelezioneNonFallisce(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form)
            Dim Apri = Tipo.GetMethod("MenuStripPostazioniApriChiamata_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
            Xunit.Assert.Empty(Modali(Sub() Apri.Invoke(Elenco, {Nothing, EventArgs.Empty})))
        End Using
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the transfer lists on a server that cannot be reached, and the room list
''' with its columns reordered.
''' </summary>
Public Class TrasferimentiTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ' As the main window sets it at start: the lists' headers read their date formats from it.
    Public Sub New()
        Dim Chiavi = GetType(LanleRix.FormMDIMain).Assembly.GetType("LanleRix.ModuloInizio").GetField("ChiaviRegistro_public")
        If Chiavi.GetValue(Nothing) Is Nothing Then Chiavi.SetValue(Nothing, New LanleRix.Registry.ChiaviRegistro)
        ' As the start creates it: the transfer tables keep their column layouts beneath it and only open it.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo").Close()
    End Sub

    ' Loading from a server that cannot be reached reports the error instead of leaving an empty grid.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoTrasferimentiHardwareEreditato), "CaricaTabellaTrasferimentiHardwareAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoTrasferimentiHardwarePerPostazioneEreditato), "CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoTrasferimentiPostazioneEreditato), "CaricaTabellaTrasferimentiPostazioneAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoTrasferimentiPostazioniPerRoomEreditato), "CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona")>
    Public Sub CaricamentoNonRaggiungibileLoSegnala(Tipo As Type, Carica As String)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form), Barra As New ProgressBar
            Dim Argomenti As Object() = If(Tipo.GetMethod("ShowNoDialogConDati").GetParameters().Length = 10,
                {ServerIrraggiungibile, "LanleRix", New Version(3, 5, 0), 5S, Guid.Empty, "select 1", "select 1", Barra, Nothing, "T"},
                {ServerIrraggiungibile, "LanleRix", 5S, "select 1", "select 1", Barra, Nothing, "T"})
            Modali(Sub() CallByName(Elenco, "ShowNoDialogConDati", CallType.Method, Argomenti))
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() CallByName(Elenco, Carica, CallType.Method)))
        End Using
    End Sub

    ' With the entry date and room columns swapped, a room entry still fills each column by its own index
    ' (here the origin room, not found, in red).
    <Xunit.Fact>
    Public Sub PerRoomConColonneRiordinateAggiungeLaRiga()
        ConChiaveRipristinata("Software\GarbeVo\Tabelle\TabellaTrasferimentiPostazioniPerRoom\OrdineColonne",
            Sub()
                Using Elenco As New LanleRix.FormElencoTrasferimentiPostazioniPerRoomEreditato, Barra As New ProgressBar
                    Modali(Sub() Elenco.ShowNoDialogConDati(ServerIrraggiungibile, "LanleRix", New Version(3, 5, 0), 5S, Guid.Empty, "select 1", "select 1", Barra, Nothing, "T"))
                    Dim Tabella = DirectCast(Elenco.GetType().GetField("TabellaTrasferimentiPostazioniPerRoom_internal", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Elenco), LanleRix.TabellaTrasferimentiPostazioniPerRoom)
                    Tabella.ImpostaOrdineColonnaPerIndice(LanleRix.IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_INGRESSO, LanleRix.IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_INGRESSO)
                    Elenco.AggiungiTestataTabellaTrasferimentiPostazioniPerRoom()
                    Modali(Sub() Elenco.AggiungiRigaTabellaTrasferimenti())
                    Dim Griglia = DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView)
                    Xunit.Assert.Equal(Drawing.Color.Red, Griglia.Rows(0).Cells("DESCRIZIONEROOMINGRESSO").Style.ForeColor)
                End Using
            End Sub)
    End Sub

End Class

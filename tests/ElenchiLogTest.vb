Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the log, sent mail and hardware lists on a server that cannot be reached,
''' and the work note dialog shown a second time.
''' </summary>
Public Class ElenchiLogTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ' Calls the list's ShowNoDialogConDati with the unreachable server, the database, a 5 s timeout,
    ' the bar, "x" for every other text and default values for the rest.
    Private Function Mostra(Elenco As Form, Barra As ProgressBar) As Object
        Dim Testi As New Queue(Of String)({ServerIrraggiungibile, "LanleRix"})
        Dim Metodo = Elenco.GetType().GetMethod("ShowNoDialogConDati")
        Dim Valore = Function(P As Reflection.ParameterInfo) As Object
                         Dim T = If(P.ParameterType.IsByRef, P.ParameterType.GetElementType(), P.ParameterType)
                         If T Is GetType(String) Then Return If(Testi.Count > 0, Testi.Dequeue(), "x")
                         If T Is GetType(Short) Then Return 5S
                         If T Is GetType(ProgressBar) Then Return Barra
                         Return Activator.CreateInstance(T)
                     End Function
        Return Metodo.Invoke(Elenco, Metodo.GetParameters().Select(Valore).ToArray())
    End Function

    ' A count that cannot be read reports its error and leaves the window closed.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogConnettoreLanleRixCon250))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogConnettoreLanleRixCon350))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogConnettoreOpen))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogInvioMailEreditato))>
    <Xunit.InlineData(GetType(LanleRix.FormHardwareElencoSistemiEreditato250))>
    <Xunit.InlineData(GetType(LanleRix.FormHardwareElencoSistemiEreditato302))>
    Public Sub ConteggioNonLeggibileNonApre(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form), Barra As New ProgressBar
            Dim Aperto As Object = True
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Aperto = Mostra(Elenco, Barra)))
            Xunit.Assert.False(CBool(Aperto))
            Xunit.Assert.False(Elenco.Visible)
        End Using
    End Sub

    ' Loading or refreshing the list from a server that cannot be reached reports the error.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogConnettoreLanleRixCon250), "CaricaTabellaLogAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogConnettoreLanleRixCon350), "CaricaTabellaLogAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogConnettoreOpen), "CaricaTabellaLogAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoLogInvioMailEreditato), "CaricaTabellaLogAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoPostaInviataEreditato), "CaricaTabellaPostaInviataAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormHardwareElencoComponentiEreditato250), "CaricaTabellaComponentiHardwareAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormHardwareElencoComponentiEreditato350), "CaricaTabellaComponentiHardwareAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormHardwareElencoSistemiEreditato250), "CaricaTabellaSistemiHardwareAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormHardwareElencoSistemiEreditato302), "CaricaTabellaSistemiHardwareAsincrona")>
    <Xunit.InlineData(GetType(LanleRix.FormHardwareElencoSistemiEreditato350), "CaricaTabellaSistemiHardwareAsincrona")>
    Public Sub CaricamentoNonLeggibileLoSegnala(Tipo As Type, Carica As String)
        ' As the main window sets them at start: the headers read their date formats from the settings,
        ' and a list that opens takes its size from the main window.
        Dim Modulo = GetType(LanleRix.FormMDIMain).Assembly.GetType("LanleRix.ModuloInizio")
        If Modulo.GetField("ChiaviRegistro_public").GetValue(Nothing) Is Nothing Then Modulo.GetField("ChiaviRegistro_public").SetValue(Nothing, New LanleRix.Registry.ChiaviRegistro)
        Dim Finestra = Modulo.GetField("FinestraMDIMain_global"), Prima = Finestra.GetValue(Nothing)
        Using Principale As New LanleRix.FormMDIMain, Elenco = DirectCast(Activator.CreateInstance(Tipo), Form), Barra As New ProgressBar
            Finestra.SetValue(Nothing, Principale)
            Try
                Modali(Sub() Mostra(Elenco, Barra))
                Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() CallByName(Elenco, Carica, CallType.Method)))
            Finally
                Finestra.SetValue(Nothing, Prima)
            End Try
        End Using
    End Sub

    ' Shown again after an OK and then closed without OK, the dialog reports the note as cancelled.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormInserimentoWorkinfo350))>
    <Xunit.InlineData(GetType(LanleRix.Forms.FormInserimentoWorkinfo350))>
    Public Sub NotaChiusaDopoUnOkNonEConfermata(Tipo As Type)
        Using Dialogo = DirectCast(Activator.CreateInstance(Tipo), Form)
            Dim Testo As String = "", Pubblica As Boolean
            Dim Ok As EventHandler = Sub() Dialogo.BeginInvoke(New MethodInvoker(Sub() DirectCast(Dialogo.Controls.Find("ButtonOK", True)(0), Button).PerformClick()))
            AddHandler Dialogo.Shown, Ok
            Xunit.Assert.True(CBool(CallByName(Dialogo, "ShowDialogConDati", CallType.Method, Testo, Pubblica, False)))
            RemoveHandler Dialogo.Shown, Ok
            Dim Confermata As Object = True
            Modali(Sub() Confermata = CallByName(Dialogo, "ShowDialogConDati", CallType.Method, Testo, Pubblica, False))
            Xunit.Assert.False(CBool(Confermata))
        End Using
    End Sub

End Class

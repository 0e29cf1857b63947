Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the composition list, the connector's multiple approval and the organisation
''' export lists on a server that cannot be reached, or with nothing to do.
''' </summary>
Public Class ElenchiEsportazioneTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ' A failed count reports its error and leaves the window closed.
    <Xunit.Fact>
    Public Sub ComposizioneConConteggioNonLeggibileNonSiApre()
        Using Elenco As New LanleRix.FormElencoComposizioneEreditato, Barra As New ProgressBar
            Dim Aperto As Boolean = True
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Aperto = Elenco.ShowNoDialogConDati(ServerIrraggiungibile, "LanleRix", 5, "select 1", "select 'Monitor', 3", Barra, "Composizione", "")))
            Xunit.Assert.False(Aperto)
            Xunit.Assert.False(Elenco.Visible)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ComposizioneApriGraficoSenzaGraficoNonFallisce()
        Using Elenco As New LanleRix.FormElencoComposizioneEreditato
            Elenco.ApriGrafico()
        End Using
    End Sub

    ' No row selected: the run ends at once with its closing message.
    <Xunit.Fact>
    Public Sub ApprovazioneMultiplaSenzaElementiTermina()
        Using Dialogo As New LanleRix.FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla
            Dim Tipo = GetType(LanleRix.FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla).Assembly.GetType("LanleRix.TipoApprovazioneElementi")
            Dim Mostra = Dialogo.GetType().GetMethod("ShowDialogConDati", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim Viste = Modali(Sub() Mostra.Invoke(Dialogo, {ServerIrraggiungibile, "LanleRix", 5S, Guid.NewGuid, [Enum].Parse(Tipo, "APPROVA_POSTAZIONI"), New SortedList, ""}))
            Xunit.Assert.Contains("MessageBoxForm", Viste)
            Xunit.Assert.DoesNotContain("ThreadExceptionDialog", Viste)
        End Using
    End Sub

    ' Opening the export list: a count that cannot be read reports its error and the window stays closed.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato250))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato300))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato301))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato302))>
    Public Sub EsportaConConteggioNonLeggibileNonSiApre(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form), Barra As New ProgressBar
            Dim Aperto As Object = True
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() Aperto = CallByName(Elenco, "ShowNoDialogConDati", CallType.Method, ServerIrraggiungibile, "LanleRix", 5S, "select 1", "select 1", Barra, "Esporta")))
            Xunit.Assert.False(CBool(Aperto))
            Xunit.Assert.False(Elenco.Visible)
        End Using
    End Sub

    ' Loading the export list from a server that cannot be reached reports the error.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato250))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato300))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato301))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato302))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato350))>
    Public Sub EsportaCaricamentoNonLeggibileLoSegnala(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form), Barra As New ProgressBar
            Modali(Sub() CallByName(Elenco, "ShowNoDialogConDati", CallType.Method, ServerIrraggiungibile, "LanleRix", 5S, "select 1", "select 1", Barra, "Esporta"))
            Xunit.Assert.Contains("MessageBoxForm", Modali(Sub() CallByName(Elenco, "CaricaTabellaEsportazioneAsincrona", CallType.Method)))
        End Using
    End Sub

End Class

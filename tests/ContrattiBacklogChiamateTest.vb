Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' 004 LanleRix: the multiple deletion of contracts, the backlog list and the ticket
''' lists 2.5 and 3.0. With no SQL Server every read ends on its connection error.
''' </summary>
Public Class ContrattiBacklogChiamateTest

    Private Const Server As String = "np:nessuno"

    ' A field or property of the object, whichever class of its chain declares it; Nothing if none.
    Friend Shared Function Membro(Oggetto As Object, Nome As String) As Object
        Dim Tipo = Oggetto.GetType()
        Do While Tipo IsNot Nothing
            Dim Campo = Tipo.GetField(Nome, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If Campo IsNot Nothing Then Return Campo.GetValue(Oggetto)
            Dim Proprieta = Tipo.GetProperty(Nome, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If Proprieta IsNot Nothing Then Return Proprieta.GetValue(Oggetto)
            Tipo = Tipo.BaseType
        Loop
        Return Nothing
    End Function

    Friend Shared Sub Imposta(Oggetto As Object, Nome As String, Valore As Object)
        Oggetto.GetType().GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Oggetto, Valore)
    End Sub

    Private Shared Sub Esegui(Oggetto As Object, Nome As String, ParamArray Argomenti As Object())
        Oggetto.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Oggetto, Argomenti)
    End Sub

    ' The deletion window as ShowDialogConDati sets it up, on two contracts whose position cannot be read.
    Private Shared Function Eliminazione() As LanleRix.FormContrattiElaborazioneMultiplaLog350
        Dim Finestra As New LanleRix.FormContrattiElaborazioneMultiplaLog350
        Esegui(Finestra, "InizializzaFinestra", Server, "LanleRix", 1S)
        Dim Lista As New SortedList(Of String, PuntatoreOggettoContratto)
        For i = 1 To 2
            Dim Contratto As New PuntatoreOggettoContratto(Guid.NewGuid, Guid.NewGuid)
            Lista.Add(Contratto.SIDContratto.ToString, Contratto)
        Next
        Imposta(Finestra, "ListaContratti_internal", Lista)
        Return Finestra
    End Function

    <Xunit.Fact>
    Public Sub EliminazioneMultiplaPortaLaBarraAlTermineAncheSuContrattiIlleggibili()
        Using Finestra = Eliminazione()
            FinestreDiProva.Modali(Sub() Esegui(Finestra, "EseguiEliminazioneMultipla"))
            Dim Barra = DirectCast(Membro(Finestra, "ProgressBarEsecuzioneOperazioni"), ProgressBar)
            Xunit.Assert.Equal(2, Barra.Maximum)
            Xunit.Assert.Equal(2, Barra.Value)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub EliminazioneMultiplaDopoUnaInterrottaElaboraOgniContratto()
        Using Finestra = Eliminazione()
            ' As a run the user stopped leaves it.
            Imposta(Finestra, "SwRichiestaStopElaborazione_internal", True)
            FinestreDiProva.Modali(Sub() Esegui(Finestra, "EseguiEliminazioneMultipla"))
            Xunit.Assert.Equal(2, DirectCast(Membro(Finestra, "GrigliaDatiVB"), DataGridView).Rows.Count)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ApriGraficoDelBacklogSenzaGraficoNonFallisce()
        Using Elenco As New LanleRix.FormElencoBacklogEreditato
            Dim Viste = FinestreDiProva.Modali(AddressOf Elenco.ApriGrafico)
            ' With no rows the chart is not drawn and the user is told so.
            Xunit.Assert.Equal(1, Viste.Count)
        End Using
    End Sub

    ' Each list set up by its ShowNoDialogConDati (its count fails and says so), then loaded.
    <Xunit.Theory>
    <Xunit.InlineData("Backlog")>
    <Xunit.InlineData("250")>
    <Xunit.InlineData("300")>
    Public Sub CaricamentoConServerIrraggiungibileMostraLErrore(Elenco As String)
        Dim Barra As New ProgressBar
        ' As the main window sets it at start: the lists' headers read their date formats from it.
        Dim Chiavi = GetType(LanleRix.FormMDIMain).Assembly.GetType("LanleRix.ModuloInizio").GetField("ChiaviRegistro_public")
        If Chiavi.GetValue(Nothing) Is Nothing Then Chiavi.SetValue(Nothing, New LanleRix.Registry.ChiaviRegistro)
        Dim Finestra As Form = Nothing
        Dim Carica As Action = Nothing
        Select Case Elenco
            Case "Backlog"
                Dim Backlog As New LanleRix.FormElencoBacklogEreditato
                FinestreDiProva.Modali(Sub() Backlog.ShowNoDialogConDati(Server, "LanleRix", 1, "select 1", "select 1", "select 1", Barra, "B", ""))
                Finestra = Backlog : Carica = AddressOf Backlog.CaricaTabellaBacklogAsincrona
            Case "250"
                Dim Ticket As New LanleRix.FormElencoChiamateEreditato250
                FinestreDiProva.Modali(Sub() Ticket.ShowNoDialogConDati(Server, "LanleRix", 1, New Version(2, 5, 0), "select 1", "select 1", "select 1", "select 1", "select 1", "select 1", LanleRix.TipoElencoChiamate.CHIAMATE_APERTE, Barra, "T", False))
                Finestra = Ticket : Carica = AddressOf Ticket.CaricaTabellaStoricoChiamateAsincrona
            Case "300"
                Dim Ticket As New LanleRix.FormElencoChiamateEreditato300
                FinestreDiProva.Modali(Sub() Ticket.ShowNoDialogConDati(Server, "LanleRix", 1, New Version(3, 0, 0), "select 1", "select 1", "select 1", "select 1", "select 1", "select 1", LanleRix.TipoElencoChiamate.CHIAMATE_APERTE, Barra, "T", False))
                Finestra = Ticket : Carica = AddressOf Ticket.CaricaTabellaStoricoChiamateAsincrona
        End Select
        Using Finestra
            Xunit.Assert.Equal(1, FinestreDiProva.Modali(Carica).Count)
        End Using
    End Sub

    ' A press on the column header (no row under it), then Print from the list's menu.
    <Xunit.Theory>
    <Xunit.InlineData("250")>
    <Xunit.InlineData("300")>
    Public Sub StampaDopoUnClicSullIntestazioneNonFallisce(Elenco As String)
        Using Ticket As LanleRix.FormElencoChiamateEreditatoGenerico = If(Elenco = "250", New LanleRix.FormElencoChiamateEreditato250, CType(New LanleRix.FormElencoChiamateEreditato300, LanleRix.FormElencoChiamateEreditatoGenerico))
            Dim Griglia = DirectCast(Membro(Ticket, "GrigliaDatiVB"), DataGridView)
            Ticket.EseguiGrigliaDatiVBCellMouseDown(Griglia, New DataGridViewCellMouseEventArgs(0, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
            Dim Viste = FinestreDiProva.Modali(AddressOf DirectCast(Membro(Ticket, "MenuStripChiamateStampa"), ToolStripMenuItem).PerformClick)
            Xunit.Assert.Empty(Viste)
        End Using
    End Sub

End Class

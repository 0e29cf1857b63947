Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' 004 LanleRix: the multiple-item batch and log windows on a server that cannot be
''' reached, so every read ends on its connection error.
''' </summary>
Public Class ElaborazioneMultiplaTest

    Private Const Server As String = "np:nessuno"

    Private Shared Sub Imposta(Oggetto As Object, Nome As String, Valore As Object)
        Oggetto.GetType().GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Oggetto, Valore)
    End Sub

    Private Shared Function Esegui(Oggetto As Object, Nome As String, ParamArray Argomenti As Object()) As Object
        Return Oggetto.GetType().GetMethod(Nome, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Invoke(Oggetto, Argomenti)
    End Function

    Public Sub New()
        Dim Chiavi = GetType(LanleRix.FormMDIMain).Assembly.GetType("LanleRix.ModuloInizio").GetField("ChiaviRegistro_public")
        If Chiavi.GetValue(Nothing) Is Nothing Then Chiavi.SetValue(Nothing, New LanleRix.Registry.ChiaviRegistro)
    End Sub

    ' The same window shown again after the user stopped a run still works on the new batch (here
    ' one item, logged as an error as its position cannot be read).
    <Xunit.Theory>
    <Xunit.InlineData("Postazioni")>
    <Xunit.InlineData("Hardware")>
    <Xunit.InlineData("Ticket")>
    Public Sub DopoUnaEsecuzioneInterrottaLaSuccessivaElabora(Finestra As String)
        Dim Log As Form, Argomenti As Object()
        Select Case Finestra
            Case "Postazioni"
                Log = New LanleRix.FormPostazioniElaborazioneMultiplaLog350
                Dim Lista As New SortedList(Of String, PuntatoreOggettoPostazione) From {{"a", New PuntatoreOggettoPostazione(Guid.NewGuid, Guid.NewGuid)}}
                Argomenti = {Server, "LanleRix", 1S, LanleRix.TipoLogElaborazioneMultiplaPostazioni.LOG_ELIMINAZIONE, Lista}
            Case "Hardware"
                Log = New LanleRix.FormOggettiHardwareElaborazioneMultiplaLog350
                Dim Lista As New SortedList(Of String, PuntatoreOggettoHardware) From {{"a", New PuntatoreOggettoHardware(Guid.NewGuid, Guid.NewGuid)}}
                Argomenti = {Server, "LanleRix", 1S, LanleRix.TipoLogElaborazioneMultiplaOggettiHardware.LOG_ELIMINAZIONE, Lista}
            Case Else
                Log = New LanleRix.FormTicketElaborazioneMultiplaLog350
                Dim Lista As New SortedList(Of String, PuntatoreOggettoTicket) From {{"a", New PuntatoreOggettoTicket(Guid.NewGuid, Guid.NewGuid, 2024, 1)}}
                Argomenti = {Server, "LanleRix", 1S, LanleRix.TipoLogElaborazioneMultiplaTicket.LOG_ELIMINAZIONE_SENZA_MESSAGGI, Lista}
        End Select
        Using Log
            ' As a run the user stopped leaves it.
            Imposta(Log, "SwRichiestaStopElaborazione_internal", True)
            ' The run ends inside Shown; the window is closed once it has.
            AddHandler Log.Shown, Sub() Log.Close()
            FinestreDiProva.Modali(Sub() Esegui(Log, "ShowDialogConDati", Argomenti))
            Xunit.Assert.Equal(1, DirectCast(ContrattiBacklogChiamateTest.Membro(Log, "GrigliaDatiVB"), DataGridView).Rows.Count)
        End Using
    End Sub

    ' A selection dialog shown again after a confirmed choice, then closed without Seleziona,
    ' reports no choice.
    <Xunit.Theory>
    <Xunit.InlineData("Assegnazione")>
    <Xunit.InlineData("Soluzione")>
    <Xunit.InlineData("Sospensione")>
    Public Sub SelezioneChiusaSenzaConfermaDopoUnaConfermataNonSeleziona(Finestra As String)
        Dim Dialogo As Form, Argomenti As Object()
        Select Case Finestra
            Case "Assegnazione"
                Dialogo = New LanleRix.FormTicketAssegnazioneElaborazioneMultipla350
                Argomenti = {Server, "LanleRix", 1S, Guid.NewGuid, Guid.Empty, Guid.Empty, Guid.Empty, Nothing}
            Case "Soluzione"
                Dialogo = New LanleRix.FormTicketSelezioneTipoSoluzioneElaborazioneMultipla350
                Argomenti = {Server, "LanleRix", 1S, Guid.NewGuid, Guid.Empty, Guid.Empty, Guid.Empty}
            Case Else
                Dialogo = New LanleRix.FormTicketSelezioneTipoSospensioneElaborazioneMultipla350
                Argomenti = {Server, "LanleRix", 1S, Guid.NewGuid, Guid.Empty}
        End Select
        Using Dialogo
            ' As the earlier showing closed through Seleziona leaves it.
            Imposta(Dialogo, "ValoreRitorno_internal", True)
            Dim Scelta As Object = Nothing
            FinestreDiProva.Modali(Sub() Scelta = Esegui(Dialogo, "ShowDialogConDati", Argomenti))
            Xunit.Assert.False(CBool(Scelta))
        End Using
    End Sub

    ' The hardware transfer log opened with an empty list loads.
    <Xunit.Fact>
    Public Sub TrasferimentoHardwareConListaVuotaSiApre()
        Using Log As New LanleRix.FormTrasferimentiHardwareMultipliLog250, Barra As New ProgressBar
            Dim Argomenti As Object() = {Server, "LanleRix", 1S, New Version(2, 5, 0), New SortedList, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, "", Barra}
            FinestreDiProva.Modali(Sub() Esegui(Log, "ShowDialogConDati", Argomenti))
            Xunit.Assert.Equal(0, Barra.Maximum)
        End Using
    End Sub

    ' After one of three items failed to open its ticket (keys "0" and "2"), the list button opens
    ' the list of the opened tickets.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormNuovaChiamataMultiplaLog300))>
    <Xunit.InlineData(GetType(LanleRix.FormNuovaChiamataMultiplaLog302))>
    Public Sub MostraTicketApertiConUnaAperturaFallita(Tipo As Type)
        Using Log = DirectCast(Activator.CreateInstance(Tipo), Form), Barra As New ProgressBar
            Imposta(Log, "NomeServer", Server)
            Imposta(Log, "NomeDataBase", "LanleRix")
            Imposta(Log, "ConnectionTimeOut", 1S)
            Imposta(Log, "VersioneDataBase", New Version(3, 0, 2))
            Imposta(Log, "ProgressBarCaricamentoDati", Barra)
            Dim Aperti As New SortedList From {{"0", New PuntatoreOggettoTicket(Guid.NewGuid, Guid.Empty, 2024, 1)}, {"2", New PuntatoreOggettoTicket(Guid.NewGuid, Guid.Empty, 2024, 3)}}
            Imposta(Log, "ListaChiamateAperte", Aperti)
            ' The list opens as a child of the main window, and its load then reports that the server
            ' cannot be reached.
            Dim Finestra = Tipo.Assembly.GetType("LanleRix.ModuloInizio").GetField("FinestraMDIMain_global"), Prima = Finestra.GetValue(Nothing)
            Using Principale As New LanleRix.FormMDIMain
                Finestra.SetValue(Nothing, Principale)
                Try
                    Xunit.Assert.Equal(1, FinestreDiProva.Modali(Sub() Esegui(Log, "ButtonMostraChiamateAperte_Click", Log, EventArgs.Empty)).Count)
                Finally
                    Finestra.SetValue(Nothing, Prima)
                End Try
            End Using
        End Using
    End Sub

End Class

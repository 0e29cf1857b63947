Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 012: the property dialogs of the tree's objects. With no SQL Server every read ends
''' on its connection error (a named pipe that does not exist), whose message boxes are answered.
''' </summary>
Public Class ProprietaTest

    Private Const Server As String = "np:nessuno"

    ' The dialog as its ShowDialogConDati leaves it for the buttons: server, database and timeout.
    Private Shared Function Dialogo(Tipo As Type) As Form
        Dim Finestra = DirectCast(Activator.CreateInstance(Tipo), Form)
        For Each Campo In Tipo.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If Campo.Name.StartsWith("NomeServer") Then Campo.SetValue(Finestra, Server)
            If Campo.Name.StartsWith("NomeDatabase", StringComparison.OrdinalIgnoreCase) Then Campo.SetValue(Finestra, "LanleRix")
            If Campo.Name.StartsWith("ConnectionTimeOut") Then Campo.SetValue(Finestra, CShort(1))
        Next
        Return Finestra
    End Function

    Private Shared Sub Clic(Finestra As Form, Gestore As String)
        Finestra.GetType().GetMethod(Gestore, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Finestra, {Nothing, EventArgs.Empty})
    End Sub

    ' A new type (no icon loaded yet): OK tells the user to load an image instead of failing.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàTipoPostazione))>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàTipoHardware))>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàSoftwareProvider))>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàEstensioneFile))>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàDriverClass))>
    Public Sub OKSenzaIconaChiedeUnImmagine(Tipo As Type)
        Using Finestra = Dialogo(Tipo)
            DirectCast(ContrattiBacklogChiamateTest.Membro(Finestra, "TextBoxEstensioneFile"), TextBox)?.AppendText("TXT")
            Dim Viste = FinestreDiProva.Modali(Sub() Clic(Finestra, "ButtonOK_Click"))
            Xunit.Assert.Contains(Viste, Function(Nome) Nome.Contains("MessageBox"))
        End Using
    End Sub

    ' A port above 32767 does not fit the 16-bit field: OK says so instead of failing.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàEMailServer300))>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàEMailServer350))>
    Public Sub OKConPortaOltre32767LoDice(Tipo As Type)
        Using Finestra = Dialogo(Tipo)
            DirectCast(ContrattiBacklogChiamateTest.Membro(Finestra, "NumericUpDownSMTPPort"), NumericUpDown).Value = 40000
            Dim Viste = FinestreDiProva.Modali(Sub() Clic(Finestra, "ButtonOK_Click"))
            Xunit.Assert.Equal(1, Viste.Count)
        End Using
    End Sub

    ' Nothing could be read, so the defaults shown cannot be saved over the organization's values.
    <Xunit.Fact>
    Public Sub ChiamateSenzaFornitoreNonSalvaIValoriNonLetti()
        Using Finestra As New LanleRix.Struttura.FormProprietàOrganizzazioneImpostaChiamateSenzaFornitoreEContratto
            FinestreDiProva.Modali(Sub() Finestra.ShowDialogConDati(Server, "LanleRix", 1, Guid.NewGuid))
            Xunit.Assert.False(DirectCast(ContrattiBacklogChiamateTest.Membro(Finestra, "ButtonOK"), Button).Enabled)
        End Using
    End Sub

    ' The node a new workstation is created under.
    Public Class NodoNuovaPostazione
        Public SIDOrganizzazione As Guid = Guid.NewGuid
        Public SIDArea As Guid = Guid.NewGuid
        Public SIDSito As Guid = Guid.NewGuid
        Public SIDBuilding As Guid = Guid.NewGuid
        Public SIDPiano As Guid = Guid.NewGuid
        Public SIDRoom As Guid = Guid.NewGuid
        Public SIDPostazione As Guid = Guid.Empty
    End Class

    ' The title given before the dialog opens (here a new workstation's) is the one it shows.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàPostazione350))>
    <Xunit.InlineData(GetType(LanleRix.Struttura.FormProprietàPostazione351))>
    Public Sub NuovaPostazioneTieneIlSuoTitolo(Tipo As Type)
        Dim Risorse = GetType(LanleRix.Struttura.FormProprietàPostazione350).Assembly.GetType("LanleRix.Struttura.My.Resources.Resources")
        Dim Atteso = CStr(Risorse.GetProperty("Creazione_nuova_postazione", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
        Dim Mostrato As String = ""
        Using Finestra = DirectCast(Activator.CreateInstance(Tipo), Form)
            AddHandler Finestra.Shown, Sub() Mostrato = Finestra.Text
            Dim Nodo As New TreeNode("Postazioni") With {.Tag = New NodoNuovaPostazione}
            FinestreDiProva.Modali(Sub() Tipo.GetMethod("ShowDialogConDati", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Finestra, {Server, "LanleRix", CShort(1), Nothing, Nodo}))
        End Using
        Xunit.Assert.Equal(Atteso, Mostrato)
    End Sub

End Class

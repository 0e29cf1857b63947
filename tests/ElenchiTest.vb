Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the export, template-mail and enterprise-service lists on plain
''' input, with a server that cannot be reached.
''' </summary>
Public Class ElenchiTest

    ' A named-pipe server fails at once here, where a TCP one would wait for the whole connect timeout.
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ' The export grid: the operating system version column has a caption of its own, not the model's.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato250), "VersioneSistemaOperativo")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato300), "VersioneSistemaOperativo")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato301), "VersioneSistemaOperativo")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato302), "VersioneSistemaOperativo")>
    <Xunit.InlineData(GetType(LanleRix.FormElencoEsportaOrganizzazioneEreditato350), "HardwareVersioneSistemaOperativo")>
    Public Sub EsportaVersioneSistemaOperativoHaIntestazioneSua(Tipo As Type, Colonna As String)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), LanleRix.FormMDIChildGenerico)
            Tipo.GetMethod("AggiungiTestataTabellaEsportazione", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Elenco, Nothing)
            Dim Colonne = Griglia(Elenco).Columns
            Dim Intestazione = Colonne(Colonna).HeaderText
            Xunit.Assert.Single(Colonne.Cast(Of DataGridViewColumn)().Where(Function(C) C.HeaderText = Intestazione))
        End Using
    End Sub

    ' Nothing to act on: a double-click on the header of the empty template list, and opening a ticket
    ' with no service selected, do nothing instead of failing.
    <Xunit.Fact>
    Public Sub SenzaRigheNonFallisce()
        Using Modelli As New LanleRix.FormElencoTemplateMailEreditato, Servizi As New LanleRix.FormElencoServiziEnterpriseEreditato350
            Modelli.GetType().GetMethod("InizializzaControllo", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Modelli, {ServerIrraggiungibile, "LanleRix", 5S})
            Modelli.EseguiGrigliaDatiVBCellMouseDoubleClick(Griglia(Modelli), New DataGridViewCellMouseEventArgs(0, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
            Dim Viste = Modali(Sub() Servizi.GetType().GetMethod("MenuStripServiziEnterpriseApriChiamata_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Servizi, {Nothing, EventArgs.Empty}))
            Xunit.Assert.Empty(Viste)
        End Using
    End Sub

    ' The designer's grid is Friend: it is read by name.
    Private Function Griglia(Finestra As Form) As DataGridView
        Return DirectCast(Finestra.GetType().GetProperty("GrigliaDatiVB", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Finestra), DataGridView)
    End Function

End Class

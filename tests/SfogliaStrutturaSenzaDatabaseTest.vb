Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' The browse trees of 007 (SfogliaStruttura and SfogliaStrutturaPianiOperativi) with a
''' database (here a server that fails at once) out of reach.
''' </summary>
Public Class SfogliaStrutturaSenzaDatabaseTest

    Private Const Server As String = "np:nessuno"

    ' The control shown in a window and set up by its host (its organisation loader shows the
    ' connection error, answered, and leaves the tree empty).
    Private Shared Sub ConControllo(Piani As Boolean, Prova As Action(Of UserControl))
        Using Finestra As New Form
            Dim Controllo As UserControl = If(Piani, New SfogliaStrutturaPianiOperativi, CType(New SfogliaStruttura, UserControl))
            Controllo.Dock = DockStyle.Fill
            Finestra.Controls.Add(Controllo)
            Finestra.Show()
            If Piani Then
                Modali(Sub() DirectCast(Controllo, SfogliaStrutturaPianiOperativi).ImpostaRicerca(Server, "LanleRix", 1, Guid.NewGuid(), Guid.Empty, Guid.Empty, Guid.Empty))
            Else
                Modali(Sub() DirectCast(Controllo, SfogliaStruttura).ImpostaRicerca(LanleRix.Forms.TipoRicerca.TRASFERISCI_POSTAZIONE, Server, "LanleRix", 1, Guid.NewGuid()))
            End If
            Prova(Controllo)
        End Using
    End Sub

    ' OK with no node selected warns that one must be chosen (before, the click did nothing).
    <Xunit.Theory>
    <Xunit.InlineData(False)>
    <Xunit.InlineData(True)>
    Public Sub OKSenzaNodoSceltoAvvisa(Piani As Boolean)
        ConControllo(Piani, Sub(C)
                                Xunit.Assert.Null(Trova(Of TreeView)(C, "Albero").SelectedNode)
                                Xunit.Assert.Single(Messaggi(Sub() Trova(Of Button)(C, "ButtonOK").PerformClick()))
                            End Sub)
    End Sub

    ' A first-child loader (sites of an area, the default contract of a supplier, the first plan
    ' type) that cannot connect says why: the message ends with the system's text, not with ": ".
    <Xunit.Theory>
    <Xunit.InlineData(False, "CaricaSitiPrimoValore")>
    <Xunit.InlineData(False, "CaricaContrattiPrimoValore")>
    <Xunit.InlineData(True, "CaricaTipiPianoOperativo1PrimoValore")>
    Public Sub IlCaricatoreSenzaConnessioneDiceIlMotivo(Piani As Boolean, Caricatore As String)
        ConControllo(Piani, Sub(C)
                                Dim N As New TreeNode
                                N.Tag = New TipoNodo(TipoNodoAlberoStruttura.AREA) With {.SIDOrganizzazione = Guid.NewGuid(), .SIDArea = Guid.NewGuid(), .SIDFornitore = Guid.NewGuid()}
                                Dim Testi = Messaggi(Sub() C.GetType().GetMethod(Caricatore, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {N}))
                                Xunit.Assert.Single(Testi)
                                Xunit.Assert.False(Testi(0).TrimEnd().EndsWith(":"), Testi(0))
                            End Sub)
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' 007 Forms: the dialogs that add authorized types, the interface and global
''' administrator trees and the administrator dialogs, with a server that fails at once.
''' </summary>
Public Class AggiungiTipiAlberiTest

    Private Const SERVER As String = "np:nessuno"
    Private Const PRIVATO As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Sub Chiama(Oggetto As Object, Metodo As String, ParamArray Argomenti As Object())
        Oggetto.GetType().GetMethod(Metodo, PRIVATO Or BindingFlags.Public).Invoke(Oggetto, Argomenti)
    End Sub

    ' A level-2 load that fails says why, and level 2 can be chosen again once a later load works.
    <Xunit.Fact>
    Public Sub TipoProblemaLivello2DopoUnErroreTornaSelezionabile()
        Using Dialogo As New FormAggiungiTipoProblemaAutorizzatoATipoChiamata
            Messaggi(Sub() Dialogo.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.Empty, False, Guid.Empty, False))
            Xunit.Assert.Equal(1, Messaggi(Sub() Dialogo.CaricaTipiProblema2PerTipiChiamata(Guid.NewGuid)).Count)
            Dialogo.CaricaTipiProblema2PerTipiChiamata(Guid.Empty)
            Xunit.Assert.True(Trova(Of Control)(Dialogo, "ImageComboTipiProblema2").Enabled)
        End Using
    End Sub

    ' After a level-1 type without level-2 children, the next load enables level 2 again.
    <Xunit.Fact>
    Public Sub SoluzioneChiusuraLivello2DopoUnErroreTornaSelezionabile()
        Using Dialogo As New FormAggiungiTipoSoluzioneAutorizzatoChiusura
            Messaggi(Sub() Dialogo.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.Empty, Guid.Empty, Guid.Empty, False, Guid.Empty, False))
            Dialogo.CaricaTipiSoluzione2PerTipiProblema1(Guid.NewGuid)
            Dialogo.CaricaTipiSoluzione2PerTipiProblema1(Guid.Empty)
            Xunit.Assert.True(Trova(Of Control)(Dialogo, "ImageComboTipiSoluzione2").Enabled)
        End Using
    End Sub

    ' For a level-2 problem type too, a failed list-2 load says why and list 2 comes back.
    <Xunit.Fact>
    Public Sub SoluzioneDisapprovazioneLivello2DopoUnErroreTornaSelezionabile()
        Using Dialogo As New FormAggiungiTipoSoluzioneAutorizzatoDisapprovazione
            Messaggi(Sub() Dialogo.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.Empty, Guid.Empty, False, Guid.Empty, False))
            Xunit.Assert.Equal(1, Messaggi(Sub() Dialogo.CaricaTipiSoluzione2PerTipiProblema2(Guid.NewGuid)).Count)
            Dialogo.CaricaTipiSoluzione2PerTipiProblema2(Guid.Empty)
            Xunit.Assert.True(Trova(Of Control)(Dialogo, "ImageComboTipiSoluzione2").Enabled)
        End Using
    End Sub

    ' Opening the interface tree a second time shows one machine, not two.
    <Xunit.Fact>
    Public Sub AlberoInterfacceRiapertoHaUnaSolaRadice()
        Using Albero As New FormAlberoInterfacce
            For Volta = 1 To 2
                Modali(Sub() Albero.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid))
            Next
            Xunit.Assert.Equal(1, Trova(Of TreeView)(Albero, "TreeViewAlberoInterfacce").Nodes.Count)
        End Using
    End Sub

    ' On the organisation root, Approva is not offered after an unapproved administrator, and a
    ' double-click opens nothing.
    <Xunit.Fact>
    Public Sub AlberoAmministratoriGlobaliRadiceNonAgisceDaAmministratore()
        Using Albero As New FormAlberoAmministratoriGlobali
            Dim Tree = Trova(Of TreeView)(Albero, "TreeViewAlberoAmministratori")
            Dim Radice = Tree.Nodes.Add("Organizzazione")
            Dim Scaduto = Radice.Nodes.Add("DOMINIO\mario")
            Scaduto.Tag = New OggettoHardwareAmministratoreLocale(TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO, Guid.NewGuid, Guid.Empty, "DOMINIO", "mario")
            Radice.Expand()
            Albero.Show()
            Application.DoEvents()
            Dim Approva = DirectCast(GetType(FormAlberoAmministratoriGlobali).GetProperty("MenuStripApprova", PRIVATO Or BindingFlags.Public).GetValue(Albero), ToolStripMenuItem)
            Chiama(Albero, "TreeViewAlberoAmministratori_MouseDown", Tree, New MouseEventArgs(MouseButtons.Right, 1, Scaduto.Bounds.X + 2, Scaduto.Bounds.Y + 2, 0))
            Xunit.Assert.True(Approva.Enabled)
            Chiama(Albero, "TreeViewAlberoAmministratori_MouseDown", Tree, New MouseEventArgs(MouseButtons.Left, 1, Radice.Bounds.X + 2, Radice.Bounds.Y + 2, 0))
            Xunit.Assert.False(Approva.Enabled)
            Dim Viste = Modali(Sub() Chiama(Albero, "TreeViewAlberoAmministratori_NodeMouseDoubleClick", Tree, New TreeNodeMouseClickEventArgs(Radice, MouseButtons.Left, 2, Radice.Bounds.X + 2, Radice.Bounds.Y + 2)))
            Xunit.Assert.Empty(Viste)
        End Using
    End Sub

    ' A dialog first opened on an existing administrator lets a new one be typed the next time.
    <Xunit.Fact>
    Public Sub DialoghiAmministratoreRiapertiPerUnNuovoSonoModificabili()
        Using Approva As New FormAmministratoreApprovaNuovo, Disapprova As New FormAmministratoreDisapprova
            Modali(Sub() Approva.ShowDialogConDati(True, SERVER, "LanleRix", 5, Guid.NewGuid, Guid.Empty, "DOMINIO", "mario"))
            Modali(Sub() Approva.ShowDialogConDati(True, SERVER, "LanleRix", 5, Guid.NewGuid, Guid.Empty, "", ""))
            Modali(Sub() Disapprova.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.Empty, "DOMINIO", "mario"))
            Modali(Sub() Disapprova.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.Empty, "", ""))
            For Each Dialogo As Form In {Approva, Disapprova}
                Xunit.Assert.False(Trova(Of TextBox)(Dialogo, "TextBoxNomeOggetto").ReadOnly)
                Xunit.Assert.True(Trova(Of RadioButton)(Dialogo, "RadioButtonOggettoDiDominio").Enabled)
            Next
        End Using
    End Sub

End Class

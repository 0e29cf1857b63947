Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004: the assignment dialogs closed without assigning, and the local
''' administrators list's "show elements" item with no row selected. With no SQL Server the
''' dialogs' loading shows its errors, which are answered.
''' </summary>
Public Class AssegnazioneTest

    ' Closed by the window (not by a click on Assegna) the dialog reports no assignment; 007 holds
    ' the copy of the 3.5 dialog that the internal support ticket opens.
    <Xunit.Theory>
    <Xunit.InlineData("250")>
    <Xunit.InlineData("350")>
    <Xunit.InlineData("007 350")>
    Public Sub AssegnazioneChiusaSenzaAssegnareNonRisultaAssegnata(Versione As String)
        Dim Assegnata As Boolean = True
        ConChiaveRipristinata("Software\GarbeVo\DimensioneFinestre\FinestraAssegnaChiamata",
            Sub()
                If Versione = "250" Then
                    Using Dialogo As New LanleRix.FormAssegnazioneChiamata250
                        Modali(Sub() Assegnata = Dialogo.ShowDialogConDati("np:nessuno", "LanleRix", 5, New Version(2, 5, 9), Guid.NewGuid, 2024, 1))
                    End Using
                ElseIf Versione = "350" Then
                    Using Dialogo As New LanleRix.FormAssegnazioneChiamata350
                        Modali(Sub() Assegnata = Dialogo.ShowDialogConDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1))
                    End Using
                Else
                    Using Dialogo As New LanleRix.Forms.FormAssegnazioneChiamata350
                        Modali(Sub() Assegnata = Dialogo.ShowDialogConDati("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 1))
                    End Using
                End If
            End Sub)
        Xunit.Assert.False(Assegnata)
    End Sub

    ' On a list with no rows the item does nothing.
    <Xunit.Fact>
    Public Sub MostraElementiSenzaRigheNonFallisce()
        Using Elenco As New LanleRix.FormAmministratoriElencoAmministratoriLocaliEreditato350
            Dim Voce = DirectCast(Elenco.GetType().GetProperty("MenuStripMostraElementi", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Elenco), ToolStripMenuItem)
            Voce.PerformClick()
        End Using
    End Sub

End Class

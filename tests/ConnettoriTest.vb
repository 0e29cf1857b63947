Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms

''' <summary>
''' 007 Forms: the scrolling lists of the ticket plan windows, on plain input.
''' </summary>
Public Class ConnettoriTest

    ' Turns the mouse wheel one notch over the control (a negative Delta scrolls down).
    Private Shared Sub Rotella(Controllo As Control, Delta As Integer)
        GetType(Control).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Controllo, {New MouseEventArgs(MouseButtons.None, 0, 0, 0, Delta)})
    End Sub

    ' A list taller than its frame scrolls down to its last item and no further; once it shrinks to fit,
    ' the wheel leaves it at its first item.
    <Xunit.Fact>
    Public Sub ListaScorreFinoInFondoEPoiRestaFerma()
        Using Lista As New ListaControlliControlloFisso
            For I = 1 To 6 : Lista.AggiungiOggettoControllo() : Next
            Dim Interna = Trova(Of ListaControlliControlloScorrevole)(Lista, "ControlloListaControlliScorrevole")
            For I = 1 To 20 : Rotella(Lista, -120) : Next
            Xunit.Assert.Equal(Lista.Height, Interna.Top + Interna.Height)
            Lista.EliminaTuttiIControlli()
            Lista.AggiungiOggettoControllo()
            Rotella(Lista, -120)
            Xunit.Assert.Equal(0, Interna.Top)
        End Using
    End Sub

    ' Deleting the middle operation closes the gap: the last link row moves up under the first, takes
    ' the renumbered code, and the removed row is released.
    <Xunit.Fact>
    Public Sub OperazioneEliminataNonLasciaBuchiNellaLista()
        Using Padre As New ListaOperazioniControlloContenuto_virtual, Lista As New ListaOperazioniFromControlloFisso
            Lista.CaricaDati(Padre)
            Dim Righe = {1, 2, 3}.Select(Function(C) Lista.AggiungiOperazioneFrom(C, "Passo " & C, Guid.Empty, Guid.Empty, Guid.Empty)).ToList()
            Lista.RimuoviCollegamentiOperazioneEliminataConRenumber(2)
            Xunit.Assert.Equal(Righe(0).Top + Righe(0).Height, Righe(2).Top)
            Xunit.Assert.Equal(2, Righe(2).CodiceOperazioneFrom)
            Xunit.Assert.True(Righe(1).IsDisposed)
        End Using
    End Sub

End Class

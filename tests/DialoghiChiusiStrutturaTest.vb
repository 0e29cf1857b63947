Imports System.Windows.Forms

''' <summary>
''' 012: dialogs closed by the window that reported a choice, a schedule hour read as a
''' date, and an operator dialog that stayed open blank when it could not connect. With no SQL
''' Server the connection fails and its message is answered.
''' </summary>
Public Class DialoghiChiusiStrutturaTest

    ' Closed by the window (no button clicked), the workstation-type choice reports Annulla (-1),
    ' not a plain workstation (0).
    <Xunit.Fact>
    Public Sub SceltaTipoPostazioneChiusaDallaFinestraRisultaAnnullata()
        Dim Scelta As Integer = 0
        Using Dialogo As New LanleRix.Struttura.FormScegliTipoPostazione301
            Modali(Sub() Scelta = Dialogo.ShowDialogConDati())
        End Using
        Xunit.Assert.Equal(-1, Scelta)
    End Sub

    ' The hour and minute chosen in the schedule come back as that time of day.
    <Xunit.Fact>
    Public Sub PianificazioneRestituisceOraEMinutiScelti()
        Dim Ora As DateTime = New DateTime(1, 1, 1, 8, 30, 0), Minuti As Int16 = 60
        Using Dialogo As New LanleRix.Struttura.FormProprietàConnettorePianificazione
            Modali(Sub() Dialogo.ShowDialogConDati(True, Ora, Minuti, True, True, True, True, True, True, True))
        End Using
        Xunit.Assert.Equal(New TimeSpan(8, 30, 0), Ora.TimeOfDay)
    End Sub

    ' When the database cannot be reached, the operator dialog (3.5, and 3.0 for older databases)
    ' shows the error.
    <Xunit.Theory>
    <Xunit.InlineData("350")>
    <Xunit.InlineData("300")>
    Public Sub OperatoreSenzaConnessioneMostraLErrore(Versione As String)
        Dim Viste As List(Of String)
        If Versione = "350" Then
            Using Dialogo As New LanleRix.Struttura.FormOperatoriProprietàOperatore350
                Viste = Modali(Sub() Dialogo.ShowDialogConDati("np:nessuno", "LanleRix", 1, New TreeNode("Operatore"), Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, "0x01"))
            End Using
        Else
            Using Dialogo As New LanleRix.Struttura.FormOperatoriProprietàOperatore300
                Viste = Modali(Sub() Dialogo.ShowDialogConDati("np:nessuno", "LanleRix", 1, New Version(3, 0, 0), New TreeNode("Operatore"), Guid.NewGuid, Guid.NewGuid, Guid.NewGuid))
            End Using
        End If
        Xunit.Assert.Contains("MessageBoxForm", Viste)
    End Sub

End Class

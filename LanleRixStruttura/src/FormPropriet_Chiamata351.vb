Imports LanleRix.Forms

''' <summary>
''' Properties of a ticket of a 3.5.1 or later database (007's ModificaChiamata351), opened by Asset after
''' the new-ticket wizard. A 3.5 ticket is addressed by type, reference year and number. The remote
''' control list and the progress bar are the host's; this control does not use them.
''' </summary>
Public Class FormProprietàChiamata351
    Inherits FormProprietàControllo

    Private WithEvents ControlloModificaChiamata As New ModificaChiamata351

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByRef ArrayControlliRemoti As LanleRix.ModuliComuni.OggettoControlloRemoto(), ByRef ProgressBarCaricamentoDati As ProgressBar) As Boolean
        Componi(ControlloModificaChiamata, My.Resources.Proprietà_chiamata)
        ControlloModificaChiamata.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        ShowDialog()
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        Return ControlloModificaChiamata.SPChiamataModifica()
    End Function

    Private Sub ControlloModificaChiamata_ValoriModificati() Handles ControlloModificaChiamata.ValoriModificati
        ValoriModificati()
    End Sub

    Private Sub ControlloModificaChiamata_ValoriSalvati() Handles ControlloModificaChiamata.ValoriSalvati
        ValoriSalvati()
    End Sub

End Class

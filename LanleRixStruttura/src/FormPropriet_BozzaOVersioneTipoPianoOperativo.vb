Imports LanleRix.Forms

''' <summary>
''' Properties of a draft or a version of an operating-plan type (007's
''' ProprietàBozzaOVersionePianoOperativo), from Asset's Nuovo on the drafts and versions folders.
''' NumeroVersione comes back as the control holds it after the dialog (0.0.0 for a draft). When the
''' data cannot be loaded the form is not shown: SwErroreCaricamentoDati is set and
''' StringaErroreCaricamentoDati says why. NodoPadre is the folder the item belongs to.
''' </summary>
Public Class FormProprietàBozzaOVersioneTipoPianoOperativo
    Inherits FormProprietàControllo

    Private WithEvents ControlloBozzaOVersione As New ProprietàBozzaOVersionePianoOperativo

    Public Function ShowDialogConDati(ByVal NodoPadre As TreeNode, ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoPianoOperativo1 As Guid, ByVal SIDTipoPianoOperativo2 As Guid, ByVal SIDTipoPianoOperativo3 As Guid, ByRef NumeroVersione As Version, ByVal DescrizioneBozzaOVersione As String, ByVal LongDateTimeFormat As String, ByRef SwErroreCaricamentoDati As Boolean, ByRef StringaErroreCaricamentoDati As String) As Boolean
        Componi(ControlloBozzaOVersione, My.Resources.Proprietà_del_tipo_di_Piano_Operativo)
        ControlloBozzaOVersione.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3, NumeroVersione, DescrizioneBozzaOVersione, LongDateTimeFormat, SwErroreCaricamentoDati, StringaErroreCaricamentoDati)
        If Not SwErroreCaricamentoDati Then
            ShowDialog()
            NumeroVersione = ControlloBozzaOVersione.NumeroVersione
        End If
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        Salva = ControlloBozzaOVersione.ScriviDati()
        If Salva Then NuovaDescrizione_internal = ControlloBozzaOVersione.DescrizioneBozzaOVersionePianoOperativo
    End Function

    Private Sub ControlloBozzaOVersione_ValoriModificati() Handles ControlloBozzaOVersione.ValoriModificati
        ValoriModificati()
    End Sub

    Private Sub ControlloBozzaOVersione_ValoriSalvati() Handles ControlloBozzaOVersione.ValoriSalvati
        ValoriSalvati()
    End Sub

End Class

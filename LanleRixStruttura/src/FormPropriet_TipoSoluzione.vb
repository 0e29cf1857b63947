Imports LanleRix.Forms

''' <summary>
''' Properties of a solution type of level 1, 2 or 3 (007's ProprietàTipoSoluzione),
''' from Asset's Nuovo on the solution-type folders. When the data cannot be loaded the form is not
''' shown: SwErroreCaricamentoDati is set and StringaErroreCaricamentoDati says why.
''' </summary>
Public Class FormProprietàTipoSoluzione
    Inherits FormProprietàControllo

    Private WithEvents ControlloTipoSoluzione As New ProprietàTipoSoluzione

    Public Function ShowDialogConDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByRef NuovaDescrizione As String, ByVal LongDateTimeFormat As String, ByRef SwErroreCaricamentoDati As Boolean, ByRef StringaErroreCaricamentoDati As String) As Boolean
        Componi(ControlloTipoSoluzione, My.Resources.Proprietà_del_tipo_di_soluzione)
        ControlloTipoSoluzione.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, LongDateTimeFormat, SwErroreCaricamentoDati, StringaErroreCaricamentoDati)
        If Not SwErroreCaricamentoDati Then
            ShowDialog()
            NuovaDescrizione = NuovaDescrizione_internal
        End If
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        Salva = ControlloTipoSoluzione.ScriviDati()
        If Salva Then NuovaDescrizione_internal = ControlloTipoSoluzione.DescrizioneTipoSoluzione
    End Function

    Private Sub ControlloTipoSoluzione_ValoriModificati() Handles ControlloTipoSoluzione.ValoriModificati
        ValoriModificati()
    End Sub

    Private Sub ControlloTipoSoluzione_ValoriSalvati() Handles ControlloTipoSoluzione.ValoriSalvati
        ValoriSalvati()
    End Sub

End Class

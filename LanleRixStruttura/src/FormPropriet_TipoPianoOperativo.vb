' Hosts the operating-plan type properties control inside the shared properties form.
' ShowDialogConDati composes the form around the control, has it load the record, and shows the
' dialog only when loading succeeded. Saving runs through the Salva override, which asks the
' control to write its data and keeps the new description for the caller. The control's modified
' and saved events are passed on to the base form's ValoriModificati and ValoriSalvati.
Imports LanleRix.Forms

''' <summary>
''' Properties of an operating-plan type of level 1, 2 or 3 (007's ProprietàTipoPianoOperativo),
''' from Asset's Nuovo on the operating-plan folders. When the data cannot be loaded the form is not
''' shown: SwErroreCaricamentoDati is set and StringaErroreCaricamentoDati says why.
''' </summary>
Public Class FormProprietàTipoPianoOperativo
    Inherits FormProprietàControllo

    Private WithEvents ControlloTipoPianoOperativo As New ProprietàTipoPianoOperativo

    Public Function ShowDialogConDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoPianoOperativo1 As Guid, ByVal SIDTipoPianoOperativo2 As Guid, ByVal SIDTipoPianoOperativo3 As Guid, ByRef NuovaDescrizione As String, ByVal LongDateTimeFormat As String, ByRef SwErroreCaricamentoDati As Boolean, ByRef StringaErroreCaricamentoDati As String) As Boolean
        Componi(ControlloTipoPianoOperativo, My.Resources.Proprietà_del_tipo_di_Piano_Operativo)
        ControlloTipoPianoOperativo.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3, LongDateTimeFormat, SwErroreCaricamentoDati, StringaErroreCaricamentoDati)
        ' On a load error the dialog is never shown, NuovaDescrizione keeps the caller's value,
        ' and the result is whatever ValoreRitorno already holds.
        If Not SwErroreCaricamentoDati Then
            ShowDialog()
            NuovaDescrizione = NuovaDescrizione_internal
        End If
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        Salva = ControlloTipoPianoOperativo.ScriviDati()
        ' The description is kept only when ScriviDati reports success.
        If Salva Then NuovaDescrizione_internal = ControlloTipoPianoOperativo.DescrizioneTipoPianoOperativo
    End Function

    Private Sub ControlloTipoPianoOperativo_ValoriModificati() Handles ControlloTipoPianoOperativo.ValoriModificati
        ValoriModificati()
    End Sub

    Private Sub ControlloTipoPianoOperativo_ValoriSalvati() Handles ControlloTipoPianoOperativo.ValoriSalvati
        ValoriSalvati()
    End Sub

End Class

''' <summary>
''' Properties of an enterprise service of a database below 3.5.0 (new when SIDServizioEnterprise
''' is GUID_NULLO), from Asset's Nuovo on a group of enterprise services: hosts 007's
''' ControlloServizioEnterprise302, which loads its lists itself and keeps the chosen values in its
''' public fields; OK and Applica save them through SPServiziEnterpriseServizioEnterpriseCreaOModifica
''' (the 3.5.0-only inputs go empty). True when saved; the description comes back in Descrizione.
''' </summary>
Public Class FormProprietàServizioEnterprise302
    Inherits FormProprietàControllo

    Private WithEvents ControlloServizioEnterprise As New ControlloServizioEnterprise302
    Private SP_internal As SP

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDataBase As Version, ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDGruppoDiServizi As Guid, ByVal SIDServizioEnterprise As Guid, ByRef Descrizione As String, ByVal FormatoDataLunga As String) As Boolean
        SP_internal = New SP(ConnectionTimeOut)
        ControlloServizioEnterprise.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, FormatoDataLunga)
        Componi(ControlloServizioEnterprise, My.Resources.Proprietà_servizio_enterprise, SIDServizioEnterprise <> GUID_NULLO)
        ShowDialog()
        If ValoreRitorno Then Descrizione = NuovaDescrizione_internal
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        With ControlloServizioEnterprise
            SP_internal.SPServiziEnterpriseServizioEnterpriseCreaOModifica(.NomeServer, .NomeDataBase, False, .SIDOrganizzazione, .SIDGruppoDiServizi, .SIDServizioEnterprise, Nothing, .DescrizioneServizioEnterprise, False,
                .SIDCentroCosto, .SIDCentroSubCosto, .SIDCentroSubSubCosto, .SIDFornitore, .SIDContratto, .SIDPriorità, .SIDCopertura, .AttivaAssistenza, GUID_NULLO, GUID_NULLO, .SIDGruppoSupporto,
                .SIDPostazioneProprietario, 0, 0, "", .SIDFlag1ServizioEnterprise, .NoteFlag1ServizioEnterprise, .SIDFlag2ServizioEnterprise, .NoteFlag2ServizioEnterprise,
                .SIDFlag3ServizioEnterprise, .NoteFlag3ServizioEnterprise, .NoteServizioEnterprise, New XElement("CustomValues"))
            Return EsitoSalvataggio(SP_internal, .DescrizioneServizioEnterprise)
        End With
    End Function

    Private Sub ControlloServizioEnterprise_ValoriDaModificare() Handles ControlloServizioEnterprise.ValoriDaModificare
        ValoriModificati()
    End Sub

    Private Sub FormProprietàServizioEnterprise302_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ControlloServizioEnterprise.SetFocusIniziale()
    End Sub

End Class

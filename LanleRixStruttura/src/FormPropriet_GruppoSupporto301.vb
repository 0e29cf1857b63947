''' <summary>
''' Properties of a support group of a 3.0.1 to 3.4.x database (description, e-mail, notes: what
''' SPGruppoSupportoCreaOModifica stores there), from Asset's Nuovo on the support-group folder.
''' Part 007 has no property control for support groups, so the fields sit on the shared frame.
''' ShowDialogConDati returns True when the group was saved; its description comes back in
''' Descrizione.
''' </summary>
Public Class FormProprietàGruppoSupporto301
    Inherits FormProprietàControllo

    Private ReadOnly TextBoxDescrizione As New TextBox
    Private ReadOnly TextBoxEMail As New TextBox
    Private ReadOnly TextBoxNote As New TextBox With {.Multiline = True, .Height = 60}
    Private NomeServer_internal, NomeDataBase_internal As String
    Private SIDOrganizzazione_internal, SIDGruppoSupporto_internal As Guid
    Private SP_internal As SP

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDataBase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoSupporto As Guid, ByRef Descrizione As String) As Boolean
        NomeServer_internal = NomeServer : NomeDataBase_internal = NomeDataBase
        SIDOrganizzazione_internal = SIDOrganizzazione : SIDGruppoSupporto_internal = SIDGruppoSupporto
        SP_internal = New SP(ConnectionTimeOut)
        TextBoxDescrizione.Text = Descrizione
        Componi(Campi(My.Resources.Descrizione, TextBoxDescrizione, My.Resources.Indirizzo_eMail, TextBoxEMail, My.Resources.Note, TextBoxNote), My.Resources.Proprietà_gruppo_di_supporto, SIDGruppoSupporto <> GUID_NULLO)
        ShowDialog()
        If ValoreRitorno Then Descrizione = NuovaDescrizione_internal
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        SP_internal.SPGruppoSupportoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, GUID_NULLO, GUID_NULLO, SIDGruppoSupporto_internal,
                                                  TextBoxDescrizione.Text.Trim, False, TextBoxEMail.Text.Trim, "", TextBoxNote.Text.Trim)
        Return EsitoSalvataggio(SP_internal, TextBoxDescrizione.Text.Trim)
    End Function

End Class

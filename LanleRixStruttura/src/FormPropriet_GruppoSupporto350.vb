''' <summary>
''' Properties of a support group of a 3.5.0 database under its two group types (description,
''' disabled, e-mail, telephone, notes: what SPGruppoSupportoCreaOModifica stores), from Asset's
''' Nuovo on the second support-group-type level. Part 007 has no property control for support
''' groups, so the fields sit on the shared frame. ShowDialogConDati returns True when the group
''' was saved; its description, e-mail and telephone come back through the ByRef arguments.
''' </summary>
Public Class FormProprietàGruppoSupporto350
    Inherits FormProprietàControllo

    Private ReadOnly TextBoxDescrizione As New TextBox
    Private ReadOnly CheckBoxDisabilitato As New CheckBox With {.Text = My.Resources.Disabilitato}
    Private ReadOnly TextBoxEMail As New TextBox
    Private ReadOnly TextBoxTelefono As New TextBox
    Private ReadOnly TextBoxNote As New TextBox With {.Multiline = True, .Height = 60}
    Private NomeServer_internal, NomeDataBase_internal As String
    Private SIDOrganizzazione_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, SIDGruppoSupporto_internal As Guid
    Private SP_internal As SP

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid,
                                      ByRef Descrizione As String, ByRef EMail As String, ByRef Telefono As String) As Boolean
        NomeServer_internal = NomeServer : NomeDataBase_internal = NomeDataBase
        SIDOrganizzazione_internal = SIDOrganizzazione : SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2 : SIDGruppoSupporto_internal = SIDGruppoSupporto
        SP_internal = New SP(ConnectionTimeOut)
        TextBoxDescrizione.Text = Descrizione : TextBoxEMail.Text = EMail : TextBoxTelefono.Text = Telefono
        Componi(Campi(My.Resources.Descrizione, TextBoxDescrizione, "", CheckBoxDisabilitato, My.Resources.Indirizzo_eMail, TextBoxEMail, My.Resources.Telefono, TextBoxTelefono, My.Resources.Note, TextBoxNote),
                My.Resources.Proprietà_gruppo_di_supporto, SIDGruppoSupporto <> GUID_NULLO)
        ShowDialog()
        If ValoreRitorno Then Descrizione = NuovaDescrizione_internal : EMail = TextBoxEMail.Text.Trim : Telefono = TextBoxTelefono.Text.Trim
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        SP_internal.SPGruppoSupportoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, SIDGruppoSupporto_internal,
                                                  TextBoxDescrizione.Text.Trim, CheckBoxDisabilitato.Checked, TextBoxEMail.Text.Trim, TextBoxTelefono.Text.Trim, TextBoxNote.Text.Trim)
        Return EsitoSalvataggio(SP_internal, TextBoxDescrizione.Text.Trim)
    End Function

End Class

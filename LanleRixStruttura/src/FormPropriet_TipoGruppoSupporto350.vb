''' <summary>
''' Properties of a support-group type of a 3.5.0 database, first level
''' (ShowDialogConDatiTipoGruppoSupporto1) or second level under a first-level type
''' (ShowDialogConDatiTipoGruppoSupporto2): description, disabled and notes, saved through
''' SPTipoGruppoSupporto1/2CreaOModifica; from Asset's Nuovo on the support-group folders. Part 007
''' has no property control for these types, so the fields sit on the shared frame. Both return
''' True when the type was saved; its description comes back in Descrizione.
''' </summary>
Public Class FormProprietàTipoGruppoSupporto350
    Inherits FormProprietàControllo

    ''' <summary>
    ''' The three controls are created once per form instance and passed to Componi in MostraTipo;
    ''' Salva reads their values back, trimming both text fields.
    ''' </summary>
    Private ReadOnly TextBoxDescrizione As New TextBox
    Private ReadOnly CheckBoxDisabilitato As New CheckBox With {.Text = My.Resources.Disabilitato}
    Private ReadOnly TextBoxNote As New TextBox With {.Multiline = True, .Height = 60}
    ''' <summary>
    ''' MostraTipo sets these fields before ShowDialog and Salva reads them, so Salva depends on one
    ''' of the two public entry points having run first.
    ''' </summary>
    Private NomeServer_internal, NomeDataBase_internal As String
    Private SIDOrganizzazione_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal As Guid
    Private Livello_internal As Integer
    Private SP_internal As SP

    Public Function ShowDialogConDatiTipoGruppoSupporto1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByRef Descrizione As String) As Boolean
        ' Level 1 sends GUID_NULLO as the second-level SID and tests the first-level SID for the
        ' last Componi argument, which is True only when that SID differs from GUID_NULLO.
        Return MostraTipo(1, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoGruppoSupporto1, GUID_NULLO, SIDTipoGruppoSupporto1, Descrizione)
    End Function

    Public Function ShowDialogConDatiTipoGruppoSupporto2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByRef Descrizione As String) As Boolean
        ' Level 2 passes both SIDs and tests the second-level SID instead.
        Return MostraTipo(2, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDTipoGruppoSupporto2, Descrizione)
    End Function

    Private Function MostraTipo(ByVal Livello As Integer, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDTipo As Guid, ByRef Descrizione As String) As Boolean
        Livello_internal = Livello
        NomeServer_internal = NomeServer : NomeDataBase_internal = NomeDataBase
        SIDOrganizzazione_internal = SIDOrganizzazione : SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1 : SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
        ' The SP object gets only the timeout; the server and database names travel with each
        ' stored-procedure call in Salva.
        SP_internal = New SP(ConnectionTimeOut)
        TextBoxDescrizione.Text = Descrizione
        Componi(Campi(My.Resources.Descrizione, TextBoxDescrizione, "", CheckBoxDisabilitato, My.Resources.Note, TextBoxNote), My.Resources.Proprietà_del_tipo_di_gruppo_di_supporto, SIDTipo <> GUID_NULLO)
        ShowDialog()
        ' Descrizione is overwritten only when ValoreRitorno is True; otherwise the caller keeps
        ' the text it passed in.
        If ValoreRitorno Then Descrizione = NuovaDescrizione_internal
        Return ValoreRitorno
    End Function

    Protected Overrides Function Salva() As Boolean
        ' Any Livello other than 1 goes to the second-level procedure.
        If Livello_internal = 1 Then
            SP_internal.SPTipoGruppoSupporto1CreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1_internal, TextBoxDescrizione.Text.Trim, CheckBoxDisabilitato.Checked, TextBoxNote.Text.Trim)
        Else
            SP_internal.SPTipoGruppoSupporto2CreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, TextBoxDescrizione.Text.Trim, CheckBoxDisabilitato.Checked, TextBoxNote.Text.Trim)
        End If
        ' The same trimmed description goes to EsitoSalvataggio, whose result becomes Salva's
        ' return value.
        Return EsitoSalvataggio(SP_internal, TextBoxDescrizione.Text.Trim)
    End Function

End Class

''' <summary>
''' Properties of a ticket type (code, description, disabled, public, reference year), saved through
''' SPTipoChiamataCreaOModifica with the ticket-type icon of the image list; from Asset's Nuovo on
''' the ticket-type folder (Nodo). Part 007 has no property control for the type itself (its
''' ControlloTipoChiamataTipiProblema350 needs a saved type), so the fields sit on the shared
''' frame. Returns the ticket-type image index, or the forbidden one when nothing was saved.
''' </summary>
Public Class FormProprietàTipoChiamata
    Inherits FormProprietàControllo

    Private ReadOnly TextBoxCodice As New TextBox With {.CharacterCasing = CharacterCasing.Upper}
    Private ReadOnly TextBoxDescrizione As New TextBox
    Private ReadOnly CheckBoxDisabilitato As New CheckBox With {.Text = My.Resources.Disabilitato}
    Private ReadOnly CheckBoxPubblico As New CheckBox With {.Text = My.Resources.Ticket_pubblico}
    Private ReadOnly CheckBoxModificaAnno As New CheckBox With {.Text = My.Resources.Modifica_automatica_dell_anno_di_riferimento, .Checked = True, .AutoSize = True}
    Private ReadOnly NumericUpDownAnno As New NumericUpDown With {.Minimum = 1900, .Maximum = 9999, .Value = Now.Year}
    Private ReadOnly Icone_internal As New Icone
    Private NomeServer_internal, NomeDataBase_internal As String
    Private SIDOrganizzazione_internal, SIDTipoChiamata_internal As Guid
    Private SP_internal As SP

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal Nodo As TreeNode, ByRef Descrizione As String) As Integer
        NomeServer_internal = NomeServer : NomeDataBase_internal = NomeDataBase
        SIDOrganizzazione_internal = SIDOrganizzazione : SIDTipoChiamata_internal = SIDTipoChiamata
        SP_internal = New SP(ConnectionTimeOut)
        TextBoxDescrizione.Text = Descrizione
        Componi(Campi(My.Resources.Codice, TextBoxCodice, My.Resources.Descrizione, TextBoxDescrizione, "", CheckBoxDisabilitato, "", CheckBoxPubblico, "", CheckBoxModificaAnno, My.Resources.Anno_riferimento, NumericUpDownAnno),
                My.Resources.Proprietà_del_tipo_di_ticket, SIDTipoChiamata <> GUID_NULLO)
        ShowDialog()
        If Not ValoreRitorno Then Return Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
        Descrizione = NuovaDescrizione_internal
        Return Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA)
    End Function

    Protected Overrides Function Salva() As Boolean
        Dim TipoIcona As New IO.MemoryStream
        Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_CHIAMATA).Save(TipoIcona, Drawing.Imaging.ImageFormat.Png)
        SP_internal.SPTipoChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDTipoChiamata_internal, TextBoxCodice.Text.Trim, TextBoxDescrizione.Text.Trim,
                                                CheckBoxDisabilitato.Checked, TipoIcona.ToArray, CheckBoxModificaAnno.Checked, CShort(NumericUpDownAnno.Value), CheckBoxPubblico.Checked)
        Return EsitoSalvataggio(SP_internal, TextBoxDescrizione.Text.Trim)
    End Function

End Class

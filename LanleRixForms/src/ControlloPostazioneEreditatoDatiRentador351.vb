' Provides a Windows Forms user control for viewing and editing a workstation record: contact
' fields, a user image, flags, an expiry date and a workstation type chosen from an image combo
' box. CaricaDati fills the controls while SwControlloInCaricamento_inherited is True, so the
' change handlers stay silent, then calls RenderizzaControllo if the base class has asked for
' rendering. The first render after each CaricaDati fills the type combo from the TipiPostazione
' table. Later user edits raise EseguiEventoClasseBase_ValoriModificati, and the read-only
' properties read the current values straight from the controls. SIDTipoPostazione_internal is the
' one value kept outside the controls: CaricaDati seeds it, the combo fill uses it to preselect,
' and a user selection replaces it.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.IO
Imports System.Data.SqlClient

''' <summary>
''' Relies on the base class for the shared flags (loading, loaded, rendered, to-render, read-only,
''' enabled), the connection data, the icon provider and the modification event raised by every edit
''' handler below.
''' </summary>
Public Class ControlloPostazioneEreditatoDatiRentador351
    Inherits _ControlloOggettoGenerico350

    ''' <summary>
    ''' Selected workstation type. It is not read back from the combo on demand; it changes only in
    ''' CaricaDati and in the SelectedIndexChanged handler outside loading, and the combo fill
    ''' compares each row's ID against it to choose the selected index.
    ''' </summary>
    Private SIDTipoPostazione_internal As Guid

    ''' <summary>
    ''' Must run before rendering shows anything, because it is the only place shown that sets
    ''' SwDatiCaricati_inherited to True. It also resets SwControlloRenderizzato_inherited to False,
    ''' so the next RenderizzaControllo rebuilds the type list and preselects the new
    ''' SIDTipoPostazione.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
            ByVal NomeDatabase As String, _
            ByVal ConnectionTimeOut As Short, _
            ByVal SIDOrganizzazione As Guid, _
            ByVal SwAttivaAggiornamentoAutomatico As Boolean, _
            ByVal SwPublic As Boolean, _
            ByVal SIDTipoPostazione As Guid, _
            ByVal Prefisso As String, _
            ByVal DescrizionePostazione As String, _
            ByVal Ruolo As String, _
            ByVal MatricolaAziendale As String, _
            ByVal SwPostazionePredefinita As Boolean, _
            ByVal UtenteDominioAssociato As String, _
            ByVal DataScadenzaElemento As Date, _
            ByVal ArrayImmagineUtente As Byte(), _
            ByVal eMail As String, _
            ByVal SIP As String, _
            ByVal Telefono As String, _
            ByVal Telefono2 As String, _
            ByVal TelefonoMobile As String, _
            ByVal TelefonoFax As String, _
            ByVal TelefonoAbitazione As String, _
            ByVal TelefonoAbitazione2 As String, _
            ByVal Dipartimento As String)
        ' Holds the image bytes so Image.FromStream can decode them.
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream()
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Every assignment below fires a CheckedChanged, TextChanged or ValueChanged handler; with
        ' this flag True those handlers skip the modification event, so loading is not reported as
        ' a user edit.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True

        ' Forces the next render to rebuild the type combo for this data.
        SwControlloRenderizzato_inherited = False
        SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoPostazione_internal = SIDTipoPostazione
        Me.CheckBoxAttivaAggiornamentoAutomatico.Checked = SwAttivaAggiornamentoAutomatico
        Me.CheckBoxMostraInRubrica.Checked = SwPublic
        Me.CheckBoxSwPostazionePredefinita.Checked = SwPostazionePredefinita
        ' A workstation already marked as default is locked: the box cannot be unchecked from the
        ' UI. ControlloReadonly applies the same rule again.
        If SwPostazionePredefinita = True Then
            Me.CheckBoxSwPostazionePredefinita.Enabled = False
        Else
            Me.CheckBoxSwPostazionePredefinita.Enabled = True
        End If
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Valore = DataScadenzaElemento
        Me.TextBoxPrefisso.Text = Prefisso
        Me.TextBoxDescrizionePostazione.Text = DescrizionePostazione
        Me.TextBoxRuolo.Text = Ruolo
        Me.TextBoxMatricolaAziendale.Text = MatricolaAziendale
        Me.TextBoxLoginUtenteDominioAssociato.Text = UtenteDominioAssociato
        ' If the array is Nothing (Length throws), empty, or not a decodable image (FromStream
        ' throws), the Catch shows the hidden default picture instead, so a bad or missing image
        ' never stops the load.
        Try
            ms.Write(ArrayImmagineUtente, 0, ArrayImmagineUtente.Length)
            ' Write leaves the position at the end of the data; without rewinding, FromStream
            ' would find no bytes to read.
            ms.Position = 0
            Me.PictureBoxImmagineUtente.Image = Image.FromStream(ms)
        Catch ex As Exception
            Me.PictureBoxImmagineUtente.Image = Me.PictureBoxNascostaImmagineUtentePredefinito.Image
        End Try
        Me.TextBoxEMail.Text = eMail
        Me.TextBoxSIP.Text = SIP
        Me.TextBoxTelefono.Text = Telefono
        Me.TextBoxTelefono2.Text = Telefono2
        Me.TextBoxTelefonoMobile.Text = TelefonoMobile
        Me.TextBoxTelefonoFax.Text = TelefonoFax
        Me.TextBoxTelefonoAbitazione.Text = TelefonoAbitazione
        Me.TextBoxTelefonoAbitazione2.Text = TelefonoAbitazione2
        Me.TextBoxDipartimento.Text = Dipartimento

        ' The flag is cleared only after the last assignment. Rendering then runs if the base
        ' class had already requested it before the data arrived.
        SwControlloInCaricamento_inherited = False
        If SwControlloDaRenderizzare_inherited = True Then RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Runs the base render first. Without loaded data it only shows the "not initialized" label.
    ''' With data it fills the type combo once, guarded by SwControlloRenderizzato_inherited. The
    ''' loading flag is raised around the fill so that the SelectedIndex assignments inside it
    ''' neither overwrite SIDTipoPostazione_internal nor report a modification.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()
        SwControlloInCaricamento_inherited = True
        If SwDatiCaricati_inherited = False Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False
            If SwControlloRenderizzato_inherited = False Then
                SwControlloRenderizzato_inherited = True
                ' Debug trace shown only when SwDebug is True.
                If SwDebug = True Then MsgBox("Render! " & Me.Name)
                CaricaComboBoxTipiPostazione()
            End If
        End If
        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Puts the cursor in the description box after the base class's own focus handling.
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()
        Me.TextBoxDescrizionePostazione.Focus()
    End Sub

    ''' <summary>
    ''' Selection-type controls use Enabled = Not value, while text boxes use ReadOnly = value, so
    ''' in read-only mode their text can still be selected and copied.
    ''' </summary>
    Public Overrides Property ControlloReadonly() As Boolean
        Get
            Return SwControlloReadonly_inherited
        End Get
        Set(ByVal value As Boolean)
            SwControlloReadonly_inherited = value
            Me.CheckBoxAttivaAggiornamentoAutomatico.Enabled = Not value
            Me.ImageComboBoxTipoPostazione.Enabled = Not value
            Me.CheckBoxMostraInRubrica.Enabled = Not value
            Me.PictureBoxImmagineUtente.Enabled = Not value
            Me.CalendarioPersonalizzatoDataScadenzaElemento.Enabled = Not value
            Me.TextBoxPrefisso.ReadOnly = value
            Me.TextBoxDescrizionePostazione.ReadOnly = value
            Me.CheckBoxSwPostazionePredefinita.Enabled = Not value
            ' Applied after the general setting: a checked default box stays disabled even when
            ' value is False, the same rule as in CaricaDati.
            If CheckBoxSwPostazionePredefinita.Checked = True Then Me.CheckBoxSwPostazionePredefinita.Enabled = False
            Me.TextBoxLoginUtenteDominioAssociato.ReadOnly = value
            Me.TextBoxMatricolaAziendale.ReadOnly = value
            Me.TextBoxDipartimento.ReadOnly = value
            Me.TextBoxRuolo.ReadOnly = value
            Me.TextBoxTelefono.ReadOnly = value
            Me.TextBoxTelefono2.ReadOnly = value
            Me.TextBoxTelefonoMobile.ReadOnly = value
            Me.TextBoxTelefonoFax.ReadOnly = value
            Me.TextBoxTelefonoAbitazione.ReadOnly = value
            Me.TextBoxTelefonoAbitazione2.ReadOnly = value
            Me.TextBoxEMail.ReadOnly = value
            ' The e-mail and chat buttons depend only on whether their field is non-blank, not on
            ' value. They therefore stay usable in read-only mode, e.g. a read-only record with an
            ' address still lets the user start an e-mail.
            If TextBoxEMail.Text.Trim <> "" Then
                Me.ButtonInviaEMail.Enabled = True
            Else
                Me.ButtonInviaEMail.Enabled = False
            End If
            Me.TextBoxSIP.ReadOnly = value
            If TextBoxSIP.Text.Trim <> "" Then
                Me.ButtonAvviaChat.Enabled = True
            Else
                Me.ButtonAvviaChat.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets Enabled on each direct child only; controls nested in panels follow their disabled
    ''' container. The two contact buttons are then re-evaluated because the loop has just set them
    ''' to value: they end up enabled only when value is True and their field is non-blank. For
    ''' example, enabling with an empty SIP field leaves ButtonAvviaChat disabled.
    ''' </summary>
    Public Overrides Property ControlloAbilitato() As Boolean
        Get
            Return SwControlloAbilitato_inherited
        End Get
        Set(ByVal value As Boolean)
            SwControlloAbilitato_inherited = value
            For Each c As Control In Me.Controls
                c.Enabled = value
            Next
            If value = True And TextBoxEMail.Text.Trim <> "" Then
                Me.ButtonInviaEMail.Enabled = value
            Else
                Me.ButtonInviaEMail.Enabled = False
            End If
            If value = True And TextBoxSIP.Text.Trim <> "" Then
                Me.ButtonAvviaChat.Enabled = value
            Else
                Me.ButtonAvviaChat.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies localized captions, gives the labels and check boxes a transparent background over
    ''' the parent's backdrop, then assigns the tab order.
    ''' </summary>
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
        Me.CheckBoxAttivaAggiornamentoAutomatico.BackColor = Color.Transparent
        Me.CheckBoxMostraInRubrica.BackColor = Color.Transparent
        Me.LabelTipoPostazione.BackColor = Color.Transparent
        Me.LabelDataScadenzaElemento.BackColor = Color.Transparent
        Me.CheckBoxSwPostazionePredefinita.BackColor = Color.Transparent
        Me.LabelPrefisso.BackColor = Color.Transparent
        Me.LabelDescrizionePostazione.BackColor = Color.Transparent
        Me.LabelUtenteDominioAssociato.BackColor = Color.Transparent
        Me.LabelMatricolaAziendale.BackColor = Color.Transparent
        Me.LabelDipartimento.BackColor = Color.Transparent
        Me.LabelRuolo.BackColor = Color.Transparent
        Me.LabelTelefono.BackColor = Color.Transparent
        Me.LabelTelefono2.BackColor = Color.Transparent
        Me.LabelTelefonoMobile.BackColor = Color.Transparent
        Me.LabelTelefonoFax.BackColor = Color.Transparent
        Me.LabelTelefonoAbitazione.BackColor = Color.Transparent
        Me.LabelTelefonoAbitazione2.BackColor = Color.Transparent
        Me.LabelEMail.BackColor = Color.Transparent
        Me.LabelSIP.BackColor = Color.Transparent

        ' The tab order starts from the parent's TabIndex and rises by one per control in visual
        ' order. For example, a parent TabIndex of 5 gives the auto-update check box 5,
        ' MostraInRubrica 6, the type combo 7, and so on up to 29 for ButtonInviaEMail. Me.Parent
        ' must already be set when Load fires.
        Dim tb_index = Me.Parent.TabIndex
        Me.CheckBoxAttivaAggiornamentoAutomatico.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.CheckBoxMostraInRubrica.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.ImageComboBoxTipoPostazione.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TableLayoutPanelScadenzaElemento.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.CalendarioPersonalizzatoDataScadenzaElemento.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.PictureBoxImmagineUtente.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TableLayoutPanelDescrizione.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxPrefisso.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxDescrizionePostazione.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.CheckBoxSwPostazionePredefinita.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxLoginUtenteDominioAssociato.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxMatricolaAziendale.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TableLayoutPanelDipartimento.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxDipartimento.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxRuolo.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TableLayoutPanelTelefoni.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxTelefono.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxTelefono2.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxTelefonoMobile.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxTelefonoFax.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxTelefonoAbitazione.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxTelefonoAbitazione2.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxEMail.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.TextBoxSIP.TabIndex = tb_index
        tb_index = tb_index + 1
        Me.ButtonInviaEMail.TabIndex = tb_index
    End Sub

    ''' <summary>
    ''' Sets captions from the project resources, so they follow the UI culture those resources
    ''' resolve for.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Resources.Abilita_rilevazione_automatica
        Me.LabelTipoPostazione.Text = My.Resources.Resources.Tipo
        Me.CheckBoxMostraInRubrica.Text = My.Resources.Resources.Mostra_in_rubrica
        Me.LabelDataScadenzaElemento.Text = My.Resources.Resources.Data_scadenza
        Me.LabelPrefisso.Text = My.Resources.Resources.Prefisso
        Me.LabelDescrizionePostazione.Text = My.Resources.Resources.Descrizione
        Me.CheckBoxSwPostazionePredefinita.Text = My.Resources.Resources.Postazione_predefinita
        Me.LabelUtenteDominioAssociato.Text = My.Resources.Resources.Utente_associato
        Me.LabelMatricolaAziendale.Text = My.Resources.Resources.Matricola_dell_utente
        Me.LabelDipartimento.Text = My.Resources.Resources.Dipartimento
        Me.LabelRuolo.Text = My.Resources.Resources.Ruolo
        Me.LabelTelefono.Text = My.Resources.Resources.Telefono
        Me.LabelTelefono2.Text = My.Resources.Resources.Telefono2
        Me.LabelTelefonoMobile.Text = My.Resources.Resources.Telefono_mobile
        Me.LabelTelefonoFax.Text = My.Resources.Resources.Fax
        Me.LabelTelefonoAbitazione.Text = My.Resources.Resources.Telefono_abitazione
        Me.LabelTelefonoAbitazione2.Text = My.Resources.Resources.Telefono_abitazione2
        Me.LabelEMail.Text = My.Resources.Resources.eMail
        Me.LabelSIP.Text = My.Resources.Resources.Messaggistica_immediata
    End Sub

    ''' <summary>
    ''' Rebuilds the type list. Index 0 is the default type. It is followed by the organization's
    ''' types sorted by description, with the load, unload and default types left out. The counter i
    ''' tracks the combo index of each added item so the row matching SIDTipoPostazione_internal can
    ''' be selected. If the database cannot be reached or queried, an "access denied" item is added
    ''' at index 1, selected, and the combo is disabled.
    ''' </summary>
    Public Sub CaricaComboBoxTipiPostazione()
        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim SQL As String = ""
        Dim ID As Guid
        Dim Descrizione As String = ""

        Dim ic As ImageControls.ImageControlItem
        Dim CodiceIcona As Integer
        Dim i As Integer = 0

        ' Clearing first keeps a re-render after a new CaricaDati from duplicating items.
        ImageComboBoxTipoPostazione.Clear()
        ' 2016 02 10 INSERIAMOLA POSTAZIONE PREDEFINITA PRIMA DELLE ALTRE:
        CodiceIcona = Icone_inherited.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, GUID_POSTAZIONE_PREDEFINITA)
        ic = New ImageControls.ImageControlItem
        ' The icon is chosen from the dynamic image list using the code the icon provider returns
        ' for this type ID.
        ic.Image = Icone_inherited.ImageListDinamica.Images(CodiceIcona)
        ic.Text = My.Resources.Resources.Tipo_di_postazione_predefinito
        ic.Tag = GUID_POSTAZIONE_PREDEFINITA
        ImageComboBoxTipoPostazione.AddItem(ic)
        If Me.SIDTipoPostazione_internal = GUID_POSTAZIONE_PREDEFINITA Then ImageComboBoxTipoPostazione.SelectedIndex = i

        ' Connection string is built by the base class's stored-procedure helper from the server
        ' and database given to InizializzaControllo.
        cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        ' An open failure is not rethrown; SwErrore routes the method to the "access denied"
        ' branch at the end.
        Try
            cn.Open()
        Catch Ex As Exception
            SwErrore = True
            Dim Messaggio = Ex.Message
        End Try
        If SwErrore = False Then
            ' Index 0 is already taken by the default item, so the first queried row lands at
            ' index 1.
            i = i + 1

            SQL = "Select SIDTipoPostazione, DescrizioneTipoPostazione"
            SQL = SQL & " from TipiPostazione"
            SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The default type is excluded here because it was already added as the first item;
            ' the load and unload types are never offered.
            SQL = SQL & "   and SIDTipoPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
            SQL = SQL & "   and SIDTipoPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
            SQL = SQL & "   and SIDTipoPostazione <> '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"
            SQL = SQL & " order by DescrizioneTipoPostazione"
            ' Reset before the query so the flag reflects only the ExecuteReader outcome.
            SwErrore = False
            cm = New SqlCommand(SQL, cn)
            cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Try
                dr = cm.ExecuteReader()
            Catch Ex As Exception
                SwErrore = True
                Dim Messaggio = Ex.Message
            End Try
            If SwErrore = False Then
                ' Finally closes the reader and the connection whether the loop completes or an
                ' exception escapes from it.
                Try
                With dr
                    If .HasRows = True Then
                        Do While .Read
                            ID = .GetGuid(0)
                            ' Descriptions are trimmed before they are shown.
                            Descrizione = Trim(.GetString(1))

                            CodiceIcona = Icone_inherited.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, ID)
                            ic = New ImageControls.ImageControlItem
                            ic.Image = Icone_inherited.ImageListDinamica.Images(CodiceIcona)
                            ic.Text = Descrizione
                            ic.Tag = ID
                            ImageComboBoxTipoPostazione.AddItem(ic)
                            ' Example: with three rows and a match on the second, SelectedIndex
                            ' becomes 2 (the default item is 0 and the first row is 1).
                            If ID = Me.SIDTipoPostazione_internal Then ImageComboBoxTipoPostazione.SelectedIndex = i

                            i = i + 1
                        Loop
                    End If
                End With
                Finally
                    dr.Close()
                    cn.Close()
                End Try
            Else
                ' Query failure. The single added item sits at index 1 after the default item, so
                ' SelectedIndex 1 selects it. Its Tag is the current type ID, so the stored
                ' selection is kept. The combo is disabled so the user cannot change the type.
                ic = New ImageControls.ImageControlItem
                ic.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_POSTAZIONE_VIETATA)
                ic.Text = My.Resources.Resources.ACCESSO_NEGATO
                ic.Tag = Me.SIDTipoPostazione_internal
                ImageComboBoxTipoPostazione.AddItem(ic)
                ImageComboBoxTipoPostazione.SelectedIndex = 1
                ImageComboBoxTipoPostazione.Enabled = False
                cn.Close()
            End If
        Else
            ' Same fallback as a failed query, used when the connection could not be opened.
            ic = New ImageControls.ImageControlItem
            ic.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_POSTAZIONE_VIETATA)
            ic.Text = My.Resources.Resources.ACCESSO_NEGATO
            ic.Tag = Me.SIDTipoPostazione_internal
            ImageComboBoxTipoPostazione.AddItem(ic)
            ImageComboBoxTipoPostazione.SelectedIndex = 1
            ImageComboBoxTipoPostazione.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Passes a mailto URI to the shell, which opens whatever mail client is registered. The blank
    ''' check repeats the button's enable rule.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
        If TextBoxEMail.Text.Trim <> "" Then
            System.Diagnostics.Process.Start("mailto:" & Me.TextBoxEMail.Text.Trim)
        End If
    End Sub

    ''' <summary>
    ''' Passes a sip URI to the shell; the application registered for that scheme handles it.
    ''' </summary>
    Private Sub ButtonAvviaChat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAvviaChat.Click
        If TextBoxSIP.Text.Trim <> "" Then
            System.Diagnostics.Process.Start("sip:" & Me.TextBoxSIP.Text.Trim)
        End If
    End Sub

    ''' <summary>
    ''' This and each change handler below follow one pattern: they report a modification only when
    ''' the change did not come from loading or rendering.
    ''' </summary>
    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged
        If SwControlloInCaricamento_inherited = False Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub CheckBoxNascondiDaRubrica_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxMostraInRubrica.CheckedChanged
        If SwControlloInCaricamento_inherited = False Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataScadenzaElemento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaElemento.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataScadenzaElemento_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaElemento.ValueChanged
        If SwControlloInCaricamento_inherited = False Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ImageComboBoxTipoPostazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoPostazione.Load

    End Sub

    ''' <summary>
    ''' Stores the chosen item's Tag, which is always the Guid set when the item was added.
    ''' Selections made during rendering are skipped, so they cannot replace the value given to
    ''' CaricaDati.
    ''' </summary>
    Private Sub ImageComboBoxTipoPostazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoPostazione.SelectedIndexChanged
        If SwControlloInCaricamento_inherited = False Then
            Me.SIDTipoPostazione_internal = ImageComboBoxTipoPostazione.SelectedItem.Tag
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a new image. Because clicks on a disabled PictureBox are not raised, this
    ''' cannot run in read-only mode. A file Image.FromFile cannot read exits silently, keeping the
    ''' old image and reporting no change.
    ''' </summary>
    Private Sub PictureBoxImmagineUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxImmagineUtente.Click
        Dim ofd As New OpenFileDialog
        ofd.DefaultExt = "png"
        ' First filter lists BMP, PNG and JPG files and is preselected by FilterIndex 1; the
        ' second shows all files.
        ofd.Filter = My.Resources.Resources.File_di_tipo_immagine & " (*.BMP; *.PNG; *.JPG)|*.BMP; *.PNG; *.JPG|" & My.Resources.Resources.Tutti_i_file & " (*.*)|*.*"
        ofd.FilterIndex = 1

        If ofd.ShowDialog() = DialogResult.OK Then
            Dim imm As Image
            Try
                imm = Image.FromFile(ofd.FileName)
            Catch ex As Exception
                Exit Sub
            End Try
            Me.PictureBoxImmagineUtente.Image = imm
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' These text handlers only signal a change; the new text is read later through the matching
    ''' property.
    ''' </summary>
    Private Sub TextBoxPrefisso_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPrefisso.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub CheckBoxSwPostazionePredefinita_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSwPostazionePredefinita.CheckedChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxLoginUtenteDominioAssociato_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLoginUtenteDominioAssociato.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxMatricolaAziendale_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMatricolaAziendale.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxRuolo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRuolo.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Editing the address does not refresh ButtonInviaEMail. Its enabled state is recomputed only
    ''' when ControlloReadonly or ControlloAbilitato is set.
    ''' </summary>
    Private Sub TextBoxEMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxEMail.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxTelefono_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxTelefono2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono2.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxTelefonoMobile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxTelefonoFax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoFax.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxTelefonoAbitazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxTelefonoAbitazione2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxDipartimento_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDipartimento.TextChanged
        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' This property and the ones below read the controls live, so they return the user's unsaved
    ''' edits, not the values passed to CaricaDati.
    ''' </summary>
    Public ReadOnly Property AttivaAggiornamentoAutomatico() As Boolean
        Get
            Return Me.CheckBoxAttivaAggiornamentoAutomatico.Checked
        End Get
    End Property

    Public ReadOnly Property SwPublic() As Boolean
        Get
            Return Me.CheckBoxMostraInRubrica.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored field, not the combo's current item. After a load failure it is still the
    ''' ID passed to CaricaDati.
    ''' </summary>
    Public ReadOnly Property SIDTipoPostazioneSelezionato() As Guid
        Get
            Return Me.SIDTipoPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Can return the hidden placeholder picture's own image when the loaded bytes could not be
    ''' decoded.
    ''' </summary>
    Public ReadOnly Property ImmagineUtente() As Image
        Get
            Return Me.PictureBoxImmagineUtente.Image
        End Get
    End Property

    Public ReadOnly Property Prefisso() As String
        Get
            Return Me.TextBoxPrefisso.Text
        End Get
    End Property

    Public ReadOnly Property DescrizionePostazione() As String
        Get
            Return Me.TextBoxDescrizionePostazione.Text
        End Get
    End Property

    Public ReadOnly Property MatricolaAziendale() As String
        Get
            Return Me.TextBoxMatricolaAziendale.Text
        End Get
    End Property

    Public ReadOnly Property LoginUtenteDominioAssociato() As String
        Get
            Return Me.TextBoxLoginUtenteDominioAssociato.Text
        End Get
    End Property

    Public ReadOnly Property Ruolo() As String
        Get
            Return Me.TextBoxRuolo.Text
        End Get
    End Property

    Public ReadOnly Property eMail() As String
        Get
            Return Me.TextBoxEMail.Text
        End Get
    End Property

    Public ReadOnly Property SIP() As String
        Get
            Return Me.TextBoxSIP.Text
        End Get
    End Property

    Public ReadOnly Property Telefono() As String
        Get
            Return Me.TextBoxTelefono.Text
        End Get
    End Property

    Public ReadOnly Property Telefono2() As String
        Get
            Return Me.TextBoxTelefono2.Text
        End Get
    End Property

    Public ReadOnly Property TelefonoMobile() As String
        Get
            Return Me.TextBoxTelefonoMobile.Text
        End Get
    End Property

    Public ReadOnly Property TelefonoFax() As String
        Get
            Return Me.TextBoxTelefonoFax.Text
        End Get
    End Property

    Public ReadOnly Property TelefonoAbitazione() As String
        Get
            Return Me.TextBoxTelefonoAbitazione.Text
        End Get
    End Property

    Public ReadOnly Property TelefonoAbitazione2() As String
        Get
            Return Me.TextBoxTelefonoAbitazione2.Text
        End Get
    End Property

    Public ReadOnly Property Dipartimento() As String
        Get
            Return Me.TextBoxDipartimento.Text
        End Get
    End Property

    ''' <summary>
    ''' Once loaded as True, this stays True from the UI because the box is disabled.
    ''' </summary>
    Public ReadOnly Property SwPostazionePredefinita() As Boolean
        Get
            Return Me.CheckBoxSwPostazionePredefinita.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns the calendar's current value, which starts as the date given to CaricaDati.
    ''' </summary>
    Public ReadOnly Property DataScadenzaElemento() As Date
        Get
            Return Me.CalendarioPersonalizzatoDataScadenzaElemento.Valore
        End Get
    End Property

End Class

' Shows and edits one workstation's record in a WinForms control: its flags, type, texts, picture
' and phone and e-mail contacts. CaricaDati fills the controls from the caller's values.
' RenderizzaControllo then fills the workstation-type combo once, from the TipiPostazione table.
' While loading or rendering, the shared flag SwControlloInCaricamento is True, so the change
' handlers stay silent. Afterwards any user edit calls EseguiEventoClasseBase_ValoriModificati.
' The caller reads the edited values back through the read-only properties at the bottom.
Imports LanleRix.ImageControls
Public Class ControlloPostazioneEreditatoDatiRentador350
    Inherits _ControlloOggettoGenerico350
#Region "Metodi comuni"
    ''' <summary>
    ''' Holds the workstation-type key. CaricaDati sets it, and it changes only when the user picks
    ''' another combo item. CaricaComboBoxTipiPostazione uses it to preselect the matching item, and
    ''' SIDTipoPostazioneSelezionato returns it.
    ''' </summary>
    Private SIDTipoPostazioneCorrente As Guid

    ''' <summary>
    ''' Entry point for data. It connects the base class to the server and database, then writes
    ''' every value into its control. SwControlloRenderizzato is reset to False so that the next
    ''' render fills the type combo again for the new type.
    ''' </summary>
    Public Sub CaricaDati(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SwAttivaAggiornamentoAutomatico As Boolean, SwPublic As Boolean, SIDTipoPostazione As Guid, Prefisso As String, DescrizionePostazione As String, Ruolo As String, MatricolaAziendale As String, UtenteDominioAssociato As String, ArrayImmagineUtente As Byte(), eMailPostazione As String, Telefono As String, Telefono2 As String, TelefonoMobile As String, TelefonoFax As String, TelefonoAbitazione As String, TelefonoAbitazione2 As String, Dipartimento As String)
        Dim MemoryStreamImage As New IO.MemoryStream

        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' With the loading flag True, each TextChanged or CheckedChanged raised by the assignments
        ' below is ignored, so loading never counts as a user edit.
        SwControlloInCaricamento = True
        MyBase.SwDatiCaricati = True
        Me.SwControlloRenderizzato = False

        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoPostazioneCorrente = SIDTipoPostazione

        CheckBoxAttivaAggiornamentoAutomatico.Checked = SwAttivaAggiornamentoAutomatico
        CheckBoxMostraInRubrica.Checked = SwPublic

        TextBoxPrefisso.Text = Prefisso
        TextBoxDescrizionePostazione.Text = DescrizionePostazione
        TextBoxRuolo.Text = Ruolo
        TextBoxMatricolaAziendale.Text = MatricolaAziendale
        TextBoxLoginUtenteDominioAssociato.Text = UtenteDominioAssociato

        ' A Nothing array fails on .Length and an empty or non-image array fails in
        ' Image.FromStream. Both cases fall to the Catch and show the hidden default picture.
        Try
            ' The stream is never closed, because Image.FromStream needs its stream open for as
            ' long as the image is used.
            MemoryStreamImage.Write(ArrayImmagineUtente, 0, ArrayImmagineUtente.Length)
            MemoryStreamImage.Position = 0
            Me.PictureBoxImmagineUtente.Image = Drawing.Image.FromStream(MemoryStreamImage)
            ' se non è un'immagine valida allora usa quella di default in memoria
        Catch ex As Exception
            Me.PictureBoxImmagineUtente.Image = Me.PictureBoxNascostaImmagineUtentePredefinito.Image
        End Try

        TextBoxEMail.Text = eMailPostazione
        TextBoxTelefono.Text = Telefono
        TextBoxTelefono2.Text = Telefono2
        TextBoxTelefonoMobile.Text = TelefonoMobile
        TextBoxTelefonoFax.Text = TelefonoFax
        TextBoxTelefonoAbitazione.Text = TelefonoAbitazione
        TextBoxTelefonoAbitazione2.Text = TelefonoAbitazione2

        TextBoxDipartimento.Text = Dipartimento

        ' Loading ends before rendering, and rendering sets the flag again itself. Rendering runs
        ' here only if the base class asked for it before the data arrived.
        SwControlloInCaricamento = False
        If SwControlloDaRenderizzare Then Me.RenderizzaControllo()

    End Sub
    ''' <summary>
    ''' The combo needs SIDOrganizzazione and the server names set by CaricaDati. Without data, the
    ''' control only shows the not-initialised label. With data, the combo is filled on the first
    ''' render after each CaricaDati, and later renders skip it.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        ' Filling the combo sets SelectedIndex. The flag stops SelectedIndexChanged from
        ' overwriting SIDTipoPostazioneCorrente or reporting a change during that fill.
        SwControlloInCaricamento = True

        If SwDatiCaricati = False Then
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False

            If Me.SwControlloRenderizzato = False Then

                Me.SwControlloRenderizzato = True

                If SwDebug Then MsgBox("Render! " + MyBase.Name)

                CaricaComboBoxTipiPostazione()

            End If
        End If

        SwControlloInCaricamento = False

    End Sub
    ''' <summary>
    ''' After the base focus logic runs, the cursor goes to the description box.
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()

        MyBase.SetFocusIniziale()

        Me.TextBoxDescrizionePostazione.Focus()

    End Sub
    ''' <summary>
    ''' Read-only mode makes the text boxes ReadOnly and disables the non-text controls. In editable
    ''' mode the send-mail button is enabled even when the e-mail box is empty, unlike in
    ''' ControlloAbilitato.
    ''' </summary>
    Public Overrides Property ControlloReadonly() As Boolean
        Get
            Return MyBase.SwControlloReadonly
        End Get
        Set(ByVal value As Boolean)
            MyBase.SwControlloReadonly = value
            Me.CheckBoxAttivaAggiornamentoAutomatico.Enabled = Not value
            Me.ImageComboBoxTipoPostazione.Enabled = Not value
            Me.CheckBoxMostraInRubrica.Enabled = Not value
            Me.PictureBoxImmagineUtente.Enabled = Not value
            Me.TextBoxPrefisso.ReadOnly = value
            Me.TextBoxDescrizionePostazione.ReadOnly = value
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
            Me.ButtonInviaEMail.Enabled = Not value
        End Set
    End Property
    ''' <summary>
    ''' Enabling walks only the direct children in Me.Controls. Controls nested inside the
    ''' TableLayoutPanels follow their panel's Enabled state.
    ''' </summary>
    Public Overrides Property ControlloAbilitato() As Boolean
        Get
            Return MyBase.SwControlloAbilitato
        End Get
        Set(ByVal value As Boolean)
            MyBase.SwControlloAbilitato = value
            Dim ctlTest As Control
            For Each ctlTest In Me.Controls
                ctlTest.Enabled = value
            Next
            ' The send-mail button comes on only when enabling and the address is not blank. For
            ' example, an e-mail of "  " leaves it disabled.
            If value And (Me.TextBoxEMail.Text.Trim <> "") Then
                Me.ButtonInviaEMail.Enabled = value
            Else
                Me.ButtonInviaEMail.Enabled = False
            End If

        End Set
    End Property
    ''' <summary>
    ''' The caption texts are set first, then the label backgrounds are made transparent, then the
    ''' tab order is set.
    ''' </summary>
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()

        ' IMPOSTA TRASPARENZA PER TUTTE LE LABEL 
        Me.CheckBoxAttivaAggiornamentoAutomatico.BackColor = Color.Transparent
        Me.CheckBoxMostraInRubrica.BackColor = Color.Transparent
        Me.LabelTipoPostazione.BackColor = Color.Transparent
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


        ' Me.Parent must already be set when Load runs. The tab order starts at the parent's
        ' TabIndex and counts up by one per control. With a parent TabIndex of 3, the first check
        ' box gets 3 and ButtonInviaEMail ends at 23.
        Dim i As Integer = Me.Parent.TabIndex

        Me.CheckBoxAttivaAggiornamentoAutomatico.TabIndex = i
        i = i + 1
        Me.CheckBoxMostraInRubrica.TabIndex = i
        i = i + 1
        Me.ImageComboBoxTipoPostazione.TabIndex = i
        i = i + 1
        Me.PictureBoxImmagineUtente.TabIndex = i
        i = i + 1
        Me.TableLayoutPanelDescrizione.TabIndex = i
        i = i + 1

        Me.TextBoxPrefisso.TabIndex = i
        i = i + 1
        Me.TextBoxDescrizionePostazione.TabIndex = i
        i = i + 1
        Me.TextBoxLoginUtenteDominioAssociato.TabIndex = i
        i = i + 1
        Me.TextBoxMatricolaAziendale.TabIndex = i
        i = i + 1

        Me.TableLayoutPanelDipartimento.TabIndex = i
        i = i + 1
        Me.TextBoxDipartimento.TabIndex = i
        i = i + 1
        Me.TextBoxRuolo.TabIndex = i
        i = i + 1

        Me.TableLayoutPanelTelefoni.TabIndex = i
        i = i + 1
        Me.TextBoxTelefono.TabIndex = i
        i = i + 1
        Me.TextBoxTelefono2.TabIndex = i
        i = i + 1
        Me.TextBoxTelefonoMobile.TabIndex = i
        i = i + 1
        Me.TextBoxTelefonoFax.TabIndex = i
        i = i + 1
        Me.TextBoxTelefonoAbitazione.TabIndex = i
        i = i + 1
        Me.TextBoxTelefonoAbitazione2.TabIndex = i
        i = i + 1
        Me.TextBoxEMail.TabIndex = i
        i = i + 1
        Me.ButtonInviaEMail.TabIndex = i

    End Sub
    ''' <summary>
    ''' Each caption is taken from the project resources, so the texts follow the resource culture
    ''' in use.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        Me.CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        Me.CheckBoxMostraInRubrica.Text = My.Resources.Mostra_in_rubrica
        Me.LabelTipoPostazione.Text = My.Resources.Tipo
        Me.LabelPrefisso.Text = My.Resources.Prefisso
        Me.LabelDescrizionePostazione.Text = My.Resources.Descrizione
        Me.LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        Me.LabelMatricolaAziendale.Text = My.Resources.Matricola_dell_utente
        Me.LabelDipartimento.Text = My.Resources.Dipartimento
        Me.LabelRuolo.Text = My.Resources.Ruolo
        Me.LabelTelefono.Text = My.Resources.Telefono
        Me.LabelTelefono2.Text = My.Resources.Telefono2
        Me.LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
        Me.LabelTelefonoFax.Text = My.Resources.Fax
        Me.LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        Me.LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione2
        Me.LabelEMail.Text = My.Resources.eMail

    End Sub
#End Region

#Region "Metodi dati"
    ''' <summary>
    ''' Rebuilds the type combo from scratch. The built-in default type is always item 0, and the
    ''' organisation's other types follow, sorted by description. If the database cannot be opened
    ''' or queried, a single disabled access-denied item is shown instead.
    ''' </summary>
    Public Sub CaricaComboBoxTipiPostazione()

        Dim SqlConnectionLanleRix As SqlClient.SqlConnection
        Dim SqlCommandLanleRix As SqlClient.SqlCommand
        Dim SqlDataReaderLanleRix As SqlClient.SqlDataReader = Nothing

        Dim SwErroreAperturaConnessione As Boolean = False

        Dim StringaSQL As String = ""
        Dim SIDTipoPostazione As Guid
        Dim NomeTipoPostazione As String = ""
        Dim ImageControlItem As ImageControlItem
        Dim ImmagineIcona As Integer

        ' Tracks the combo index of the next added item, so the current type can be selected by
        ' position as items are added.
        Dim c_posizione As Integer = 0

        Me.ImageComboBoxTipoPostazione.Clear()

        ' CARICO POSTAZIONE "PREDEFINITA"
        ImmagineIcona = Icone.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDatabase, SIDOrganizzazione, ModuloFunzioni.GUID_POSTAZIONE_PREDEFINITA)
        ImageControlItem = New ImageControlItem
        ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(ImmagineIcona)
        ImageControlItem.Text = My.Resources.Tipo_di_postazione_predefinito
        ImageControlItem.Tag = ModuloFunzioni.GUID_POSTAZIONE_PREDEFINITA
        Me.ImageComboBoxTipoPostazione.AddItem(ImageControlItem)
        ' Only the default type can be preselected at this point. Any other type is matched in the
        ' read loop below.
        If SIDTipoPostazioneCorrente = ModuloFunzioni.GUID_POSTAZIONE_PREDEFINITA Then Me.ImageComboBoxTipoPostazione.SelectedIndex = c_posizione


        SqlConnectionLanleRix = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))
        Try
            SqlConnectionLanleRix.Open()
        Catch eccezzione As Exception
            SwErroreAperturaConnessione = True
            Dim s As String = eccezzione.Message
        End Try

        If Not SwErroreAperturaConnessione Then

            ' Rows from the query start at index 1, after the default item. If the current type is
            ' the third row, it is selected at SelectedIndex 3.
            c_posizione = c_posizione + 1

            StringaSQL = "Select SIDTipoPostazione, DescrizioneTipoPostazione"
            StringaSQL = StringaSQL & " from TipiPostazione"
            StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The load and unload types are left out, and so is the default type, which already
            ' sits at index 0.
            StringaSQL = StringaSQL + "   and SIDTipoPostazione <> @SIDPostazioneCarico"
            StringaSQL = StringaSQL + "   and SIDTipoPostazione <> @SIDPostazioneScarico"
            StringaSQL = StringaSQL + "   and SIDTipoPostazione <> @SIDPostazionePredefinita"
            StringaSQL = StringaSQL & " order by DescrizioneTipoPostazione"

            SwErroreAperturaConnessione = False
            SqlCommandLanleRix = New SqlClient.SqlCommand(StringaSQL, SqlConnectionLanleRix)
            SqlCommandLanleRix.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SqlCommandLanleRix.Parameters.AddWithValue("@SIDPostazioneCarico", ModuloFunzioni.GUID_POSTAZIONE_CARICO)
            SqlCommandLanleRix.Parameters.AddWithValue("@SIDPostazioneScarico", ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250)
            SqlCommandLanleRix.Parameters.AddWithValue("@SIDPostazionePredefinita", ModuloFunzioni.GUID_POSTAZIONE_PREDEFINITA)
            Try
                SqlDataReaderLanleRix = SqlCommandLanleRix.ExecuteReader
            Catch eccezzione As Exception
                SwErroreAperturaConnessione = True
                Dim s As String = eccezzione.Message
            End Try

            If Not SwErroreAperturaConnessione Then
                Try
                With SqlDataReaderLanleRix
                    ' If no row matches SIDTipoPostazioneCorrente, no item is selected here,
                    ' except item 0 when the current type is the default.
                    If .HasRows Then
                        While .Read
                            SIDTipoPostazione = .GetGuid(0)
                            ' The description is trimmed, so padded values in the table show
                            ' without trailing blanks.
                            NomeTipoPostazione = Trim(.GetString(1))
                            ImmagineIcona = Icone.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoPostazione)
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(ImmagineIcona)
                            ImageControlItem.Text = NomeTipoPostazione
                            ImageControlItem.Tag = SIDTipoPostazione
                            Me.ImageComboBoxTipoPostazione.AddItem(ImageControlItem)
                            If SIDTipoPostazione = Me.SIDTipoPostazioneCorrente Then Me.ImageComboBoxTipoPostazione.SelectedIndex = c_posizione
                            c_posizione = c_posizione + 1
                        End While
                    End If
                End With
                Finally
                    ' The reader and connection are closed even when a row fails to read or its
                    ' icon lookup throws.
                    SqlDataReaderLanleRix.Close()
                    SqlConnectionLanleRix.Close()
                End Try

            Else

                ' The query failed after the connection opened. The access-denied item goes in at
                ' index 1, after the default item, and is selected and locked. Its Tag keeps the
                ' current type, so the stored value does not change.
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDTipoPostazioneCorrente
                Me.ImageComboBoxTipoPostazione.AddItem(ImageControlItem)
                Me.ImageComboBoxTipoPostazione.SelectedIndex = 1
                Me.ImageComboBoxTipoPostazione.Enabled = False
                SqlConnectionLanleRix.Close()
            End If

        Else
            ' The connection never opened, so the same access-denied item is added at index 1 and
            ' locked, keeping the current type.
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_POSTAZIONE_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDTipoPostazioneCorrente
            Me.ImageComboBoxTipoPostazione.AddItem(ImageControlItem)
            Me.ImageComboBoxTipoPostazione.SelectedIndex = 1
            Me.ImageComboBoxTipoPostazione.Enabled = False
        End If

    End Sub
    Private Sub ButtonInviaEMail_Click(sender As Object, e As EventArgs) Handles ButtonInviaEMail.Click
        ' Hands a mailto: link with the trimmed address to the shell's default mail handler. A
        ' blank box does nothing.
        If Me.TextBoxEMail.Text.Trim <> "" Then System.Diagnostics.Process.Start("mailto:" & Trim(TextBoxEMail.Text))
    End Sub
    ''' <summary>
    ''' This pattern is shared by every change handler below: it reports an edit to the base class
    ''' only outside loading and rendering.
    ''' </summary>
    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub CheckBoxNascondiDaRubrica_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMostraInRubrica.CheckedChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub ImageComboBoxTipoPostazione_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipoPostazione.Load

    End Sub
    ''' <summary>
    ''' The selected item's Tag, a Guid set when the combo was filled, becomes the current type.
    ''' SIDTipoPostazioneSelezionato then returns it.
    ''' </summary>
    Private Sub ImageComboBoxTipoPostazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipoPostazione.SelectedIndexChanged
        If Not Me.SwControlloInCaricamento Then
            Me.SIDTipoPostazioneCorrente = Me.ImageComboBoxTipoPostazione.SelectedItem.Tag
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    ''' <summary>
    ''' Picking a picture is a user action, so it reports the change without checking the loading
    ''' flag. If the file cannot be read as an image, a message is shown and the old picture and
    ''' change state stay as they were.
    ''' </summary>
    Private Sub PictureBoxImmagineUtente_Click(sender As Object, e As EventArgs) Handles PictureBoxImmagineUtente.Click
        Dim OpenFileDialogWindowsForm As New OpenFileDialog
        Dim NuovaImmagine As Image

        OpenFileDialogWindowsForm.DefaultExt = "png"
        OpenFileDialogWindowsForm.Filter = My.Resources.File_di_tipo_immagine + " (*.BMP; *.PNG; *.JPG)|*.BMP; *.PNG; *.JPG|" + My.Resources.Tutti_i_file + " (*.*)|*.*"
        OpenFileDialogWindowsForm.FilterIndex = 1

        If OpenFileDialogWindowsForm.ShowDialog = Windows.Forms.DialogResult.OK Then

            Try
                ' Image.FromFile keeps the chosen file locked until the image is disposed.
                NuovaImmagine = Image.FromFile(OpenFileDialogWindowsForm.FileName)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try
            PictureBoxImmagineUtente.Image = NuovaImmagine
            EseguiEventoClasseBase_ValoriModificati()

        End If

    End Sub
    ''' <summary>
    ''' Each text box handler below follows the same pattern as the check-box handlers above.
    ''' </summary>
    Private Sub TextBoxPrefisso_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPrefisso.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxDescrizionePostazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxLoginUtenteDominioAssociato_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLoginUtenteDominioAssociato.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxMatricolaAziendale_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMatricolaAziendale.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxRuolo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxRuolo.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxEMail_TextChanged(sender As Object, e As EventArgs) Handles TextBoxEMail.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxTelefono_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefono.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxTelefono2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefono2.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxTelefonoMobile_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxTelefonoFax_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoFax.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxTelefonoAbitazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxTelefonoAbitazione2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub
    Private Sub TextBoxDipartimento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDipartimento.TextChanged
        If Not Me.SwControlloInCaricamento Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

#End Region

#Region "Getter e Setter"

    ''' <summary>
    ''' These properties read the live state of the controls, so they return the user's edits, not
    ''' the values passed to CaricaDati.
    ''' </summary>
    Public ReadOnly Property AttivaAggiornamentoAutomatico As Boolean
        Get
            Return Me.CheckBoxAttivaAggiornamentoAutomatico.Checked
        End Get
    End Property
    Public ReadOnly Property SwPublic As Boolean
        Get
            Return Me.CheckBoxMostraInRubrica.Checked
        End Get
    End Property
    ''' <summary>
    ''' This returns the stored field rather than the combo's selection, so it still returns the
    ''' loaded type when the combo shows access denied.
    ''' </summary>
    Public ReadOnly Property SIDTipoPostazioneSelezionato As Guid
        Get
            Return Me.SIDTipoPostazioneCorrente
        End Get
    End Property
    ''' <summary>
    ''' When the loaded bytes were not a valid image, this returns the same Image object shown by
    ''' the hidden default picture box.
    ''' </summary>
    Public ReadOnly Property ImmagineUtente As Image
        Get
            Return Me.PictureBoxImmagineUtente.Image
        End Get
    End Property
    Public ReadOnly Property Prefisso As String
        Get
            Return Me.TextBoxPrefisso.Text
        End Get
    End Property
    Public ReadOnly Property DescrizionePostazione As String
        Get
            Return Me.TextBoxDescrizionePostazione.Text
        End Get
    End Property
    Public ReadOnly Property MatricolaAziendale As String
        Get
            Return Me.TextBoxMatricolaAziendale.Text
        End Get
    End Property
    Public ReadOnly Property LoginUtenteDominioAssociato As String
        Get
            Return Me.TextBoxLoginUtenteDominioAssociato.Text
        End Get
    End Property
    Public ReadOnly Property Ruolo As String
        Get
            Return Me.TextBoxRuolo.Text
        End Get
    End Property
    Public ReadOnly Property eMail As String
        Get
            Return Me.TextBoxEMail.Text
        End Get
    End Property
    Public ReadOnly Property Telefono As String
        Get
            Return Me.TextBoxTelefono.Text
        End Get
    End Property
    Public ReadOnly Property Telefono2 As String
        Get
            Return Me.TextBoxTelefono2.Text
        End Get
    End Property
    Public ReadOnly Property TelefonoMobile As String
        Get
            Return Me.TextBoxTelefonoMobile.Text
        End Get
    End Property
    Public ReadOnly Property TelefonoFax As String
        Get
            Return Me.TextBoxTelefonoFax.Text
        End Get
    End Property
    Public ReadOnly Property TelefonoAbitazione As String
        Get
            Return Me.TextBoxTelefonoAbitazione.Text
        End Get
    End Property
    Public ReadOnly Property TelefonoAbitazione2 As String
        Get
            Return Me.TextBoxTelefonoAbitazione2.Text
        End Get
    End Property
    Public ReadOnly Property Dipartimento As String
        Get
            Return Me.TextBoxDipartimento.Text
        End Get
    End Property
#End Region

End Class

' Loads one workstation record into a tabbed user control and shows it for editing. On Load the
' control sets label texts from resources, makes labels transparent and fixes the tab order. It
' then either fills everything through CaricaControlli, when a workstation ID is set, or only
' fills the lookup combos for a new record. CaricaControlli reads one row of Postazioni into the
' class fields, uses defaults when the row is missing or the query fails, copies the fields into
' the text boxes and then calls the Carica* loaders while advancing a progress bar.
' FinestraInCaricamento stays True for that whole sequence, so ModificaValori does nothing while
' controls are being filled programmatically.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports LanleRix.Metadata
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Componenti
Imports LanleRix.GestioneComunicazioniPostazioni
Imports LanleRix.ModuliDiscoveryPostazione302
Imports LanleRix.InterfacceRete
Imports LanleRix.InventarioHardwarePostazione302
Imports LanleRix.InventarioSoftwarePostazione302
Imports LanleRix.ServizioLogiXBGController
Imports LanleRix.ModuliStampa

Partial Public Class ModificaPostazione302
    Inherits System.Windows.Forms.UserControl

#Region " Events "

    ''' <summary>
    ''' Runs once when the control is first loaded. Labels and tab order are set on every load, but
    ''' the database is only touched outside the designer.
    ''' </summary>
    Private Sub ModificaPostazione302_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        '-- Traduco stringhe ----------------------------------------------------------------------
        GlobalizzaControlli()
        '------------------------------------------------------------------------------------------
        'Remove tabpage sla: necessario per motivi di performance e di stabilità
        TabPageSLA.Dispose()

        ' CaricaControlli sets the bar to the values 1 through 7 and then hides its panel, so with
        ' a maximum of 8 the bar never appears full.
        ProgressBarCaricamentoControlli.Maximum = 8

        ' A transparent BackColor makes each label show its parent's background instead of a solid
        ' block, so the labels blend with the tab page they sit on.
        LabelTipoPostazione.BackColor = Color.Transparent
        LabelDescrizionePostazione.BackColor = Color.Transparent
        LabelUtenteDominioAssociato.BackColor = Color.Transparent
        LabelTelefono.BackColor = Color.Transparent
        LabelTelefono2.BackColor = Color.Transparent
        LabelTelefonoAbitazione.BackColor = Color.Transparent
        LabelTelefonoAbitazione2.BackColor = Color.Transparent
        LabelTelefonoMobile.BackColor = Color.Transparent
        LabelTelefonoFax.BackColor = Color.Transparent
        LabelEMail.BackColor = Color.Transparent
        LabelNotePostazione.BackColor = Color.Transparent
        LabelFlag1Postazione.BackColor = Color.Transparent
        LabelFlag2Postazione.BackColor = Color.Transparent
        LabelFlag3Postazione.BackColor = Color.Transparent

        LabelCentriCosto.BackColor = Color.Transparent
        LabelCentriSubCosto.BackColor = Color.Transparent
        LabelCentriSubSubCosto.BackColor = Color.Transparent
        CheckBoxAttivaAssistenza.BackColor = Color.Transparent
        LabelGruppiSupporto.BackColor = Color.Transparent
        LabelContratti.BackColor = Color.Transparent
        LabelTipiPriorità.BackColor = Color.Transparent
        LabelMinutiResponse2.BackColor = Color.Transparent
        LabelMinutiFix2.BackColor = Color.Transparent
        LabelTipiCopertura.BackColor = Color.Transparent

        LabelDescrizioneTabellaAssistiti.BackColor = Color.Transparent
        LabelDescrizioneTabellaAssistenti.BackColor = Color.Transparent
        LabelDescrizioneTabellaDocumenti.BackColor = Color.Transparent

        ' The counter gives consecutive TabIndex values in the order written, starting at 0. The
        ' last control takes i without incrementing, so ButtonEliminaDocumentoDaPostazione gets
        ' 36. Inserting a control means adding one line at the desired position; the following
        ' indexes then shift automatically.
        i = 0
        ImageComboTipoPostazione.TabIndex = i : i += 1

        TextBoxDescrizionePostazione.TabIndex = i : i += 1
        TextBoxUtenteDominioAssociato.TabIndex = i : i += 1
        TextBoxTelefono.TabIndex = i : i += 1
        TextBoxTelefono2.TabIndex = i : i += 1
        TextBoxTelefonoMobile.TabIndex = i : i += 1
        TextBoxTelefonoFax.TabIndex = i : i += 1
        TextBoxTelefonoAbitazione.TabIndex = i : i += 1
        TextBoxTelefonoAbitazione2.TabIndex = i : i += 1
        TextBoxEMail.TabIndex = i : i += 1
        ButtonInviaEMail.TabIndex = i : i += 1

        ImageComboCentriCosto.TabIndex = i : i += 1
        ImageComboCentriSubCosto.TabIndex = i : i += 1
        ImageComboCentriSubSubCosto.TabIndex = i : i += 1
        TextBoxNotePostazione.TabIndex = i : i += 1
        CheckBoxAttivaAssistenza.TabIndex = i : i += 1
        ImageComboGruppiSupporto.TabIndex = i : i += 1
        ImageComboContratti.TabIndex = i : i += 1
        ImageComboTipiPriorità.TabIndex = i : i += 1
        ImageComboTipiCopertura.TabIndex = i : i += 1

        ImageComboTipiFlag1Postazione.TabIndex = i : i += 1
        TextBoxNoteFlag1Postazione.TabIndex = i : i += 1
        ImageComboTipiFlag2Postazione.TabIndex = i : i += 1
        TextBoxNoteFlag2Postazione.TabIndex = i : i += 1
        ImageComboTipiFlag3Postazione.TabIndex = i : i += 1
        TextBoxNoteFlag3Postazione.TabIndex = i : i += 1

        GrigliaElencoAssistiti.TabIndex = i : i += 1
        ButtonAggiungiAssistito.TabIndex = i : i += 1
        ButtonRimuoviAssistito.TabIndex = i : i += 1
        ButtonAggiornaTabellaAssistiti.TabIndex = i : i += 1

        GrigliaElencoAssistenti.TabIndex = i : i += 1
        ButtonAggiungiAssistente.TabIndex = i : i += 1
        ButtonRimuoviAssistente.TabIndex = i : i += 1
        ButtonAggiornaTabellaAssistenti.TabIndex = i : i += 1

        ElencoDocumentiPostazione.TabIndex = i : i += 1
        ButtonAggiungiDocumentoAPostazione.TabIndex = i : i += 1
        ButtonEliminaDocumentoDaPostazione.TabIndex = i

        ' Keeps data access and database connections out of the Visual Studio designer, which also
        ' raises Load when it hosts the control.
        If Not DesignMode Then
            '-- Ripristino dati dello user control -------------------------------------------
            If SIDPostazione_internal <> GUID_NULLO Then
                ' CaricaControlli raises and clears FinestraInCaricamento itself, so this branch
                ' does not set the flag.
                CaricaControlli()
            Else
                ' Nothing is read from the database on this path, so the flag is set here. Filling
                ' the combos below then cannot mark the record as modified through ModificaValori.
                FinestraInCaricamento = True

                ' A new record starts as a plain POSTAZIONE, which selects the first item of the
                ' type combo.
                CaricaTipiPostazione(TipoPostazioneLegacy.POSTAZIONE)
                CaricaCentriDiCosto()
                CaricaGruppiSupporto()
                CaricaContratti()
                CaricaFlagPostazione()
                ' SIDPostazione_internal equals GUID_NULLO on this path, and that value is what
                ' the documents list receives.
                ElencoDocumentiPostazione.CaricaDocumentiPostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDPostazione_internal)

                FinestraInCaricamento = False
            End If
        End If

        'Focus on first control
        TextBoxDescrizionePostazione.Focus()
    End Sub

#End Region

#Region " Method"

    ''' <summary>
    ''' Gives focus to the same first field that Load focuses, for callers that show the control
    ''' again after loading.
    ''' </summary>
    Public Sub SetFocusIniziale()
        TextBoxDescrizionePostazione.Focus()
    End Sub

    ''' <summary>
    ''' Assigns every caption and image from My.Resources, which resolves strings for the current UI
    ''' culture. In Load this runs before TabPageSLA is disposed.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        TabPageGenerale.Text = My.Resources.Generale
        TabPageCentriDiCosto.Text = My.Resources.Centri_di_costo
        TabPageSLA.Text = My.Resources.SLA
        TabPageFlag.Text = My.Resources.Flag
        TabPageAssistiti.Text = My.Resources.Postazioni_assistite
        TabPageAssistenti.Text = My.Resources.Assistenti
        TabPageDocumenti.Text = My.Resources.Documenti

        LabelTipoPostazione.Text = My.Resources.Tipo
        LabelDescrizionePostazione.Text = My.Resources.Descrizione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelTelefono.Text = My.Resources.Telefono
        LabelTelefono2.Text = My.Resources.Telefono2
        LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
        LabelTelefonoFax.Text = My.Resources.Fax
        LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione2
        LabelEMail.Text = My.Resources.eMail

        LabelCentriCosto.Text = My.Resources.Centro_di_costo
        LabelCentriSubCosto.Text = My.Resources.Centro_di_sub_costo
        LabelCentriSubSubCosto.Text = My.Resources.Centro_di_sub_sub_costo
        LabelNotePostazione.Text = My.Resources.Note
        CheckBoxAttivaAssistenza.Text = My.Resources.Attiva_assistenza
        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix
        LabelTipiCopertura.Text = My.Resources.Copertura

        ' The visible and hidden chart boxes both get the calendar image; only the third box gets
        ' the forbidden variant.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        LabelFlag1Postazione.Text = My.Resources.Flag1
        LabelFlag2Postazione.Text = My.Resources.Flag2
        LabelFlag3Postazione.Text = My.Resources.Flag3

        LabelDescrizioneTabellaAssistiti.Text = My.Resources.Postazioni_assistite
        LabelDescrizioneTabellaAssistenti.Text = My.Resources.Assistenti
        LabelDescrizioneTabellaDocumenti.Text = My.Resources.Documenti
    End Sub

    ''' <summary>
    ''' Reads the workstation identified by SIDOrganizzazione and SIDPostazione_internal, stores
    ''' each column in a class field and pushes those fields into the controls. It then reloads
    ''' every dependent list. The flag is held True from start to end so programmatic control
    ''' changes are not treated as user edits.
    ''' </summary>
    Public Sub CaricaControlli()
        Dim i As Integer
        Dim SqlCnn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SqlRd As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaErrore As String = ""
        Dim StringaSelect As String = ""

        '-- Impedisce la modifica dei valori durante il caricamento -------------------
        FinestraInCaricamento = True

        '-- Recupero i dati della postazione -------------------------------------------------
        SqlCnn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' If the connection cannot be opened, nothing is loaded or reset. The error is shown at
        ' the end and the controls keep their current contents.
        Try
            SqlCnn.Open()
        Catch ExcErr As Exception
            Errore = True
            StringaErrore = ExcErr.Message
        End Try
        If Not Errore Then
            ' The tabs stay hidden behind the progress panel until every loader below has run.
            PanelProgressBar.Visible = True
            TabControlPostazione.Visible = False

            ProgressBarCaricamentoControlli.Value = 1

            '-- Apro i dati SQL
            StringaSelect = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
            ' Column order is significant: the reads below use positional indexes 0 through 29 in
            ' exactly this order. Adding, removing or moving a column requires the matching Get
            ' call to move as well.
            StringaSelect += " Contenitore, DescrizionePostazione, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
            ' SUSER_SNAME turns the stored security ID into a login name and yields NULL when it
            ' cannot resolve it. The read of index 14 handles that case.
            StringaSelect += " EMail, suser_sname(SIDUtenteDominioAssociato), NotePostazione,"
            StringaSelect += " SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            StringaSelect += " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDGruppoSupporto, AttivaAssistenza, SIDContratto, SIDPriorità, SIDCopertura"
            StringaSelect += " from Postazioni"
            ' Both keys are passed as parameters rather than concatenated into the SQL text.
            StringaSelect &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSelect &= "   and SIDPostazione = @SIDPostazione"
            SqlCmd = New SqlCommand(StringaSelect, SqlCnn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
            Try
                ' A failing query leads to the Else branch further down, which resets every field
                ' to its default before the controls are filled.
                SqlRd = SqlCmd.ExecuteReader()
            Catch ExcErr As Exception
                Errore = True
                StringaErrore = ExcErr.Message
            End Try
            If Not Errore Then
                With SqlRd
                    ' Only the first row is read; any further rows returned by the reader are
                    ' ignored.
                    If .HasRows Then
                        .Read()

                        i = 0

                        ' Each read uses the current i and then advances it. For example, SIDRoom
                        ' is read at index 4, and Contenitore at index 5.
                        SIDArea = .GetGuid(i) : i += 1
                        SIDSito = .GetGuid(i) : i += 1
                        SIDBuilding = .GetGuid(i) : i += 1
                        SIDPiano = .GetGuid(i) : i += 1
                        SIDRoom = .GetGuid(i) : i += 1
                        ' The boolean becomes the legacy type enum that CaricaTipiPostazione later
                        ' uses as the combo index, so i is advanced after the If block instead of
                        ' inline.
                        SwContenitore = .GetBoolean(i)
                        If Not SwContenitore Then
                            Contenitore = TipoPostazioneLegacy.POSTAZIONE
                        Else
                            Contenitore = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                        End If
                        i += 1
                        ' These string columns are read without a guard. Only the user name (index
                        ' 14) and the notes (index 15) are wrapped so that a NULL becomes an empty
                        ' string.
                        DescrizionePostazione = Trim(.GetString(i)) : i += 1
                        Telefono = Trim(.GetString(i)) : i += 1
                        Telefono2 = Trim(.GetString(i)) : i += 1
                        TelefonoMobile = Trim(.GetString(i)) : i += 1
                        TelefonoFax = Trim(.GetString(i)) : i += 1
                        TelefonoAbitazione = Trim(.GetString(i)) : i += 1
                        TelefonoAbitazione2 = Trim(.GetString(i)) : i += 1
                        EMail = Trim(.GetString(i)) : i += 1
                        Try
                            UtenteDominioAssociato = Trim(.GetString(i))
                        Catch ExcErr As Exception
                            UtenteDominioAssociato = ""
                        End Try
                        i += 1
                        Try
                            NotePostazione = Trim(.GetString(i))
                        Catch ExcErr As Exception
                            NotePostazione = ""
                        End Try
                        i += 1
                        SIDFlag1Postazione = .GetGuid(i) : i += 1
                        NoteFlag1Postazione = Trim(.GetString(i)) : i += 1
                        SIDFlag2Postazione = .GetGuid(i) : i += 1
                        NoteFlag2Postazione = Trim(.GetString(i)) : i += 1
                        SIDFlag3Postazione = .GetGuid(i) : i += 1
                        NoteFlag3Postazione = Trim(.GetString(i)) : i += 1
                        SIDCentroCosto = .GetGuid(i) : i += 1
                        SIDCentroSubCosto = .GetGuid(i) : i += 1
                        SIDCentroSubSubCosto = .GetGuid(i) : i += 1
                        SIDGruppoSupporto = .GetGuid(i) : i += 1
                        ' AttivaAssistenza is the only other boolean column, at index 26, between
                        ' the support group and the contract IDs.
                        AttivaAssistenza = .GetBoolean(i) : i += 1
                        SIDContratto = .GetGuid(i) : i += 1
                        SIDPriorità = .GetGuid(i) : i += 1
                        SIDCopertura = .GetGuid(i)


                        If Trim(EMail) <> "" Then
                            ButtonInviaEMail.Enabled = True
                        End If
                    Else
                        ' When the record does not exist, the user is warned and the editable
                        ' fields get blank text and GUID_SISTEMA IDs. SIDArea through SIDRoom are
                        ' not assigned here and keep their previous values.
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

                        Contenitore = TipoPostazioneLegacy.POSTAZIONE
                        DescrizionePostazione = ""
                        UtenteDominioAssociato = ""
                        Telefono = ""
                        Telefono2 = ""
                        TelefonoAbitazione = ""
                        TelefonoAbitazione2 = ""
                        TelefonoMobile = ""
                        TelefonoFax = ""
                        EMail = ""
                        NotePostazione = ""

                        SIDFlag1Postazione = GUID_SISTEMA
                        NoteFlag1Postazione = ""
                        SIDFlag2Postazione = GUID_SISTEMA
                        NoteFlag2Postazione = ""
                        SIDFlag3Postazione = GUID_SISTEMA
                        NoteFlag3Postazione = ""

                        SIDCentroCosto = GUID_SISTEMA
                        SIDCentroSubCosto = GUID_SISTEMA
                        SIDCentroSubSubCosto = GUID_SISTEMA
                        SIDGruppoSupporto = GUID_SISTEMA
                        AttivaAssistenza = False
                        SIDContratto = GUID_SISTEMA
                        SIDPriorità = GUID_SISTEMA
                        SIDCopertura = GUID_SISTEMA
                    End If

                    ' The reader is closed before its connection on both the found and not-found
                    ' paths.
                    .Close()
                End With
                SqlCnn.Close()
            Else
                SqlCnn.Close()
                MsgBox(StringaErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

                Contenitore = TipoPostazioneLegacy.POSTAZIONE
                DescrizionePostazione = ""
                UtenteDominioAssociato = ""
                Telefono = ""
                Telefono2 = ""
                TelefonoAbitazione = ""
                TelefonoAbitazione2 = ""
                TelefonoMobile = ""
                TelefonoFax = ""
                EMail = ""
                NotePostazione = ""
                SIDFlag1Postazione = GUID_SISTEMA
                NoteFlag1Postazione = ""
                SIDFlag2Postazione = GUID_SISTEMA
                NoteFlag2Postazione = ""
                SIDFlag3Postazione = GUID_SISTEMA
                NoteFlag3Postazione = ""
                SIDCentroCosto = GUID_SISTEMA
                SIDCentroSubCosto = GUID_SISTEMA
                SIDCentroSubSubCosto = GUID_SISTEMA
                SIDGruppoSupporto = GUID_SISTEMA
                AttivaAssistenza = False
                SIDContratto = GUID_SISTEMA
                SIDPriorità = GUID_SISTEMA
                SIDCopertura = GUID_SISTEMA
            End If

            ' Rebuilds the type combo and selects the entry matching the value read, or POSTAZIONE
            ' after a failure.
            CaricaTipiPostazione(Contenitore)

            TextBoxDescrizionePostazione.Text = DescrizionePostazione
            TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
            TextBoxTelefono.Text = Telefono
            TextBoxTelefono2.Text = Telefono2
            TextBoxTelefonoAbitazione.Text = TelefonoAbitazione
            TextBoxTelefonoAbitazione2.Text = TelefonoAbitazione2
            TextBoxTelefonoMobile.Text = TelefonoMobile
            TextBoxTelefonoFax.Text = TelefonoFax
            TextBoxEMail.Text = EMail
            TextBoxNotePostazione.Text = NotePostazione

            TextBoxNoteFlag1Postazione.Text = NoteFlag1Postazione
            TextBoxNoteFlag2Postazione.Text = NoteFlag2Postazione
            TextBoxNoteFlag3Postazione.Text = NoteFlag3Postazione
            ' Runs after the three note boxes have been filled, with the flag IDs already set from
            ' the row or the defaults.
            CaricaFlagPostazione()

            ' The send button is enabled only when the trimmed address is not empty, so an address
            ' of only spaces leaves it disabled.
            If Trim(EMail) = "" Then
                ButtonInviaEMail.Enabled = False
            Else
                ButtonInviaEMail.Enabled = True
            End If

            ProgressBarCaricamentoControlli.Value = 2

            ' Snapshot of the cost-centre IDs as read, taken before CaricaCentriDiCosto fills the
            ' combos.
            SIDCentroCostoIniziale = SIDCentroCosto
            SIDCentroSubCostoIniziale = SIDCentroSubCosto
            SIDCentroSubSubCostoIniziale = SIDCentroSubSubCosto
            CaricaCentriDiCosto()
            ' Set while FinestraInCaricamento is True, so if the checkbox change handler routes
            ' through ModificaValori, this assignment does not mark the record as modified.
            CheckBoxAttivaAssistenza.Checked = AttivaAssistenza
            ProgressBarCaricamentoControlli.Value = 3
            CaricaGruppiSupporto()
            ProgressBarCaricamentoControlli.Value = 4
            CaricaContratti()
            ProgressBarCaricamentoControlli.Value = 5
            CaricaAssistiti()
            ProgressBarCaricamentoControlli.Value = 6
            CaricaAssistenti()
            ProgressBarCaricamentoControlli.Value = 7
            ' The documents list is the last loader and gets no progress step of its own.
            ElencoDocumentiPostazione.CaricaDocumentiPostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDPostazione_internal)

            ' Reached after both success and fallback paths, so the tabs are shown even when
            ' defaults were used.
            PanelProgressBar.Visible = False
            TabControlPostazione.Visible = True
        Else
            ' Reached only when the connection failed to open; the progress panel was never shown
            ' in this case.
            MsgBox(StringaErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        '-- Permette l'accesso alle proprieta' ----------------------------------------------
        FinestraInCaricamento = False
    End Sub

    ''' <summary>
    ''' Central change hook: outside loading, every call sets SwValoriModificati and raises
    ''' ValoriDaModificare again, not only the first one.
    ''' </summary>
    Private Sub ModificaValori()
        If Not FinestraInCaricamento Then
            SwValoriModificati = True

            RaiseEvent ValoriDaModificare()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the two-item type combo from scratch on each call and selects the item for
    ''' TipoPostazione. Calling it again does not duplicate the items.
    ''' </summary>
    Public Sub CaricaTipiPostazione(ByVal TipoPostazione As TipoPostazioneLegacy)
        Dim Item As ImageControlItem
        Dim index As Integer

        ImageComboTipoPostazione.Items.Clear()

        Item = New ImageControlItem
        ' IndexOfKey returns -1 for a missing key, so both icon keys must be present in
        ' ImageListDinamica before this runs.
        index = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
        Item.Image = Icone_internal.ImageListDinamica.Images(index)
        Item.Text = My.Resources.Postazione
        Item.Tag = TipoPostazioneLegacy.POSTAZIONE
        ImageComboTipoPostazione.AddItem(Item)

        Item = New ImageControlItem
        index = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
        Item.Image = Icone_internal.ImageListDinamica.Images(index)
        Item.Text = My.Resources.Postazione_contenitore
        Item.Tag = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
        ImageComboTipoPostazione.AddItem(Item)

        ' The enum value is used directly as the index. POSTAZIONE must therefore equal 0 and
        ' POSTAZIONE_CONTENITORE must equal 1 to match the order in which the items were added
        ' above.
        ImageComboTipoPostazione.SelectedIndex = TipoPostazione
    End Sub

#End Region

End Class

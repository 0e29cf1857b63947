' Holds the handlers that react when the user edits the call-opening wizard: type of problem,
' external support, internal support, attachments, shares, the contact's workstation and the
' alternative contact. Almost every handler raises ValoriModificati unless
' SwControlloInCaricamento_internal is set, so programmatic loading does not count as a user
' change. Handlers then re-evaluate one of the ControlloNullaOstaPerAvanzareAlPannello checks and
' raise AttivaBottoneAvanti or DisattivaBottoneAvanti to gate the Next button. A change of problem
' type asks once for confirmation, copies the new SIDs into shared fields and clears the
' panel-loaded flags. While that change runs, SwModificaTipoProblemaInCorso_internal stops the
' vendor/contract handler from overwriting the selected vendor, contract, priority and coverage.
' RecuperaTelefoniEMailDaPostazione reads a workstation's e-mail and phone numbers straight from
' the database.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Partial Public Class OLD_WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads which internal-support assignments the currently selected three-level problem type
    ''' allows, then presets the internal-support radio buttons. Returns the read's outcome; when it
    ''' is False the radio buttons are left as they were.
    ''' </summary>
    Public Function Panel07_CaricaAutorizzazioniSupportoInterno() As Boolean
        ' The three flags start False and are passed to the read, which may set them. Only the
        ' default-group flag is used below.
        Dim SwAssegnazioneConsentitoAlGruppoPredefinito As Boolean = False
        Dim SwAssegnazioneConsentitoADaTuttiIGruppi As Boolean = False
        Dim SwAssegnazioneConsentitoAdAlmenoUnGruppo As Boolean = False

        Dim Esito As Boolean = ModuliComuni_internal.LeggiAutorizzazioniGruppoSupportoTipoProblema350(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal, SwAssegnazioneConsentitoAlGruppoPredefinito, SwAssegnazioneConsentitoADaTuttiIGruppi, SwAssegnazioneConsentitoAdAlmenoUnGruppo)

        If Esito = True Then
            ' The default-group radio is enabled only when the problem type allows assignment to
            ' the default group.
            If SwAssegnazioneConsentitoAlGruppoPredefinito = True Then
                RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = True
            Else
                RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = False
            End If

            ' The default group is preferred whenever it is allowed. Otherwise the choice falls
            ' back to specifying a group, but only if that radio is itself enabled; if neither is
            ' enabled, no choice is forced.
            If RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = True Then
                RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True
            Else
                If RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Enabled = True Then
                    RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked = True
                End If
            End If
        End If

        Return Esito
    End Function

    Private Sub ControlloTipoProblema_Load(sender As System.Object, e As System.EventArgs) Handles ControlloSelezioneTipoProblema.Load

    End Sub

    ''' <summary>
    ''' Runs when the user changes the problem type. The first change in the wizard's lifetime asks
    ''' for confirmation, because a new type resets the dependent values. On Yes the new SIDs are
    ''' stored and two configuration checks run. On No the selection control is reloaded with the
    ''' previously stored SIDs. Either way, the Next button is finally gated by the panel-04 check.
    ''' </summary>
    Private Sub ControlloTipoProblema_ValoriModificati() Handles ControlloSelezioneTipoProblema.ValoriModificati
        Dim Risposta As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Yes

        ' Next is disabled before anything else, so it stays off while the confirmation and
        ' database checks run. DoEvents lets the button's new state be processed before the
        ' message box or the queries block the UI thread.
        RaiseEvent DisattivaBottoneAvanti()

        System.Windows.Forms.Application.DoEvents()

        ' ValoriModificati is raised before the confirmation, so listeners are notified even when
        ' the user then answers No.
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        ' The warning appears only until the first accepted change. After that
        ' SwAvvisoModificaTipoProblemaVisualizzato_internal is True and later changes are accepted
        ' silently as Yes.
        If SwAvvisoModificaTipoProblemaVisualizzato_internal = False Then
            Risposta = MsgBox(My.Resources.La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livello_predefinito + ". " + My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

        Else
            Risposta = Windows.Forms.DialogResult.Yes
        End If

        If Risposta = Windows.Forms.DialogResult.Yes Then

            AttivaPrimoFocus()

            ' Clearing these flags marks panels 05 to 07 as not loaded for whatever code reads
            ' them, since their content depends on the problem type just changed.
            Panel05_SwControlliCaricati_internal = False
            Panel06_SwControlliCaricati_internal = False
            Panel07_SwControlliCaricati_internal = False

            SwAvvisoModificaTipoProblemaVisualizzato_internal = True

            ' Clearing this flag lets the no-usable-support-group warning be shown again for the
            ' new problem type.
            SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal = False

            ' The shared SID fields are updated only on Yes. On No they keep the earlier type,
            ' which is what the Else branch reloads into the control.
            SIDTipoProblema1Selezionato_internal = Me.ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato
            SIDTipoProblema2Selezionato_internal = Me.ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato
            SIDTipoProblema3Selezionato_internal = Me.ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato

            ' While this flag is True, ControlloSelezioneFornitoreEContratto_ValoriModificati does
            ' not copy the control's vendor, contract, priority and coverage SIDs into the shared
            ' fields.
            SwModificaTipoProblemaInCorso_internal = True


            ' The progress bar has two steps, one per configuration check: Value 1 before the
            ' vendor/contract check and 2 before the support-group check. It is hidden once both
            ' are done.
            ProgressBarControlloDipendenzeTipoProblema.Maximum = 2
            ProgressBarControlloDipendenzeTipoProblema.Value = 1
            ProgressBarControlloDipendenzeTipoProblema.Visible = True

            ' If no vendor-and-contract configuration exists for this organisation and problem
            ' type, the user only gets a critical message. The new type stays selected and
            ' execution continues.
            If ModuliComuni_internal.AlmenoUnaConfigurazioneFornitoreEContrattoEsistente(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal) = False Then
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_fornitori_e_contratti_di_supporto, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ProgressBarControlloDipendenzeTipoProblema.Value = 2

            ' Same as the previous check, for support groups authorised to assign tickets; it also
            ' only warns.
            If ModuliComuni_internal.AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal) = False Then
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_gruppi_di_supporto_autorizzati_all_assegnazione_dei_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ProgressBarControlloDipendenzeTipoProblema.Visible = False

            SwModificaTipoProblemaInCorso_internal = False

        Else
            ' On No the control is reloaded with the SIDs still stored from the previous
            ' selection, which puts the old problem type back. Renderizza then redraws it.
            ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(TipoConfigurazioneControllo.ENABLED, False, False, False, False, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal)

            ControlloSelezioneTipoProblema.Renderizza()

        End If

        If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on the radio that is being unchecked as well as on the one being
    ''' checked. For this reason the visibility changes are guarded by Checked, while the
    ''' notification and ImpostaBottoni run in both cases. This option, no vendor and contract,
    ''' shows the activity due date and hides the external call code and the vendor/contract
    ''' selector.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoNessunFornitoreEContratto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSupportoEsternoNessunFornitoreEContratto.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked = True Then
            Me.LabelDescrizioneDataScadenzaAttività.Visible = True
            Me.ControlloCalendarioDataScadenzaAttività.Visible = True

            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = False
            Me.TextBoxCodiceChiamataEsterna.Visible = False

            Me.ControlloSelezioneFornitoreEContratto.Visible = False
        End If

        ImpostaBottoni()

    End Sub

    ''' <summary>
    ''' The predefined vendor and contract option hides the due date and shows the external call
    ''' code. The vendor/contract selector stays hidden because nothing needs to be chosen.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked = True Then

            Me.LabelDescrizioneDataScadenzaAttività.Visible = False
            Me.ControlloCalendarioDataScadenzaAttività.Visible = False

            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = True
            Me.TextBoxCodiceChiamataEsterna.Visible = True

            Me.ControlloSelezioneFornitoreEContratto.Visible = False
        End If

        ImpostaBottoni()

    End Sub

    ''' <summary>
    ''' This option is the only external-support choice that shows the vendor/contract selector;
    ''' like the predefined option, it also shows the external call code in place of the due date.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked = True Then

            Me.LabelDescrizioneDataScadenzaAttività.Visible = False
            Me.ControlloCalendarioDataScadenzaAttività.Visible = False

            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = True
            Me.TextBoxCodiceChiamataEsterna.Visible = True

            Me.ControlloSelezioneFornitoreEContratto.Visible = True
        End If

        ImpostaBottoni()

    End Sub

    ''' <summary>
    ''' The support-group selector is hidden only when this radio becomes checked. Unlike the
    ''' external-support handlers, this one and the next do not call ImpostaBottoni.
    ''' </summary>
    Private Sub RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.CheckedChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True Then
            ControlloSelezioneGruppoSupporto.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' The support-group selector is shown only when this radio becomes checked. Hiding it again is
    ''' left to the default-group handler above.
    ''' </summary>
    Private Sub RadioButtonSupportoInternoSpecificaUnGruppoSupporto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonSupportoInternoSpecificaUnGruppoSupporto.CheckedChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked = True Then
            ControlloSelezioneGruppoSupporto.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' The document goes into the grid's object cache. Listeners are notified after the grid has
    ''' changed, so they see the new content.
    ''' </summary>
    Private Sub ButtonAggiungiDocumentoAChiamata_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAggiungiDocumentoAChiamata.Click

        Call GrigliaDocumentiAllegati.AggiungiDocumentoACacheOggetti(NomeServer_internal, NomeDatabase_internal)

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' The selected document is removed from the grid's cache, then listeners are notified. The
    ''' notification is raised whether or not a row was selected.
    ''' </summary>
    Private Sub ButtonRimuoviDocumentoDaChiamata_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRimuoviDocumentoDaChiamata.Click

        Call GrigliaDocumentiAllegati.EliminaDocumentoSelezionatoDaCacheOggetti()

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as for documents: the share is added to the authorisations grid's cache, and
    ''' the change is reported afterwards.
    ''' </summary>
    Private Sub ButtonAggiungiCondivisioneAChiamata_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAggiungiCondivisioneAChiamata.Click

        Call GrigliaAutorizzazioniChiamata.AggiungiCondivisioneACacheOggetti(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)


        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected authorisation from the grid, then reports the change.
    ''' </summary>
    Private Sub ButtonRimuoviCondivisioneDaChiamata_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRimuoviCondivisioneDaChiamata.Click

        Call GrigliaAutorizzazioniChiamata.EliminaAutorizzazioneSelezionata()

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Fills the seven ByRef contact fields from the first Postazioni row matching the current
    ''' organisation and the given workstation SID. Returns False only when opening the connection
    ''' or executing the query failed; each failure is shown in a message box. If no row matches,
    ''' every output is set to "" and the result is True. If the connection cannot be opened, the
    ''' outputs are left untouched.
    ''' </summary>
    Public Function RecuperaTelefoniEMailDaPostazione(ByVal SIDPostazioneContatto As Guid, ByRef EMail As String, ByRef Telefono As String, ByRef Telefono2 As String, ByRef TelefonoMobile As String, ByRef TelefonoFax As String, ByRef TelefonoAbitazione As String, ByRef TelefonoAbitazione2 As String) As Boolean
        Dim ITemp As Integer
        Dim IConnessione As System.Data.SqlClient.SqlConnection
        Dim IComando As System.Data.SqlClient.SqlCommand
        Dim IDataReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Messaggio As String = ""


        IConnessione = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            IConnessione.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then

            ' The column order in this SELECT is the order read by ordinal below, ITemp 0 to 6, so
            ' a column added or moved here must be matched there.
            Messaggio = "select eMail, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2"
            Messaggio = Messaggio + " from Postazioni"
            Messaggio = Messaggio + " where SIDOrganizzazione = @SIDOrganizzazione"
            Messaggio = Messaggio + "   and SIDPostazione = @SIDPostazione"

            IComando = New System.Data.SqlClient.SqlCommand(Messaggio, IConnessione)
            ' Both GUIDs are passed as their string forms, through parameters rather than being
            ' concatenated into the SQL text.
            IComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            IComando.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneContatto.ToString)

            Try
                IDataReader = IComando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                Try
                With IDataReader
                    ' Only the first row is read. Each value is trimmed, so padded fixed-width
                    ' values come back without trailing spaces.
                    If .HasRows = True Then
                        .Read()
                        ITemp = 0

                        EMail = Trim(.GetString(ITemp))
                        ITemp = ITemp + 1
                        Telefono = Trim(.GetString(ITemp))
                        ITemp = ITemp + 1
                        Telefono2 = Trim(.GetString(ITemp))
                        ITemp = ITemp + 1
                        TelefonoMobile = Trim(.GetString(ITemp))
                        ITemp = ITemp + 1
                        TelefonoFax = Trim(.GetString(ITemp))
                        ITemp = ITemp + 1
                        TelefonoAbitazione = Trim(.GetString(ITemp))
                        ITemp = ITemp + 1
                        TelefonoAbitazione2 = Trim(.GetString(ITemp))

                    Else
                        EMail = ""
                        Telefono = ""
                        Telefono2 = ""
                        TelefonoMobile = ""
                        TelefonoFax = ""
                        TelefonoAbitazione = ""
                        TelefonoAbitazione2 = ""

                    End If

                End With
                Finally
                ' The Finally releases the reader and the connection even when reading or trimming
                ' a column throws.
                IDataReader.Close()
                IDataReader = Nothing
                IConnessione.Close()
                End Try
            Else
                ' The query failed on an open connection, which is closed here; after a
                ' successful query the Finally above has closed it.
                IConnessione.Close()
            End If
        End If

        Return Not Errore

    End Function
    ''' <summary>
    ''' The five alternative-contact text boxes share this pattern. Every keystroke is reported when
    ''' not loading, and the Next button is re-gated by the panel-02 check on every change,
    ''' including during loading.
    ''' </summary>
    Private Sub TextBoxNomeContattoAlternativo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxNomeContattoAlternativo.TextChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub

    Private Sub TextBoxTelefonoContattoAlternativo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxTelefonoContattoAlternativo.TextChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    Private Sub TextBoxEMailContattoAlternativo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxEMailContattoAlternativo.TextChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    Private Sub TextBoxIndirizzoContattoAlternativo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxIndirizzoContattoAlternativo.TextChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    Private Sub TextBoxNoteContattoAlternativo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxNoteContattoAlternativo.TextChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    ''' <summary>
    ''' Keeps at least one of the two contact checkboxes checked. The selector's Enabled mirrors the
    ''' checkbox even during loading, but the rest runs only for user changes.
    ''' </summary>
    Private Sub CheckBoxContattoSpecificaPostazione_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxContattoSpecificaPostazione.CheckedChanged

        ControlloSelezionePostazione.Enabled = CheckBoxContattoSpecificaPostazione.Checked

        If SwControlloInCaricamento_internal = False Then

            ' Tracing an uncheck while the alternative contact is also unchecked: the browse
            ' button is disabled, then Checked is set back to True. That re-enters this handler,
            ' which re-enables the selector and the browse button, selects the tab, gates Next and
            ' raises ValoriModificati. The outer call then gates Next and raises ValoriModificati
            ' a second time. The checkbox ends checked with the browse button enabled.
            If CheckBoxContattoSpecificaPostazione.Checked = False Then
                ButtonSfogliaPostazioneContatto.Enabled = False
                If CheckBoxContattoSpecificaContattoAlternativo.Checked = False Then
                    CheckBoxContattoSpecificaPostazione.Checked = True
                End If
            Else
                ButtonSfogliaPostazioneContatto.Enabled = True
                ' Switching to the workstation tab shows the user the part of the contact that has
                ' just become active.
                TabControlContatto.SelectedTab = TabPageContatto
            End If

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If

            RaiseEvent ValoriModificati()

        End If


    End Sub

    ''' <summary>
    ''' Mirror of the workstation checkbox rule: the alternative contact cannot be unchecked while
    ''' the workstation is unchecked. Unlike the workstation handler, nothing here, text-box state
    ''' included, is updated during loading.
    ''' </summary>
    Private Sub CheckBoxContattoSpecificaContattoAlternativo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxContattoSpecificaContattoAlternativo.CheckedChanged

        If SwControlloInCaricamento_internal = False Then

            If CheckBoxContattoSpecificaContattoAlternativo.Checked = False Then
                If CheckBoxContattoSpecificaPostazione.Checked = False Then
                    ' Setting Checked back to True re-enters this handler, which enables the text
                    ' boxes, shows their tab and reports the change. Then the outer call reads
                    ' Checked as True at the next If and does the same again.
                    CheckBoxContattoSpecificaContattoAlternativo.Checked = True
                End If
            End If

            If CheckBoxContattoSpecificaContattoAlternativo.Checked = False Then
                TextBoxNomeContattoAlternativo.Enabled = False
                TextBoxTelefonoContattoAlternativo.Enabled = False
                TextBoxEMailContattoAlternativo.Enabled = False
                TextBoxIndirizzoContattoAlternativo.Enabled = False
                TextBoxNoteContattoAlternativo.Enabled = False
            Else
                TabControlContatto.SelectedTab = TabPageContattoAlternativo
                TextBoxNomeContattoAlternativo.Enabled = True
                TextBoxTelefonoContattoAlternativo.Enabled = True
                TextBoxEMailContattoAlternativo.Enabled = True
                TextBoxIndirizzoContattoAlternativo.Enabled = True
                TextBoxNoteContattoAlternativo.Enabled = True
            End If

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If
            RaiseEvent ValoriModificati()
        End If


    End Sub

    ''' <summary>
    ''' The problem notes are gated by the panel-05 check, not the panel-02 check used by the
    ''' contact fields.
    ''' </summary>
    Private Sub TextBoxNoteProblema_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxNoteProblema.TextChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    Private Sub ControlloSelezioneFornitoreEContratto_Load(sender As System.Object, e As System.EventArgs) Handles ControlloSelezioneFornitoreEContratto.Load

    End Sub

    ''' <summary>
    ''' Copies the vendor, contract, priority and coverage SIDs selected in the control into the
    ''' shared fields. The copy is skipped while a problem-type change is in progress, so the
    ''' control's reload during that change cannot overwrite them. Next is then gated by the
    ''' panel-07 check.
    ''' </summary>
    Private Sub ControlloSelezioneFornitoreEContratto_ValoriModificati() Handles ControlloSelezioneFornitoreEContratto.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

        If SwModificaTipoProblemaInCorso_internal = False Then
            SIDFornitoreSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato
            SIDContrattoSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato
            SIDPrioritàSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato
            SIDCoperturaSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato
        End If

        If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    Private Sub ControlloSelezioneGruppoSupporto_Load(sender As System.Object, e As System.EventArgs) Handles ControlloSelezioneGruppoSupporto.Load

    End Sub

    Private Sub ControlloSelezioneGruppoSupporto_ValoriModificati() Handles ControlloSelezioneGruppoSupporto.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloSelezioneFlag_Load(sender As System.Object, e As System.EventArgs) Handles ControlloSelezioneFlag.Load

    End Sub

    Private Sub ControlloSelezioneFlag_ValoriModificati() Handles ControlloSelezioneFlag.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloSelezionePostazione_Load(sender As System.Object, e As System.EventArgs) Handles ControlloSelezionePostazione.Load

    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one raises ValoriModificati even while the control is
    ''' loading. It then stores the selected workstation SID before the panel-02 check, so the check
    ''' sees the new workstation.
    ''' </summary>
    Private Sub ControlloSelezionePostazione_ValoriModificati() Handles ControlloSelezionePostazione.ValoriModificati

        RaiseEvent ValoriModificati()

        SIDPostazioneContatto_internal = ControlloSelezionePostazione.SIDPostazione

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    Private Sub ButtonSfogliaPostazioneContatto_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSfogliaPostazioneContatto.Click
        ' Opens the selector's own workstation browser. Any resulting selection comes back through
        ' ControlloSelezionePostazione_ValoriModificati.
        ControlloSelezionePostazione.SfogliaPostazioneContatto()
    End Sub

#Region "DICHIARAZIONE EVENTI"

    ''' <summary>
    ''' All three event signatures carry no arguments, so a listener learns only that something
    ''' happened and must read the control's state to see what changed.
    ''' </summary>
    Public Delegate Sub AttivaBottoneAvantiEventHandler()
    Public Delegate Sub DisattivaBottoneAvantiEventHandler()
    Public Delegate Sub ValoriModificatiEventHandler()

#End Region
End Class

'*********************************************************************************
'*********************************************************************************
'*********************************************************************************
'*******************                                          ********************
'*******************          CONTIENE IL CODICE USER         ********************
'*******************  DISTRIBUTO CON QUESTA RELEASE DI LANLERIX  ********************
'*******************                                          ********************
'*******************  IN PARTICOLARE QUESTO È IL CODICE DA    ********************
'*******************    MODIFICARE IN CASO DI CAMBIAMENTI CHE ********************
'*******************    INTERESSINO L'INTERFACCIA UTENTE      ********************
'*******************                                          ********************
'*******************     NOME FILE:   WizardApriChiamata.br   ********************
'*******************     DATA:        18 DICEMBRE 2007        ********************
'*******************                                          ********************
'*********************************************************************************
'*********************************************************************************
'*********************************************************************************

Imports System.Math
Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Data.SqlClient
Imports System.ComponentModel.ListSortDirection


Partial Public Class WizardApriChiamata351
    Inherits System.Windows.Forms.UserControl


    'variabili di appoggio che contengono il SID dei tipi di problema, del contratto e del fornitore selezionati
    'nei due controlli di selezione

    'Conserva il flag per capire se sono stati caricati i valori ereditati dal tipo di chiamata nei pannelli 5, 6,7 del wizard

    Public Delegate Sub AttivaBottoneAnnullaEventHandler()
    ''' <summary>
    ''' Parameterless delegate types for the events this control raises so its host can enable or
    ''' disable the Annulla, Avanti, Esegui and Indietro navigation buttons; the handlers get no
    ''' arguments and only learn that a state change was requested.
    ''' </summary>
    Public Delegate Sub AttivaBottoneAvantiEventHandler()
    Public Delegate Sub AttivaBottoneEseguiEventHandler()
    Public Delegate Sub AttivaBottoneIndietroEventHandler()
    Public Delegate Sub DisattivaBottoneAnnullaEventHandler()
    Public Delegate Sub DisattivaBottoneAvantiEventHandler()
    Public Delegate Sub DisattivaBottoneEseguiEventHandler()
    Public Delegate Sub DisattivaBottoneIndietroEventHandler()
    ''' <summary>
    ''' Delegate type for the change notification that most handlers below raise after a user edit.
    ''' Nearly all of them gate it on SwControlloInCaricamento_internal, so filling the controls in
    ''' code does not report a modification.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()

    ''' <summary>
    ''' Reacts to a new problem type chosen in ControlloSelezioneTipoProblema. It either accepts the
    ''' choice, resetting the support panels and checking the database for supplier and
    ''' support-group configurations, or reloads the previous choice into the control. In both cases
    ''' it ends by recomputing whether Avanti may be enabled.
    ''' </summary>
    Private Sub ControlloTipoProblema_ValoriModificati() Handles ControlloSelezioneTipoProblema.ValoriModificati

        ' Starts as Yes, so that when the warning has already been shown the change is accepted
        ' without asking again.
        Dim RispostaDialog As DialogResult = Windows.Forms.DialogResult.Yes

        ' Avanti is disabled first, so the user cannot move forward while the dialog and the
        ' database checks below are running.
        RaiseEvent DisattivaBottoneAvanti()
        ' Pumps pending window messages so the host can process the disable request and repaint
        ' before the blocking dialog and queries start.
        Application.DoEvents()

        'notifica l'avvenuta modifica del dato da parte dell'utente
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        ' The warning is asked only until the user first answers Yes, because the Yes branch sets
        ' this flag. If the user answers No, the flag stays False and the next change asks again.
        If Not SwAvvisoModificaTipoProblemaVisualizzato_internal Then

            ' Concatenates two resource strings with ". " into one Yes/No question. Only an
            ' explicit Yes lets the change go ahead.
            RispostaDialog = MsgBox(My.Resources.La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livello_predefinito & ". " & My.Resources.Vuoi_proseguire, _
                                 MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                 My.Resources.Attenzione)
        Else
            RispostaDialog = Windows.Forms.DialogResult.Yes
        End If

        ' Yes path: the wizard accepts the new problem type and discards anything panels 05 to 07
        ' had loaded from the previous one.
        If RispostaDialog = Windows.Forms.DialogResult.Yes Then
            'l'utente vuole proseguire con la modifica

            'Inizializzo nuovamente la variabile di controllo sul caricamento dei pannelli con controlli ereditati dal tipo di chiamata
            AttivaPrimoFocus()
            ' Clearing these flags makes panels 05, 06 and 07 reload their controls the next time
            ' they are reached, because their inherited values depend on the problem type.
            Panel05_SwControlliCaricati_internal = False
            Panel06_SwControlliCaricati_internal = False
            Panel07_SwControlliCaricati_internal = False

            ' Records that the warning has been accepted so later changes skip the dialog. The
            ' flag for the "no usable support group" notice is reset, so that notice can appear
            ' again for the new type.
            SwAvvisoModificaTipoProblemaVisualizzato_internal = True
            SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal = False

            'Salvo il valore selezionato dall'utente nei controlli
            SIDTipoProblema1Selezionato_internal = ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato
            ' The three problem-type levels are copied together. The database checks below and any
            ' later reload all read these _internal copies, not the control itself.
            SIDTipoProblema2Selezionato_internal = ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato
            SIDTipoProblema3Selezionato_internal = ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato

            ' Stays True only until the end of this branch. While it is set, the supplier/contract
            ' handler does not copy SIDs out of its selector.
            SwModificaTipoProblemaInCorso_internal = True

            ' The bar has two steps, one for each database check below. It is set to 1 before the
            ' supplier check and to 2 before the support-group check.
            ProgressBarControlloDipendenzeTipoProblema.Maximum = 2
            ProgressBarControlloDipendenzeTipoProblema.Value = 1
            ProgressBarControlloDipendenzeTipoProblema.Visible = True

            'controllo sugli altri pannelli del wizard se vi siano configurazioni scatenate dalla selezione
            'del tipo di problema

            'ci sono solo le modifiche nel pannello 5 e 6 e 7 (supporto)
            'leggi se vi siano configurazioni supporto esterno per il tipo di problema selezionato
            If Not ModuliComuni_internal.AlmenoUnaConfigurazioneFornitoreEContrattoEsistente(NomeServer_internal, NomeDatabase_internal, _
                                                    SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, _
                                                    SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal) Then
                ' Shown for information only: the change is still accepted, and the code goes on
                ' to the next check whatever the outcome.
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_fornitori_e_contratti_di_supporto, _
                                     MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            ' Moves the progress bar to its second step before the support-group configuration
            ' check.
            ProgressBarControlloDipendenzeTipoProblema.Value = 2
            'leggi se vi siano configurazioni interne supporto per il tipo di problema selezionato
            If Not ModuliComuni_internal.AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente(NomeServer_internal, NomeDatabase_internal, _
                                                    SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, _
                                                    SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal) Then
                ' Like the supplier warning, this message does not cancel the change; execution
                ' continues and the bar is then hidden.
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_gruppi_di_supporto_autorizzati_all_assegnazione_dei_ticket, _
                                     MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            ' Hiding the bar and clearing the in-progress flag end the change window, so the
            ' supplier/contract selector's later events can update the stored SIDs again.
            ProgressBarControlloDipendenzeTipoProblema.Visible = False
            SwModificaTipoProblemaInCorso_internal = False

        Else
            ' l'utente ha scelto di mantenere gli altri valori precedenti selezionati
            'occorre però ricaricarli: NON DEVONO ESSERE CARICATI VALORI PREDEFINITI
            ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(TipoConfigurazioneControllo.ENABLED, _
                                                                       False, False, False, False, _
                                                                       NomeServer_internal, NomeDatabase_internal, _
                                                                       ConnectionTimeOut_internal, _
                                                                       SIDOrganizzazione_internal, SIDTipoChiamata_internal, _
                                                                       SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal)

            ' Re-renders the reloaded control. The reload passes the SIDTipoProblema*_internal
            ' values, which the No path never overwrote, so the control returns to the previously
            ' accepted type, and the False flags keep defaults from being applied.
            ControlloSelezioneTipoProblema.Renderizza()

        End If

        ' Both paths end here. Avanti depends only on whether panel 04 may be entered with the
        ' problem type now in effect.
        If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            ' Avanti stays disabled, as set at the start of the handler, when the panel 04 check
            ' fails.
            RaiseEvent DisattivaBottoneAvanti()
        End If


    End Sub

    ''' <summary>
    ''' Each external-support radio button handles its own CheckedChanged. The event fires both for
    ''' the button being cleared and for the one being checked, but only the newly checked button
    ''' changes the layout. ImpostaBottoni is called either way.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoNessunFornitoreEContratto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSupportoEsternoNessunFornitoreEContratto.CheckedChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()

        End If

        ' "No supplier" layout: the activity due-date field is shown, while the external call code
        ' and the supplier/contract selector are hidden.
        If Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked Then
            Me.LabelDescrizioneDataScadenzaAttività.Visible = True
            Me.ControlloCalendarioDataScadenzaAttività.Visible = True

            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = False
            Me.TextBoxCodiceChiamataEsterna.Visible = False

            Me.ControlloSelezioneFornitoreEContratto.Visible = False
        End If

        ' Recomputes the navigation buttons after every change of this radio button, checked or
        ' not.
        ImpostaBottoni()

    End Sub

    ''' <summary>
    ''' Same pattern as the "no supplier" option, with the default supplier and contract of the
    ''' object chosen instead.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.CheckedChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()

        End If

        ' With default supplier and contract, only the external call code is shown. No due date is
        ' asked for, and the selector stays hidden because no supplier has to be picked.
        If Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked Then
            Me.LabelDescrizioneDataScadenzaAttività.Visible = False
            Me.ControlloCalendarioDataScadenzaAttività.Visible = False

            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = True
            Me.TextBoxCodiceChiamataEsterna.Visible = True

            Me.ControlloSelezioneFornitoreEContratto.Visible = False
        End If
        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' Third external-support option, where the user names the supplier and contract explicitly.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.CheckedChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()

        End If

        ' Explicit supplier: like the default case, but ControlloSelezioneFornitoreEContratto is
        ' also made visible so a supplier and a contract can be picked.
        If Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked Then
            Me.LabelDescrizioneDataScadenzaAttività.Visible = False
            Me.ControlloCalendarioDataScadenzaAttività.Visible = False

            Me.LabelDescrizioneCodiceChiamataEsterna.Visible = True
            Me.TextBoxCodiceChiamataEsterna.Visible = True

            Me.ControlloSelezioneFornitoreEContratto.Visible = True
        End If
        ImpostaBottoni()
    End Sub

    ''' <summary>
    ''' Internal-support radio buttons follow the same pattern but change only the support-group
    ''' selector and do not call ImpostaBottoni.
    ''' </summary>
    Private Sub RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.CheckedChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        ' The default support group is used, so the group selector is hidden.
        If Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked Then
            Me.ControlloSelezioneGruppoSupporto.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Counterpart of the default-group option: only the checked state shows the group selector.
    ''' </summary>
    Private Sub RadioButtonSupportoInternoSpecificaUnGruppoSupporto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSupportoInternoSpecificaUnGruppoSupporto.CheckedChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        ' Shows the selector so the user can choose a specific support group.
        If Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked Then
            Me.ControlloSelezioneGruppoSupporto.Visible = True
        End If

    End Sub


    ''' <summary>
    ''' Adds an attachment through the grid's object cache and then reports the edit. The grid works
    ''' against the database named by the server and database fields.
    ''' </summary>
    Private Sub ButtonAggiungiDocumentoAChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAChiamata.Click

        ' The grid call runs before the notification, so listeners see the cache after the change.
        Me.GrigliaDocumentiAllegati.AggiungiDocumentoACacheOggetti(NomeServer_internal, NomeDatabase_internal)

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Removes the document currently selected in the attachments grid from the object cache, then
    ''' reports the edit.
    ''' </summary>
    Private Sub ButtonRimuoviDocumentoDaChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRimuoviDocumentoDaChiamata.Click

        Me.GrigliaDocumentiAllegati.EliminaDocumentoSelezionatoDaCacheOggetti()

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Adds a sharing authorization through the grid, which also receives the timeout and
    ''' organization SID, then reports the edit.
    ''' </summary>
    Private Sub ButtonAggiungiCondivisioneAChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiCondivisioneAChiamata.Click

        Me.GrigliaAutorizzazioniChiamata.AggiungiCondivisioneACacheOggetti(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected authorization from the grid, then reports the edit.
    ''' </summary>
    Private Sub ButtonRimuoviCondivisioneDaChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRimuoviCondivisioneDaChiamata.Click

        Me.GrigliaAutorizzazioniChiamata.EliminaAutorizzazioneSelezionata()

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Reads the e-mail and six telephone fields of one Postazioni row, selected by organization
    ''' and SIDPostazioneContatto. They are returned through the ByRef parameters, trimmed. Returns
    ''' False if opening the connection or running the query fails; the error is shown in a MsgBox
    ''' and the outputs are left unchanged. A missing row still returns True, with all seven outputs
    ''' set to "".
    ''' </summary>
    Public Function RecuperaTelefoniEMailDaPostazione(ByVal SIDPostazioneContatto As Guid, ByRef EMail As String, ByRef Telefono As String, ByRef Telefono2 As String, ByRef TelefonoMobile As String, ByRef TelefonoFax As String, ByRef TelefonoAbitazione As String, ByRef TelefonoAbitazione2 As String) As Boolean

        'Questa funzione recupera tutti gli attributi stringa della tabella Postazioni
        'che riportano i numeri telefonici della Postazione
        'necessari nel caso il contatto della chiamata sia una Postazione

        Dim SwErrore As Boolean = False
        ' Column index into the reader. It advances from 0 to 6 in the same order as the SELECT
        ' list, so reordering the query requires reordering the assignments.
        Dim NumeroColonnaDataTable As Integer
        Dim ConnessioneSql As SqlClient.SqlConnection
        Dim ComandoSql As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim SwErroreRecuperoTelefoni As Boolean
        Dim Stringa As String = ""

        'creazione della connessione e apertura con LanleRixDataBase
        ConnessioneSql = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ConnessioneSql.Open()

        Catch ex As Exception

            ' A failed Open sets the flag that skips the query and makes the function return
            ' False.
            SwErroreRecuperoTelefoni = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If Not SwErroreRecuperoTelefoni Then
            'Connessione al database andata a buon fine

            'con la connessione è stato richiamato il database LanleRix
            'e può essere creato il comando di selezione di una riga
            '(al massimo ce ne può essere una) della tabella Postazioni

            Stringa = "select eMail, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2"
            ' Both the organization and the postazione SID are in the WHERE clause, so a
            ' postazione from another organization yields no row.
            Stringa = Stringa & " from Postazioni"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDPostazione = @SIDPostazione"

            ComandoSql = New SqlClient.SqlCommand(Stringa, ConnessioneSql)
            ' Both values are bound as parameters instead of being concatenated into the SQL text.
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ComandoSql.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneContatto)

            Try
                DataReader = ComandoSql.ExecuteReader()

            Catch ex As Exception

                ' A failed ExecuteReader leaves DataReader as Nothing. The flag routes control to
                ' the Else branch, which closes only the connection.
                SwErroreRecuperoTelefoni = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not SwErroreRecuperoTelefoni Then
                'Lettura della postazione e dei numeri telefonici andata a buon fine

                Try
                ' Only the first row is read, since the organization and SID filter allows at most
                ' one.
                With DataReader
                    If .HasRows Then
                        ' Read is called only after HasRows is confirmed, so the ordinal reads
                        ' below always refer to an existing row.
                        .Read()

                        NumeroColonnaDataTable = 0
                        ' Each column is read with GetString and trimmed, which removes padding
                        ' from fixed-width character values.
                        EMail = Trim(.GetString(NumeroColonnaDataTable))

                        NumeroColonnaDataTable += 1
                        Telefono = Trim(.GetString(NumeroColonnaDataTable))

                        NumeroColonnaDataTable += 1
                        Telefono2 = Trim(.GetString(NumeroColonnaDataTable))

                        NumeroColonnaDataTable += 1
                        TelefonoMobile = Trim(.GetString(NumeroColonnaDataTable))

                        NumeroColonnaDataTable += 1
                        TelefonoFax = Trim(.GetString(NumeroColonnaDataTable))

                        NumeroColonnaDataTable += 1
                        TelefonoAbitazione = Trim(.GetString(NumeroColonnaDataTable))

                        NumeroColonnaDataTable += 1
                        TelefonoAbitazione2 = Trim(.GetString(NumeroColonnaDataTable))

                    Else
                        ' When no row matches, every output is set to "", so callers never keep
                        ' stale values from an earlier call.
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
                    ' The Finally closes the reader before the connection, and runs whether or not
                    ' the reads above throw.
                    DataReader.Close()
                    ConnessioneSql.Close()
                End Try

            Else
                ' ExecuteReader failed on an open connection, which is closed here; after a
                ' successful read the Finally above has closed it.
                ConnessioneSql.Close()
            End If

        End If

        ' True when the connection opened and the query ran, including the case where no row
        ' matched.
        Return Not (SwErrore OrElse SwErroreRecuperoTelefoni)

    End Function

    ''' <summary>
    ''' Each alternative-contact text box reports the edit and then re-evaluates the panel 02 check
    ''' on every keystroke. Avanti therefore follows the content of these fields as the user types.
    ''' </summary>
    Private Sub TextBoxNomeContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If


    End Sub

    ''' <summary>
    ''' Same logic as the name field: the phone text affects whether panel 02 is complete.
    ''' </summary>
    Private Sub TextBoxTelefonoContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    ''' <summary>
    ''' Same logic, applied to the alternative contact's e-mail.
    ''' </summary>
    Private Sub TextBoxEMailContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMailContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If


    End Sub

    ''' <summary>
    ''' Same logic, applied to the alternative contact's address.
    ''' </summary>
    Private Sub TextBoxIndirizzoContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoContattoAlternativo.TextChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    ''' <summary>
    ''' Same logic, applied to the alternative contact's notes.
    ''' </summary>
    Private Sub TextBoxNoteContattoAlternativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteContattoAlternativo.TextChanged


        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    ''' <summary>
    ''' Keeps at least one contact mode active. Clearing the postazione box while the
    ''' alternative-contact box is also clear sets it back to checked.
    ''' </summary>
    Private Sub CheckBoxContattoSpecificaPostazione_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxContattoSpecificaPostazione.CheckedChanged

        ' The selector's Enabled state follows the checkbox, even while loading.
        Me.ControlloSelezionePostazione.Enabled = Me.CheckBoxContattoSpecificaPostazione.Checked

        If Not SwControlloInCaricamento_internal Then
            If Not Me.CheckBoxContattoSpecificaPostazione.Checked Then
                Me.ButtonSfogliaPostazioneContatto.Enabled = False

                If Not Me.CheckBoxContattoSpecificaContattoAlternativo.Checked Then
                    ' Setting Checked here raises this handler again with Checked True. That
                    ' nested call enables the browse button, selects the contact tab and raises
                    ' the events, and then the outer call carries on.
                    Me.CheckBoxContattoSpecificaPostazione.Checked = True
                End If

            Else
                Me.ButtonSfogliaPostazioneContatto.Enabled = True
                ' Brings the postazione tab to the front so the user sees where the contact must
                ' be chosen.
                Me.TabControlContatto.SelectedTab = TabPageContatto

            End If

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If

            ' Unlike the text boxes, this handler re-evaluates Avanti and raises ValoriModificati
            ' only outside loading; both come after the layout changes.
            RaiseEvent ValoriModificati()

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the postazione checkbox. The alternative-contact box is forced back on when both
    ''' boxes would be clear, and the five text boxes are enabled or disabled as a group.
    ''' </summary>
    Private Sub CheckBoxContattoSpecificaContattoAlternativo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxContattoSpecificaContattoAlternativo.CheckedChanged

        If Not SwControlloInCaricamento_internal Then
            If (Not CheckBoxContattoSpecificaContattoAlternativo.Checked) And (Not CheckBoxContattoSpecificaPostazione.Checked) Then
                ' Re-checking raises this handler again in a nested call, which takes the enabled
                ' branch. The outer call then sees Checked True as well.
                CheckBoxContattoSpecificaContattoAlternativo.Checked = True
            End If


            If Not CheckBoxContattoSpecificaContattoAlternativo.Checked Then
                TextBoxNomeContattoAlternativo.Enabled = False
                TextBoxTelefonoContattoAlternativo.Enabled = False
                TextBoxEMailContattoAlternativo.Enabled = False
                TextBoxIndirizzoContattoAlternativo.Enabled = False
                TextBoxNoteContattoAlternativo.Enabled = False

            Else
                ' Shows the alternative-contact tab and enables its fields only when that mode is
                ' active.
                Me.TabControlContatto.SelectedTab = TabPageContattoAlternativo
                TextBoxNomeContattoAlternativo.Enabled = True
                TextBoxTelefonoContattoAlternativo.Enabled = True
                TextBoxEMailContattoAlternativo.Enabled = True
                TextBoxIndirizzoContattoAlternativo.Enabled = True
                TextBoxNoteContattoAlternativo.Enabled = True

            End If

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If

            RaiseEvent ValoriModificati()

        End If
    End Sub

    ''' <summary>
    ''' Edits to the problem notes are checked against the panel 05 check, not the panel 02 one used
    ''' by the contact fields.
    ''' </summary>
    Private Sub TextBoxNoteProblema_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteProblema.TextChanged

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    Private Sub ControlloSelezioneFornitoreEContratto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneFornitoreEContratto.Load
    End Sub

    ''' <summary>
    ''' Forwards the supplier/contract selector's edits and copies its supplier, contract, priority
    ''' and coverage SIDs into this class. Avanti then follows the panel 07 check.
    ''' </summary>
    Private Sub ControlloSelezioneFornitoreEContratto_ValoriModificati() Handles ControlloSelezioneFornitoreEContratto.ValoriModificati

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        ' The copy is skipped while a problem-type change is being processed, so the stored SIDs
        ' are not overwritten by selector events raised during that window.
        If Not SwModificaTipoProblemaInCorso_internal Then
            SIDFornitoreSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato
            SIDContrattoSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato

            SIDPrioritàSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato
            SIDCoperturaSelezionato_internal = ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato


        End If

        If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If


    End Sub

    Private Sub ControlloSelezioneGruppoSupporto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneGruppoSupporto.Load
    End Sub

    ''' <summary>
    ''' Forwards the support-group selector's edits; no button state is recomputed here.
    ''' </summary>
    Private Sub ControlloSelezioneGruppoSupporto_ValoriModificati() Handles ControlloSelezioneGruppoSupporto.ValoriModificati

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloSelezioneFlag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneFlag.Load
    End Sub

    ''' <summary>
    ''' Forwards edits from the flag selector in the same way.
    ''' </summary>
    Private Sub ControlloSelezioneFlag_ValoriModificati() Handles ControlloSelezioneFlag.ValoriModificati

        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloSelezionePostazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezionePostazione.Load
    End Sub


    ''' <summary>
    ''' This handler raises ValoriModificati without checking SwControlloInCaricamento_internal, so
    ''' the notification is sent during loading as well. It then re-evaluates panel 02.
    ''' </summary>
    Private Sub ControlloSelezionePostazione_ValoriModificati() Handles ControlloSelezionePostazione.ValoriModificati
        RaiseEvent ValoriModificati()


        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If


    End Sub

    ''' <summary>
    ''' Opens the object-search dialog in postazione mode. When a postazione is returned, it becomes
    ''' the contact: the selector control is reloaded and rendered, the edit is reported, and Avanti
    ''' is recomputed.
    ''' </summary>
    Private Sub ButtonSfogliaPostazioneContatto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaPostazioneContatto.Click
        Dim FormSelezionaOggetto As FormSelezionaOggettoInChiamata250
        Dim GuidOggettoSelezionato As Guid

        FormSelezionaOggetto = New FormSelezionaOggettoInChiamata250

        'apre finestra di dialogo e ne attende la chiusura e la scelta dell'utente + controlli
        GuidOggettoSelezionato = FormSelezionaOggetto.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, TipoRicerca.CERCA_POSTAZIONE)

        ' GUID_NULLO is the value the dialog returns when nothing was chosen. In that case the
        ' current contact and the button state are left as they are.
        If GuidOggettoSelezionato <> GUID_NULLO Then
            'l'utente ha realmente selezionato qualcosa e ha premuto OK
            SIDPostazioneContatto_internal = GuidOggettoSelezionato

            'carica il controllo della postazione con i dati della postazione selezionata
            Me.CaricaDatiControlloPostazioneContatto()
            ' CaricaDatiControlloPostazioneContatto runs just before this call. Only afterwards
            ' are the many postazione _internal fields passed here read, with
            ' SIDPostazioneContatto_internal already set to the new choice.
            Me.ControlloSelezionePostazione.CaricaDati(NomeServer_internal, NomeDatabase_internal, _
                                                            ConnectionTimeOut_internal, _
                                                            SIDOrganizzazione_internal, _
                                                            SwAttivaAggiornamentoAutomatico_internal, _
                                                            SwPublic_internal, SIDTipoPostazione_internal, _
                                                            Prefisso_internal, DescrizionePostazione_internal, Ruolo_internal, _
                                                            MatricolaAziendale_internal, _
                                                            SwPostazionePredefinita_internal, _
                                                            LoginUtenteDominioAssociato_internal, _
                                                            DataScadenzaElemento_internal, _
                                                            ArrayImmagineUtente_internal, _
                                                            eMail_internal, SIP_internal, _
                                                            Telefono_internal, Telefono2_internal, TelefonoMobile_internal, TelefonoFax_internal, _
                                                            TelefonoAbitazione_internal, TelefonoAbitazione2_internal, Dipartimento_internal)

            ' The control is rendered only after CaricaDati has given it the new values.
            Me.ControlloSelezionePostazione.RenderizzaControllo()

            ' Raised here, outside the selector's own event, so a contact chosen through the
            ' dialog is always reported as a change.
            RaiseEvent ValoriModificati()

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If


        End If

    End Sub

End Class

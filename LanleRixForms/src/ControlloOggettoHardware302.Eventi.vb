' Event handlers of the 3.0.2 hardware control. Most handlers copy the edited control's value into
' the matching field only while FinestraInCaricamento is False, then call ModificaValori in every
' case. The cascading combos (hardware type to producer to model, cost centre to second and third
' level, contract to priority and coverage) each reload the next level from the database, filtered
' by the organisation SID. When the lookup fails they show ACCESSO_NEGATO items and lock the
' combos, using GUID_SISTEMA SIDs if the query fails and the loaded SIDs if the connection fails.
' FinestraInCaricamento is the shared re-entrancy guard: it is raised around every selection the
' code makes itself, so the moved combos' handlers skip their queries, and it is lowered again
' afterwards.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

' Event handlers of the hardware control for 3.0.2 databases. The designer declares the controls
' and nothing joined their events: the handlers are those of the 3.0.2 multiple-creation control
' (CreaHardwareMultiplo302), which has the same fields and controls, and of the 3.0.0 control.
Partial Public Class ControlloOggettoHardware302

    ''' <summary>
    ''' Opens the accessories dialog for the type, producer and model SIDs currently held, with this
    ''' control's server, database, time-out and organisation. The button is enabled only when
    ''' ModelloHardwareConHaAccessori finds accessories for that model (see
    ''' ImageComboModelliHardware_SelectedIndexChanged). Nothing is read back from the dialog here,
    ''' and ModificaValori is not called.
    ''' </summary>
    Private Sub ButtonAccessori_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAccessori.Click
        Dim FormGestioneAccessori As FormModificaHardware300Accessori
        FormGestioneAccessori = New FormModificaHardware300Accessori
        FormGestioneAccessori.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
    End Sub

    Private Sub ButtonAggiungiDocumentoAHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAHardware.Click

        ' The documents list gets the connection data and the hardware SID and does the work
        ' itself. This handler neither refreshes other controls nor calls ModificaValori.
        ElencoDocumentiHardware.AggiungiDocumentoAHardware(NomeServer_internal,
                                                           NomeDataBase_internal,
                                                           ConnectionTimeOut_internal,
                                                           SIDOrganizzazione_internal,
                                                           SIDHardware_internal)

    End Sub

    ''' <summary>
    ''' Replaces the typed serial (matricola) with the detected one. A confirmation is asked only
    ''' when the typed value is not blank and differs from the detected one after trimming and
    ''' ignoring case. In every other case RispostaMsgBox keeps its Yes default and the copy happens
    ''' without a prompt. Example: typed " ab12 " and detected "AB12" compare equal, so there is no
    ''' prompt, and the box still receives the exact detected text "AB12".
    ''' </summary>
    Private Sub ButtonCopiaMatricola_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCopiaMatricola.Click

        Dim RispostaMsgBox As DialogResult = DialogResult.Yes

        ' And evaluates both sides, and both are plain string comparisons. A blank typed value
        ' skips the prompt even when the detected value is also blank.
        If Trim(TextBoxMatricola.Text) <> "" And Trim(UCase(TextBoxMatricola.Text)) <> Trim(UCase(TextBoxMatricolaRilevata.Text)) Then

            ' MsgBox returns a MsgBoxResult. The CType to DialogResult keeps the numeric value,
            ' and Yes is 6 in both enumerations, so the Yes test below matches a Yes answer.
            RispostaMsgBox = CType(MsgBox(My.Resources.Resources.Confermi_la_sovrascrittura_del_valore & " """ & Trim(TextBoxMatricola.Text) & """ " & My.Resources.Resources.con_il_valore & " """ & Trim(TextBoxMatricolaRilevata.Text) & """?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione), DialogResult)

        End If

        If RispostaMsgBox = DialogResult.Yes Then

            ' Setting Text raises TextBoxMatricola_TextChanged, which stores the trimmed value in
            ' Matricola and, now that both texts match, resets the back colour. That handler never
            ' disables the copy button, so the Enabled = False below is what turns it off.
            TextBoxMatricola.Text = TextBoxMatricolaRilevata.Text

            ModificaValori()

            ' The button stays disabled until TextBoxMatricola_TextChanged sees the typed and
            ' detected values differ again.
            ButtonCopiaMatricola.Enabled = False

            TextBoxMatricola.BackColor = System.Drawing.SystemColors.Window

        End If

    End Sub

    ''' <summary>
    ''' Same flow as ButtonCopiaMatricola_Click for the serial number. Here the MsgBox result is
    ''' assigned straight to a DialogResult variable by implicit conversion; both enumerations give
    ''' Yes the value 6.
    ''' </summary>
    Private Sub ButtonCopiaSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopiaSerialNumber.Click

        Dim result As DialogResult = DialogResult.Yes

        ' The prompt appears only when a non-blank typed serial would be lost. For example, typed
        ' "SN-1" against detected "SN-2" prompts; an empty box is filled without asking.
        If Trim(Me.TextBoxSerialNumber.Text) <> "" And Trim(UCase(Me.TextBoxSerialNumber.Text)) <> Trim(UCase(Me.TextBoxSerialNumberRilevato.Text)) Then
            result = MsgBox(My.Resources.Resources.Confermi_la_sovrascrittura_del_valore & " """ & Trim(Me.TextBoxSerialNumber.Text) & """ " & My.Resources.Resources.con_il_valore & " """ & Trim(Me.TextBoxSerialNumberRilevato.Text) & """?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
        End If

        If result = DialogResult.Yes Then
            ' Raises TextBoxSerialNumber_TextChanged, which stores the trimmed text in
            ' SerialNumber before the button is disabled below.
            Me.TextBoxSerialNumber.Text = Me.TextBoxSerialNumberRilevato.Text
            Me.ModificaValori()

            Me.ButtonCopiaSerialNumber.Enabled = False
            Me.TextBoxSerialNumber.BackColor = SystemColors.Window
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the other copy buttons, for the UUID. The copied text reaches
    ''' TextBoxUUID_TextChanged, which is where it is parsed into the UUID field.
    ''' </summary>
    Private Sub ButtonCopiaUUID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopiaUUID.Click

        Dim result As DialogResult = DialogResult.Yes

        If Trim(Me.TextBoxUUID.Text) <> "" And Trim(UCase(Me.TextBoxUUID.Text)) <> Trim(UCase(Me.TextBoxUUIDRilevato.Text)) Then
            result = MsgBox(My.Resources.Resources.Confermi_la_sovrascrittura_del_valore & " """ & Trim(Me.TextBoxUUID.Text) & """ " & My.Resources.Resources.con_il_valore & " """ & Trim(Me.TextBoxUUIDRilevato.Text) & """?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
        End If

        If result = DialogResult.Yes Then
            ' When the detected text is not a valid Guid string, TextBoxUUID_TextChanged swallows
            ' the parse error and UUID keeps its previous value, although the box shows the copied
            ' text.
            Me.TextBoxUUID.Text = Me.TextBoxUUIDRilevato.Text
            Me.ModificaValori()

            Me.ButtonCopiaUUID.Enabled = False
            Me.TextBoxUUID.BackColor = SystemColors.Window
        End If

    End Sub

    ''' <summary>
    ''' Shows the detected producer and model descriptions held by this control in a dialog. Nothing
    ''' comes back from it, so no field or combo changes here.
    ''' </summary>
    Private Sub ButtonDatiRilevati_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDatiRilevati.Click
        Dim DialogoDatiRilevati As FormModificaHardware300DatiRilevati
        DialogoDatiRilevati = New FormModificaHardware300DatiRilevati
        DialogoDatiRilevati.ShowDialogConDati(Me.DescrizioneProduttoreRilevata, Me.DescrizioneModelloRilevata)
    End Sub

    ''' <summary>
    ''' Removes the document selected in the documents list. Which item that is, and any
    ''' confirmation, is handled by the list itself.
    ''' </summary>
    Private Sub ButtonEliminaDocumentoDaHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaHardware.Click

        ElencoDocumentiHardware.EliminaDocumentoSelezionatoDaHardware()

    End Sub

    ''' <summary>
    ''' Picks a new owner workstation through the search dialog, limited to this organisation. A
    ''' GUID_NULLO result leaves the owner, the cost centres and the modified state untouched.
    ''' </summary>
    Private Sub ButtonSfogliaPostazioneProprietario_Click(sender As Object, e As EventArgs) Handles ButtonSfogliaPostazioneProprietario.Click
        Dim FormRicerca As New FormRicercaPostazione
        Dim SIDPostazione As Guid
        SIDPostazione = FormRicerca.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)
        If SIDPostazione <> GUID_NULLO Then
            ' The owner is stored before the refreshes below, because both of them take
            ' SIDPostazioneProprietario as their argument.
            SIDPostazioneProprietario = SIDPostazione
            AggiornaProprietarioOggetto(SIDPostazioneProprietario)
            ' Cost centres are copied from the new owner only while inheritance from the owner is
            ' checked; otherwise the centres the user chose stay as they are.
            If CheckBoxEreditaCentriCostoDaProprietario.Checked Then
                AggiornaCentriDiCosto(SIDPostazioneProprietario)
            End If
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Clears the owner workstation: the owner list is emptied and, while the cost centres are
    ''' inherited from the owner, they follow it as in ButtonSfogliaPostazioneProprietario_Click.
    ''' </summary>
    Private Sub ButtonCancellaProprietario_Click(sender As Object, e As EventArgs) Handles ButtonCancellaProprietario.Click
        ' GUID_NULLO is the "no owner" value, and it is the same value the search dialog's result
        ' is tested against in ButtonSfogliaPostazioneProprietario_Click.
        SIDPostazioneProprietario = GUID_NULLO
        AggiornaProprietarioOggetto(SIDPostazioneProprietario)
        If CheckBoxEreditaCentriCostoDaProprietario.Checked Then
            AggiornaCentriDiCosto(SIDPostazioneProprietario)
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' This and the other empty Load handlers below do nothing. Only their Handles clauses tie them
    ''' to the controls.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataBIOS_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBIOS.Load

    End Sub

    ''' <summary>
    ''' Only the field copy is skipped while loading; ModificaValori is called in both cases, as in
    ''' nearly every handler of this file.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataBIOS_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBIOS.ValueChanged
        If FinestraInCaricamento = False Then
            DataBIOS = CalendarioPersonalizzatoDataBIOS.Valore
        End If
        ModificaValori()
    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBolla.Load
    End Sub

    ''' <summary>
    ''' Same pattern as the BIOS date: DataBolla follows the calendar only outside loading.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataBolla_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBolla.ValueChanged
        If FinestraInCaricamento = False Then
            DataBolla = CalendarioPersonalizzatoDataBolla.Valore
        End If
        ModificaValori()
    End Sub

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.Load

    End Sub

    ''' <summary>
    ''' A new warranty start date stores the date and then recomputes the shown expiry from
    ''' DurataGaranziaMesi and the new start, with the same third argument
    ''' TextBoxDurataGaranziaMesi_LostFocus passes.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.ValueChanged

        If FinestraInCaricamento = False Then

            DataDecorrenzaGaranzia = CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore

            MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)

        End If

        ModificaValori()
    End Sub

    ''' <summary>
    ''' The two labels of the last automatic update are shown only while automatic updating is
    ''' checked. During loading neither the field nor the labels are touched, so they keep whatever
    ''' visibility they already have.
    ''' </summary>
    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged
        If FinestraInCaricamento = False Then
            AttivaAggiornamentoAutomatico = CheckBoxAttivaAggiornamentoAutomatico.Checked

            If CheckBoxAttivaAggiornamentoAutomatico.Checked = True Then

                LabelDataUltimoAggiornamentoAutomatico2.Visible = True

                LabelDataUltimoAggiornamentoAutomatico1.Visible = True

            Else

                LabelDataUltimoAggiornamentoAutomatico2.Visible = False

                LabelDataUltimoAggiornamentoAutomatico1.Visible = False

            End If
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Stores the hardware-assistance flag outside loading. Unlike the automatic-update box, no
    ''' other control depends on it here.
    ''' </summary>
    Private Sub CheckBoxAttivaAssistenzaHardware_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAssistenzaHardware.CheckedChanged
        If FinestraInCaricamento = False Then
            AttivaAssistenzaHardware = CheckBoxAttivaAssistenzaHardware.Checked
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Switches cost-centre inheritance from the owner, with a confirmation either way. The guard
    ''' is raised first for two reasons. Setting Checked back after a No re-enters this handler,
    ''' which then skips to ModificaValori. Any selection change AggiornaCentriDiCosto causes in the
    ''' cost-centre combos then reaches their handlers with the guard raised, so they do not run
    ''' their own queries.
    ''' </summary>
    Private Sub CheckBoxEreditaCentriCostoDaProprietario_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEreditaCentriCostoDaProprietario.CheckedChanged
        If FinestraInCaricamento = False Then
            FinestraInCaricamento = True

            ' The field follows the box before the question, and each No branch sets it back
            ' explicitly, because the nested CheckedChanged call skips the field copy.
            EreditaCentriCostoDaProprietario = CheckBoxEreditaCentriCostoDaProprietario.Checked
            If EreditaCentriCostoDaProprietario Then
                ' Yes locks all three cost-centre combos and pulls the owner's centres. The combos
                ' stay locked for as long as the centres are inherited.
                If MsgBox(My.Resources.Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dal_proprietario, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Enabled = False
                    AggiornaCentriDiCosto(SIDPostazioneProprietario)

                Else
                    ' Re-enters this handler; with the guard raised it only calls ModificaValori.
                    CheckBoxEreditaCentriCostoDaProprietario.Checked = False
                    EreditaCentriCostoDaProprietario = False
                End If
            Else
                ' On unchecking, Yes unlocks the three combos but keeps the centres inherited so
                ' far as the starting point of the user's own choice.
                If MsgBox(My.Resources.Confermi_l_interruzione_dell_ereditarietà_dei_dati_dal_proprietario, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ImageComboCentriCosto.Enabled = True
                    ImageComboCentriSubCosto.Enabled = True
                    ImageComboCentriSubSubCosto.Enabled = True
                Else
                    ' No restores the tick. The nested CheckedChanged call does nothing but
                    ' ModificaValori, because the guard is still raised.
                    CheckBoxEreditaCentriCostoDaProprietario.Checked = True
                    EreditaCentriCostoDaProprietario = True
                End If
            End If
            ' The guard is lowered on every path through the block above; none of the branches
            ' leaves the handler early.
            FinestraInCaricamento = False
        End If

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Switches inheritance of the owner from the control's workstation. It keeps the same guard
    ''' and confirmation pattern as the cost-centre box above. It chains into cost-centre
    ''' inheritance: a new inherited owner also refreshes the centres while that box is checked.
    ''' </summary>
    Private Sub CheckBoxEreditaProprietarioDaPostazione_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEreditaProprietarioDaPostazione.CheckedChanged
        If FinestraInCaricamento = False Then
            FinestraInCaricamento = True

            EreditaProprietarioDaPostazione = CheckBoxEreditaProprietarioDaPostazione.Checked
            If EreditaProprietarioDaPostazione Then
                ' Yes disables browsing and clearing of the owner, so the inherited owner cannot
                ' be replaced while inheritance is on.
                If MsgBox(My.Resources.Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dalla_postazione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ButtonSfogliaPostazioneProprietario.Enabled = False
                    ButtonCancellaProprietario.Enabled = False

                    ' The owner becomes SIDPostazione_internal, this control's workstation. It is
                    ' stored before the refreshes, which read the SID passed to them.
                    SIDPostazioneProprietario = SIDPostazione_internal
                    AggiornaProprietarioOggetto(SIDPostazioneProprietario)
                    If CheckBoxEreditaCentriCostoDaProprietario.Checked Then
                        AggiornaCentriDiCosto(SIDPostazioneProprietario)
                    End If
                Else
                    ' Re-enters this handler, which only calls ModificaValori because the guard is
                    ' raised; the field is reset here for the same reason.
                    CheckBoxEreditaProprietarioDaPostazione.Checked = False
                    EreditaProprietarioDaPostazione = False
                End If
            Else
                ' Unchecking with Yes only re-enables the owner buttons; the owner inherited so
                ' far stays until the user changes it.
                If MsgBox(My.Resources.Confermi_l_interruzione_dell_ereditarietà_dei_dati_dalla_postazione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ButtonSfogliaPostazioneProprietario.Enabled = True
                    ButtonCancellaProprietario.Enabled = True
                Else
                    CheckBoxEreditaProprietarioDaPostazione.Checked = True
                    EreditaProprietarioDaPostazione = True
                End If
            End If

            FinestraInCaricamento = False
        End If

        ModificaValori()
    End Sub

    Private Sub ImageComboCentriCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.Load

    End Sub

    ''' <summary>
    ''' Reloads the second-level cost centres for the first-level centre just picked and empties the
    ''' third level. Three outcomes set the SIDs differently. No rows gives GUID_NULLO for the lower
    ''' levels. A failed query gives GUID_SISTEMA for all three levels. A failed connection restores
    ''' the SIDs the control was loaded with.
    ''' </summary>
    Private Sub ImageComboCentriCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean


        Dim SIDCentroC As Guid
        Dim ImageItem As ImageControlItem

        If FinestraInCaricamento = False Then

            ' Tag holds the centre's SID as an Object and is converted implicitly to Guid.
            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            ImageComboCentriSubCosto.Clear()
            ImageComboCentriSubSubCosto.Clear()
            ' Both lower combos are re-enabled before the query, so a previous empty or denied
            ' state does not carry over; the branches below disable them again when needed.
            ImageComboCentriSubCosto.Enabled = True
            ImageComboCentriSubSubCosto.Enabled = True

            ' The connection string is built from the server and database names only.
            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ' The exception text is kept in a local and never shown; the failure is handled
                ' only through ErroreConnessioneAD below.
                ErroreConnessioneAD = True

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                ' The Guids are concatenated in their ToString form (hyphenated hex digits), which
                ' SQL Server compares with uniqueidentifier columns. The order by description
                ' decides which item ends up first and selected.
                StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                StringaSQL += " from CentriSubCosto"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                StringaSQL += " order by DescrizioneCentroSubCosto"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD

                        ' HasRows is tested first so the empty case can lock the lower combos
                        ' instead of leaving an empty but enabled list.
                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            Do While .Read()

                                SIDCentroC = .GetGuid(0)
                                DescrizioneCentroSubCosto = Trim(.GetString(1))

                                ImageItem = New ImageControlItem()
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))

                                ' The GUID_SISTEMA row is shown with the localised "not defined"
                                ' text instead of its stored description, and keeps GUID_SISTEMA
                                ' as its tag.
                                If SIDCentroC = GUID_SISTEMA Then

                                    ImageItem.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    ImageItem.Tag = GUID_SISTEMA

                                Else

                                    ImageItem.Text = DescrizioneCentroSubCosto
                                    ImageItem.Tag = SIDCentroC

                                End If

                                ImageComboCentriSubCosto.AddItem(ImageItem)

                                ' Setting index 0 on every row keeps the first item in description
                                ' order selected. This handler does not query the third level
                                ' itself; only ImageComboCentriSubCosto_SelectedIndexChanged does.
                                ImageComboCentriSubCosto.SelectedIndex = 0
                            Loop

                            ' The second-level SID is taken from the selected first item, e.g.
                            ' with rows "Acquisti" and "Vendite" it is the tag of "Acquisti".
                            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag

                        Else
                            'Non c'e' nemmeno un Record...

                            ImageComboCentriSubCosto.Enabled = False
                            ' No second-level rows: both lower combos are disabled and both lower
                            ' SIDs become GUID_NULLO, which is how "none" differs from a denied
                            ' lookup (GUID_SISTEMA).
                            ImageComboCentriSubSubCosto.Enabled = False

                            SIDCentroSubCosto = GUID_NULLO
                            SIDCentroSubSubCosto = GUID_NULLO

                        End If

                        .Close()

                    End With

                Else
                    '...il DataReader ha prodotto un Errore
                    SIDCentroCosto = GUID_SISTEMA
                    ' After a failed query all three levels become GUID_SISTEMA, including the
                    ' first. BloccaCentroCostoNegato then reselects the first-level item tagged
                    ' GUID_SISTEMA, if the list has one, and tags the denied item with
                    ' GUID_SISTEMA.
                    SIDCentroSubCosto = GUID_SISTEMA
                    SIDCentroSubSubCosto = GUID_SISTEMA

                    BloccaCentroCostoNegato()

                End If

                ' The connection is closed whether or not the reader could be opened.
                AziendaC.Close()

            Else

                ' A failed connection restores the SIDs the control was loaded with, so the denied
                ' items and the saved values carry those SIDs and not the user's new pick.
                SIDCentroCosto = SIDCentroCostoIniziale
                SIDCentroSubCosto = SIDCentroSubCostoIniziale
                SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
                BloccaCentroCostoNegato()

            End If

        End If

        ' Called on every path, including while loading and after a denied lookup.
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Reselects the cost centre held in SIDCentroCosto, shows the denied sub-centre item and locks
    ''' both combos, after a failed sub-centre lookup or connection.
    ''' </summary>
    Private Sub BloccaCentroCostoNegato()
        Dim Cont As Integer
        Dim ImageItem As ImageControlItem

        ' Raised only while the first-level selection is moved, so that handler does
        ' not clear and query again. It is set back to False below.
        FinestraInCaricamento = True

        ' Tags are compared as strings because Tag is an Object. When no item matches, the current
        ' selection is left as it is.
        For Cont = 0 To ImageComboCentriCosto.Items.Count - 1

            If ImageComboCentriCosto.Items(Cont).Tag.ToString = SIDCentroCosto.ToString Then

                ImageComboCentriCosto.SelectedIndex = Cont

            End If

        Next

        ' The caller has just cleared the second-level combo, so this denied item is its only
        ' entry and index 0 below selects it. The third-level combo is not touched here.
        ImageItem = New ImageControlItem()
        ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
        ImageItem.Text = My.Resources.ACCESSO_NEGATO
        ' Tagged with the sub-centre the caller set.
        ImageItem.Tag = SIDCentroSubCosto

        ImageComboCentriSubCosto.AddItem(ImageItem)

        ImageComboCentriSubCosto.SelectedIndex = 0

        ' The guard is lowered only once the denied second-level item is selected, so
        ' the second-level handler does not query again.
        FinestraInCaricamento = False

        ' The first two levels are locked so the values the caller set cannot be
        ' replaced by a new pick.
        ImageComboCentriCosto.Enabled = False
        ' The third-level combo is not disabled here; its state is whatever the caller left.
        ImageComboCentriSubCosto.Enabled = False
    End Sub

    Private Sub ImageComboCentriSubCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.Load

    End Sub

    ''' <summary>
    ''' Reloads the third-level centres for the picked second-level centre. A failed query locks all
    ''' three levels with denied items inline instead of through BloccaCentroCostoNegato.
    ''' </summary>
    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean

        Dim Cont As Integer

        Dim SIDCentroS As Guid
        Dim ImageItem As ImageControlItem

        If FinestraInCaricamento = False Then

            ' Both upper SIDs are reread from the combos, so the query filters on exactly what is
            ' shown.
            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubSubCosto.Enabled = True

            ' When Open fails there is no Else branch here: the third-level combo stays cleared,
            ' and SIDCentroSubSubCosto keeps its previous value.
            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ErroreConnessioneAD = True

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                StringaSQL += " from CentriSubSubCosto"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                StringaSQL += "   and SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                StringaSQL += " order by DescrizioneCentroSubSubCosto"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD

                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            Do While .Read()

                                SIDCentroS = .GetGuid(0)
                                DescrizioneCentroSubSubCosto = Trim(.GetString(1))

                                ImageItem = New ImageControlItem()
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))

                                ' As on the second level, the GUID_SISTEMA row shows the localised
                                ' "not defined" text.
                                If SIDCentroS = GUID_SISTEMA Then

                                    ImageItem.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                    ImageItem.Tag = GUID_SISTEMA

                                Else

                                    ImageItem.Text = DescrizioneCentroSubSubCosto
                                    ImageItem.Tag = SIDCentroS

                                End If

                                ImageComboCentriSubSubCosto.AddItem(ImageItem)

                                ' Keeps the first item in description order selected; its tag
                                ' becomes SIDCentroSubSubCosto just below.
                                ImageComboCentriSubSubCosto.SelectedIndex = 0
                            Loop

                            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag

                        Else
                            'Non c'e' nemmeno un Record...

                            ImageComboCentriSubSubCosto.Enabled = False

                            ' No third-level rows: only that combo is disabled and its SID becomes
                            ' GUID_NULLO, while the upper levels stay usable.
                            SIDCentroSubSubCosto = GUID_NULLO

                        End If

                        .Close()

                    End With

                Else
                    '...il DataReader ha prodotto un Errore
                    SIDCentroCosto = GUID_SISTEMA
                    ' All three levels become GUID_SISTEMA, so the reselection and both denied
                    ' items below carry that SID.
                    SIDCentroSubCosto = GUID_SISTEMA
                    SIDCentroSubSubCosto = GUID_SISTEMA

                    ' Raised before moving the first-level selection and clearing the second
                    ' level, so those combos' handlers return at once; it is lowered only after
                    ' both denied items are selected.
                    FinestraInCaricamento = True

                    For Cont = 0 To ImageComboCentriCosto.Items.Count - 1

                        If ImageComboCentriCosto.Items(Cont).Tag.ToString = SIDCentroCosto.ToString Then

                            ImageComboCentriCosto.SelectedIndex = Cont

                        End If

                    Next

                    ' The second level is rebuilt here because, unlike the first-level handler,
                    ' this handler had not cleared it.
                    ImageComboCentriSubCosto.Clear()

                    ImageItem = New ImageControlItem()
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDCentroSubCosto

                    ImageComboCentriSubCosto.AddItem(ImageItem)

                    ImageComboCentriSubCosto.SelectedIndex = 0

                    ' The third-level combo was cleared at the top of the handler, so its denied
                    ' item becomes index 0.
                    ImageItem = New ImageControlItem()
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDCentroSubSubCosto

                    ImageComboCentriSubSubCosto.AddItem(ImageItem)

                    ImageComboCentriSubSubCosto.SelectedIndex = 0
                    FinestraInCaricamento = False

                    ' All three levels are locked, one more than BloccaCentroCostoNegato locks.
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Enabled = False

                End If

                ' Closed on both outcomes of the reader.
                AziendaC.Close()

            End If

        End If

        ModificaValori()
    End Sub

    Private Sub ImageComboCentriSubSubCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.Load
    End Sub

    ''' <summary>
    ''' The third level has no dependants, so its change only stores the selected tag.
    ''' </summary>
    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag

        End If

        ModificaValori()
    End Sub

    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        ' Unlike the other handlers, this one leaves before ModificaValori while loading.
        If FinestraInCaricamento = True Then Exit Sub

        ' Prende il contratto selezionato
        Me.SIDContratto = CType(ImageComboContratti.SelectedItem.Tag, Guid)

        ' Svuota la combo box aventi la preferenze di coperture e priorità
        ImageComboTipiPriorità.Clear()
        ImageComboTipiCopertura.Clear()
        ' Both combos are enabled and empty here and are rebuilt from the selected contract below,
        ' or filled with denied items.
        ImageComboTipiPriorità.Enabled = True
        ImageComboTipiCopertura.Enabled = True

        ' If Open fails, the loaded contract, priority and coverage are restored and locked.
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' Errore and ErroreConnessione start as False. Errore stays True once any query below
        ' fails, and every later check of it reads that same value.
        Dim ErroreConnessione As Boolean

        Try
            ' A failure only sets the flag; the Else at the end restores the loaded contract,
            ' priority and coverage.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Dim MessaggioErrore As String = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Comando As SqlCommand
            Dim Lettore As SqlDataReader
            Dim Errore As Boolean

            Dim ImageControlItem As ImageControlItem

            Dim SIDTmp As Guid
            Dim Ciclo As Integer

            ' Unlike the concatenated queries above, these queries pass the SIDs as parameters.
            StringaSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            StringaSQL &= " from Contratti"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDContratto = @SIDContratto"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            If Errore <> True Then
                With Lettore
                    ' When the contract row is missing, the contract fields and LabelTipoContratto
                    ' keep their previous values; the reader is closed either way.
                    If .HasRows Then

                        .Read()
                        Me.TipoContratto = .GetByte(0)
                        Me.DataScadenzaContratto = .GetDateTime(1)
                        Me.NumeroTicketUsati = .GetInt32(2)
                        Me.NumeroTicketMax = .GetInt32(3)

                        ' The label is chosen by TipoContratto: 0 shows the no-expiry text, 1
                        ' shows the expiry date, 2 shows ticket use. Any other value leaves the
                        ' previous text.
                        If Me.TipoContratto = 0 Then
                            LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                            LabelTipoContratto.ForeColor = Color.Black
                        End If

                        If Me.TipoContratto = 1 Then
                            ' The date is compared without its time and with a strict less-than,
                            ' so a contract that expires today still reads as active. Example:
                            ' expiry yesterday is shown in red with "expired on" and the date in
                            ' FormatoDataLunga_internal.
                            If Me.DataScadenzaContratto.Date < Today Then
                                LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = Color.Red

                            Else
                                LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If

                        If Me.TipoContratto = 2 Then
                            ' Example: 10 used of 10 is shown in red as exhausted; 9 of 10 reads
                            ' "used 9 ticket of 10" in black.
                            If Me.NumeroTicketUsati >= Me.NumeroTicketMax Then
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & Me.NumeroTicketUsati & " " & My.Resources.ticket_su & " " & Me.NumeroTicketMax
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If

                    End If
                    .Close()
                End With
            Else
                ' Contract query failed: all three SIDs become GUID_SISTEMA. The denied contract,
                ' priority and coverage items carry that value, and because Errore is True every
                ' later step goes to its own Else branch.
                Me.SIDContratto = GUID_SISTEMA
                Me.SIDPriorità = GUID_SISTEMA
                Me.SIDCopertura = GUID_SISTEMA

                BloccaContrattoNegato()

                ' The priority and coverage combos each get a single denied item and are disabled.
                ImageComboTipiPriorità.Clear()
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDPriorità
                ImageComboTipiPriorità.AddItem(ImageControlItem)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False

                ImageComboTipiCopertura.Clear()
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDCopertura
                ImageComboTipiCopertura.AddItem(ImageControlItem)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False

            End If
            If Errore <> True Then
                ' The GUID_SISTEMA priority is loaded first so it becomes the first item and the
                ' default selected at the end. If there is no such row, SIDPriorità and the
                ' minutes are not changed here, and the first ordered priority below becomes item
                ' 0.
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                StringaSQL &= "   and SIDPriorità = @GuidSistema"
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Dim MessaggioErrore As String = ex.Message
                End Try

                If Errore <> True Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            ' Only the GUID_SISTEMA row sets SIDPriorità, DescrizionePriorità and
                            ' the minutes; the ordered rows below do not change them.
                            Me.SIDPriorità = .GetGuid(0)
                            Me.DescrizionePriorità = Trim(.GetString(1))
                            Me.MinutiResponse = .GetInt16(2)
                            Me.MinutiFix = .GetInt16(3)

                            ' Semaforo di colore verde indicante che la priorità può essere utilizzata
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                            ImageControlItem.Text = Me.DescrizionePriorità
                            ImageControlItem.Tag = Me.SIDPriorità
                            ImageComboTipiPriorità.AddItem(ImageControlItem)
                        End If
                        .Close()
                    End With
                Else
                    ' This branch also handles an earlier failure, because Errore is still True.
                    ' It reselects the contract item tagged GUID_SISTEMA with the guard raised, so
                    ' this handler is not re-entered. Unlike BloccaContrattoNegato, it adds no
                    ' denied contract item.
                    Me.SIDContratto = GUID_SISTEMA
                    Me.SIDPriorità = GUID_SISTEMA
                    Me.SIDCopertura = GUID_SISTEMA

                    ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                    Me.FinestraInCaricamento = True
                    For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                        If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = Ciclo
                        End If
                    Next
                    Me.FinestraInCaricamento = False

                    ' Svuota la combo box delle priorità
                    ImageComboTipiPriorità.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItem)
                    ' The denied priority is added but not selected here; the SelectedIndex = 0 at
                    ' the end of the handler selects it.
                    ImageComboTipiPriorità.Enabled = False

                    ' Azzera i minuti di response e fix
                    MinutiResponse = 0
                    MinutiFix = 0

                    ' Svuota la combo box delle coperture
                    ImageComboTipiCopertura.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                    ImageComboTipiCopertura.Enabled = False

                    ' The contract combo is locked, so the user cannot pick another contract after
                    ' a failed lookup.
                    Me.ImageComboContratti.Enabled = False

                End If

                ' Prende le altre priorità escludendo quelle l'opzione default che indica che l'utente non può vedere le 
                ' priorità configurate dalla sua organizzazione
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                StringaSQL &= "   and SIDPriorità <> @GuidSistema"
                StringaSQL &= " order by DescrizionePriorità"
                ' This query runs whatever the outcome above, and its result check reads the same
                ' Errore. After an earlier failure its Else branch therefore runs as well and
                ' rebuilds the same denied state.
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Dim MessaggioErrore As String = ex.Message
                End Try

                If Errore <> True Then
                    With Lettore
                        If .HasRows Then
                            While .Read()
                                ' Each row goes into SIDTmp, so SIDPriorità keeps the GUID_SISTEMA
                                ' priority read above. DescrizionePriorità, however, ends with the
                                ' last row's description.
                                SIDTmp = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))

                                ' Semaforo di colore verde indicante che la priorità può essere utilizzata
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = DescrizionePriorità
                                ImageControlItem.Tag = SIDTmp
                                ImageComboTipiPriorità.AddItem(ImageControlItem)
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Same denied-state rebuild as after the system priority query; running it
                    ' twice leaves the same single denied items and locked combos.
                    Me.SIDContratto = GUID_SISTEMA
                    Me.SIDPriorità = GUID_SISTEMA
                    Me.SIDCopertura = GUID_SISTEMA

                    ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                    Me.FinestraInCaricamento = True
                    For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                        If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = Ciclo
                        End If
                    Next
                    Me.FinestraInCaricamento = False

                    ' Svuota la combo box delle priorità
                    ImageComboTipiPriorità.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItem)
                    ImageComboTipiPriorità.Enabled = False

                    ' Azzera i minuti di response e fix
                    MinutiResponse = 0
                    MinutiFix = 0

                    ' Svuota la combo box delle coperture
                    ImageComboTipiCopertura.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                    ImageComboTipiCopertura.Enabled = False

                    Me.ImageComboContratti.Enabled = False

                End If

                If Errore <> True Then
                    ' The minute labels are written only when every step so far succeeded. After a
                    ' failure the fields are zeroed but the labels keep their previous text.
                    LabelMinutiResponse1.Text = MinutiResponse
                    LabelMinutiFix1.Text = MinutiFix

                    ' Coverage follows the priority pattern: the GUID_SISTEMA coverage first, then
                    ' the others ordered by description.
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    StringaSQL &= " from ContrattiTipiCopertura"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    StringaSQL &= "   and SIDCopertura = @GuidSistema"
                    Comando = New SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        Dim MessaggioErrore As String = ex.Message
                    End Try

                    If Errore <> True Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                Me.SIDCopertura = .GetGuid(0)
                                Me.DescrizioneCopertura = Trim(.GetString(1))

                                ' Semaforo di colore verde indicante che la copertura può essere utilizzata
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = Me.DescrizioneCopertura
                                ImageControlItem.Tag = Me.SIDCopertura
                                ImageComboTipiCopertura.AddItem(ImageControlItem)

                                ' The graph is drawn only when the contract has a GUID_SISTEMA
                                ' coverage, for that contract and coverage; otherwise the previous
                                ' graph stays.
                                DisegnaGrafico(SIDOrganizzazione_internal, SIDContratto, SIDCopertura)

                            End If
                            .Close()
                        End With
                    Else
                        ' Same denied-state rebuild as in the priority steps.
                        Me.SIDContratto = GUID_SISTEMA
                        Me.SIDPriorità = GUID_SISTEMA
                        Me.SIDCopertura = GUID_SISTEMA

                        ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                        Me.FinestraInCaricamento = True
                        For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Ciclo
                            End If
                        Next
                        Me.FinestraInCaricamento = False

                        ' Svuota la combo box delle priorità
                        ImageComboTipiPriorità.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        ImageComboTipiPriorità.AddItem(ImageControlItem)
                        ImageComboTipiPriorità.Enabled = False

                        ' Azzera i minuti di response e fix
                        MinutiResponse = 0
                        MinutiFix = 0

                        ' Svuota la combo box delle coperture
                        ImageComboTipiCopertura.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        ImageComboTipiCopertura.AddItem(ImageControlItem)
                        ImageComboTipiCopertura.Enabled = False

                        Me.ImageComboContratti.Enabled = False

                    End If

                    ' Prende le altre coperture escludendo quella "Non coperto" con l'opzione default che indica che l'utente non 
                    ' può vedere le coperture configurate dalla sua organizzazione
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    StringaSQL &= " from ContrattiTipiCopertura"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    ' The same Errore check follows, so an earlier failure again sends this step
                    ' to the denied rebuild.
                    StringaSQL &= "   and SIDCopertura <> @GuidSistema"
                    StringaSQL &= " order by DescrizioneCopertura"
                    Comando = New SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        Dim MessaggioErrore As String = ex.Message
                    End Try

                    If Errore <> True Then
                        With Lettore
                            If .HasRows Then
                                While .Read()
                                    ' SIDTmp keeps SIDCopertura on the GUID_SISTEMA coverage read
                                    ' above.
                                    SIDTmp = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))

                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                    ImageControlItem.Text = DescrizioneCopertura
                                    ImageControlItem.Tag = SIDTmp
                                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                                End While
                            End If
                            .Close()
                        End With
                    Else
                        Me.SIDContratto = GUID_SISTEMA
                        Me.SIDPriorità = GUID_SISTEMA
                        Me.SIDCopertura = GUID_SISTEMA

                        ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                        Me.FinestraInCaricamento = True
                        For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Ciclo
                            End If
                        Next
                        Me.FinestraInCaricamento = False

                        ' Svuota la combo box delle priorità
                        ImageComboTipiPriorità.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        ImageComboTipiPriorità.AddItem(ImageControlItem)
                        ImageComboTipiPriorità.Enabled = False

                        ' Azzera i minuti di response e fix
                        MinutiResponse = 0
                        MinutiFix = 0

                        ' Svuota la combo box delle coperture
                        ImageComboTipiCopertura.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        ImageComboTipiCopertura.AddItem(ImageControlItem)
                        ImageComboTipiCopertura.Enabled = False

                        Me.ImageComboContratti.Enabled = False

                    End If
                End If
            End If

            ' Closed on every path that opened the connection, including after failed queries.
            Connessione.Close()
        Else
            ' Connection failed: the SIDs the control was loaded with are restored, so the denied
            ' items carry them.
            Me.SIDContratto = SIDContrattoIniziale
            Me.SIDPriorità = SIDPrioritàIniziale
            Me.SIDCopertura = SIDCoperturaIniziale

            BloccaContrattoNegato()

            ' Both combos were cleared at the top of the handler, so each denied item added here
            ' is that combo's only entry.
            Dim ImageControlItem As New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDPriorità
            ImageComboTipiPriorità.AddItem(ImageControlItem)
            ImageComboTipiPriorità.Enabled = False

            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDCopertura
            ImageComboTipiCopertura.AddItem(ImageControlItem)
            ImageComboTipiCopertura.Enabled = False
        End If

        ' Index 0 is selected on every path, with FinestraInCaricamento lowered. Any
        ' SelectedIndexChanged this raises therefore runs the priority and coverage handlers in
        ' full.
        ImageComboTipiPriorità.SelectedIndex = 0
        ImageComboTipiCopertura.SelectedIndex = 0
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Shows the denied contract item, selected without rerunning the reload, and locks the
    ''' contract combo, after a failed contract lookup or connection. The caller sets the SIDs.
    ''' </summary>
    Private Sub BloccaContrattoNegato()
        Dim ImageControlItem As New ImageControlItem

        ' Replaces the contract type text with the denied text in red.
        LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
        LabelTipoContratto.ForeColor = Color.Red

        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
        ' Tagged with the SID the caller set: GUID_SISTEMA after a failed query, the loaded
        ' contract after a failed connection.
        ImageControlItem.Tag = Me.SIDContratto
        ImageComboContratti.AddItem(ImageControlItem)
        Me.FinestraInCaricamento = True
        ' The denied item is appended after the real contracts, so the last index selects it. The
        ' guard keeps ImageComboContratti_SelectedIndexChanged from reloading.
        ImageComboContratti.SelectedIndex = ImageComboContratti.Items.Count - 1
        Me.FinestraInCaricamento = False
        ' The real contracts stay in the list, but the combo is locked so none of them can be
        ' picked.
        ImageComboContratti.Enabled = False
    End Sub

    Private Sub ImageComboFornitori_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFornitori.Load
    End Sub

    Private Sub ImageComboFornitori_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboFornitori.SelectedIndexChanged
        ' Suppliers have no dependants; only the tag is stored.
        If FinestraInCaricamento = False Then
            SIDFornitore = ImageComboFornitori.SelectedItem.Tag
        End If
        ModificaValori()
    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        ' Support groups also have no dependants; only the tag is stored.
        If FinestraInCaricamento = False Then
            SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        End If
        ModificaValori()
    End Sub

    Private Sub ImageComboModelliHardware_Load(sender As Object, e As EventArgs) Handles ImageComboModelliHardware.Load

    End Sub

    ''' <summary>
    ''' Loads part number and notes for the picked model, then refreshes the accessories button and
    ''' the model's documents. The refreshes run even while loading, using the SID fields and the
    ''' combos' selections as they stand then.
    ''' </summary>
    Private Sub ImageComboModelliHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean

        If FinestraInCaricamento = False Then

            ' All three SIDs are reread from the combos so the query and the refreshes below use
            ' what is shown.
            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ErroreConnessioneAD = True

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                ' The query matches at most one model, since it filters on all four SIDs.
                StringaSQL = "Select PartNumber, NoteModello"
                StringaSQL += " from ModelliHardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL += "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL += "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD
                        ' The Finally closes the reader and the connection even if reading a value
                        ' throws. The later AziendaC.Close() is then a second close, which
                        ' SqlConnection accepts without error.
                        Try

                        ' No row for the model blanks both values.
                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            .Read()

                            PartNumber = Trim(.GetString(0))
                            NoteModello = Trim(.GetString(1))

                        Else
                            'Non c'e' nemmeno un Record...

                            PartNumber = ""
                            NoteModello = ""

                        End If

                        Finally
                        .Close()
                        AziendaC.Close()
                        End Try

                    End With

                Else
                    '...il DataReader ha prodotto un Errore

                    PartNumber = ""
                    ' A failed query also blanks both values; a failed connection has no branch
                    ' and leaves them as they were.
                    NoteModello = ""

                End If

                AziendaC.Close()

            End If

        End If

        ' The boxes are filled on every call, including while loading, from whatever PartNumber
        ' and NoteModello hold at that moment.
        TextBoxPartNumber.Text = PartNumber
        TextBoxNoteModello.Text = NoteModello

        ' The accessories button follows the model's accessories from the SID fields, which during
        ' loading are not refreshed from the combos here.
        If ModuloFunzioni.ModelloHardwareConHaAccessori(NomeServer_internal,
                                                        NomeDataBase_internal,
                                                        ConnectionTimeOut_internal,
                                                        SIDOrganizzazione_internal,
                                                        SIDTipoHardware,
                                                        SIDProduttoreHardware,
                                                        SIDModelloHardware) = True Then

            ButtonAccessori.Enabled = True

        Else

            ButtonAccessori.Enabled = False

        End If

        ' The documents list reads the combos' tags directly rather than the fields, so during
        ' loading it still follows the shown selection.
        ElencoDocumentiModelloHardware.CaricaDocumentiModelloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ImageComboTipiHardware.SelectedItem.Tag, ImageComboProduttoriHardware.SelectedItem.Tag, ImageComboModelliHardware.SelectedItem.Tag)

        ' Repeats the assignment made at the top of the guarded block with the same tag.
        If FinestraInCaricamento = False Then

            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

        End If

        ModificaValori()
    End Sub

    Private Sub ImageComboProduttoriHardware_Load(sender As Object, e As EventArgs) Handles ImageComboProduttoriHardware.Load

    End Sub

    ''' <summary>
    ''' Reloads the models of the picked type and producer. Each model item takes the hardware
    ''' type's icon, and the failures lock the combos through BloccaTipoProduttoreNegati.
    ''' </summary>
    Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean


        Dim SIDModello As Guid
        Dim ImageItem As ImageControlItem

        If FinestraInCaricamento = False Then

            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

            ' The model combo is cleared and re-enabled before the query; the empty and failure
            ' branches below disable it again.
            ImageComboModelliHardware.Clear()
            ImageComboModelliHardware.Enabled = True

            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ' On a failed open, the loaded type, producer and model are restored and locked.
                ErroreConnessioneAD = True

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                ' Ordered by description, so the first model alphabetically becomes the selected
                ' default.
                StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
                StringaSQL += " from ModelliHardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL += "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL += " order by DescrizioneModello"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD

                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            Do While .Read()
                                SIDModello = .GetGuid(0)
                                DescrizioneModello = Trim(.GetString(1))

                                ImageItem = New ImageControlItem()
                                ' Models have no icon of their own; the selected hardware type's
                                ' image is reused.
                                ImageItem.Image = ImageComboTipiHardware.SelectedItem.Image

                                If SIDModello = GUID_SISTEMA Then

                                    ImageItem.Text = My.Resources.Modello_non_definito
                                    ImageItem.Tag = GUID_SISTEMA

                                Else

                                    ImageItem.Text = DescrizioneModello
                                    ImageItem.Tag = SIDModello

                                End If

                                ImageComboModelliHardware.AddItem(ImageItem)

                                ' Keeps the first model in description order selected; its tag is
                                ' stored just below.
                                ImageComboModelliHardware.SelectedIndex = 0
                            Loop

                            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

                        Else
                            'Non c'e' nemmeno un Record...

                            ImageComboModelliHardware.Enabled = False

                            ' No models: the model combo is disabled and SIDModelloHardware
                            ' becomes GUID_NULLO.
                            SIDModelloHardware = GUID_NULLO
                        End If

                        .Close()

                    End With

                Else
                    '...il DataReader ha prodotto un Errore
                    SIDTipoHardware = GUID_SISTEMA
                    ' A failed query sets all three SIDs to GUID_SISTEMA, so the type reselection
                    ' and both denied items carry that value.
                    SIDProduttoreHardware = GUID_SISTEMA
                    SIDModelloHardware = GUID_SISTEMA

                    BloccaTipoProduttoreNegati()

                End If

                AziendaC.Close()

            Else

                ' A failed connection restores the SIDs the control was loaded with.
                SIDTipoHardware = SIDTipoHardwareIniziale
                SIDProduttoreHardware = SIDProduttoreHardwareIniziale
                SIDModelloHardware = SIDModelloHardwareIniziale
                BloccaTipoProduttoreNegati()

            End If

        End If

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Reselects the type held in SIDTipoHardware, shows the denied producer and model items and
    ''' locks the three combos, after a failed model lookup or connection.
    ''' </summary>
    Private Sub BloccaTipoProduttoreNegati()
        Dim Cont As Integer
        Dim ImageItem As ImageControlItem

        ' Raised before the type selection is moved, so the combos' handlers return at
        ' once instead of running their own queries. It is lowered once the combos are
        ' locked.
        FinestraInCaricamento = True

        ' Tags are compared as strings; with no match the type selection is left where it is.
        For Cont = 0 To ImageComboTipiHardware.Items.Count - 1

            If ImageComboTipiHardware.Items(Cont).Tag.ToString = SIDTipoHardware.ToString Then

                ImageComboTipiHardware.SelectedIndex = Cont

            End If

        Next

        ' The producer combo is cleared here, while the model combo was already cleared by the
        ' caller, so each denied item below is index 0.
        ImageComboProduttoriHardware.Clear()

        ImageItem = New ImageControlItem()
        ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        ImageItem.Text = My.Resources.ACCESSO_NEGATO
        ' Tagged with the SID the caller set: GUID_SISTEMA or the loaded value.
        ImageItem.Tag = SIDProduttoreHardware

        ImageComboProduttoriHardware.AddItem(ImageItem)

        ImageComboProduttoriHardware.SelectedIndex = 0

        ImageItem = New ImageControlItem()
        ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        ImageItem.Text = My.Resources.ACCESSO_NEGATO
        ImageItem.Tag = SIDModelloHardware

        ImageComboModelliHardware.AddItem(ImageItem)

        ImageComboModelliHardware.SelectedIndex = 0

        ' All three combos are locked before the guard is lowered.
        ImageComboTipiHardware.Enabled = False
        ImageComboProduttoriHardware.Enabled = False
        ImageComboModelliHardware.Enabled = False

        FinestraInCaricamento = False
    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.Load
    End Sub

    ''' <summary>
    ''' A new coverage redraws the graph for the current contract and that coverage.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
            DisegnaGrafico(SIDOrganizzazione_internal, SIDContratto, SIDCopertura)
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' The three flag combos below only store their tags; nothing depends on them here.
    ''' </summary>
    Private Sub ImageComboTipiFlag1Hardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1Hardware.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDFlag1Hardware = ImageComboTipiFlag1Hardware.SelectedItem.Tag

        End If

        ModificaValori()
    End Sub

    Private Sub ImageComboTipiFlag2Hardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag2Hardware.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDFlag2Hardware = ImageComboTipiFlag2Hardware.SelectedItem.Tag

        End If

        ModificaValori()
    End Sub

    Private Sub ImageComboTipiFlag3Hardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag3Hardware.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDFlag3Hardware = ImageComboTipiFlag3Hardware.SelectedItem.Tag

        End If

        ModificaValori()
    End Sub

    Private Sub ImageComboTipiHardware_Load(sender As Object, e As EventArgs) Handles ImageComboTipiHardware.Load

    End Sub

    ''' <summary>
    ''' Reloads the producers of the picked hardware type and clears the models. A failed query
    ''' locks with GUID_SISTEMA, and a failed connection restores the loaded SIDs, both through
    ''' BloccaTipoHardwareNegato.
    ''' </summary>
    Private Sub ImageComboTipiHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged

        Dim ConnessioneAlServer As SqlClient.SqlConnection
        Dim RecordsetDati As SqlClient.SqlDataReader
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim SIDTestoComboProduttore As Guid
        Dim NuovoElemento As ImageControlItem

        If FinestraInCaricamento = False Then

            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag

            'Prima del caricamento pulisco le Image Combo e abilito quella dei produttori
            ImageComboProduttoriHardware.Clear()
            ImageComboModelliHardware.Clear()
            ' Only the producer combo is re-enabled here. The model combo is re-enabled by
            ' ImageComboProduttoriHardware_SelectedIndexChanged when it loads models.
            ImageComboProduttoriHardware.Enabled = True

            'Apro il database
            ConnessioneAlServer = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneAlServer.Open()
            Catch Ex As Exception
                ErroreConnessione = True
                Dim MiaStringa As String = Ex.Message
            End Try
            If ErroreConnessione = False Then

                'Leggo i produttori appartenenti al Tipo Hardware prescelto
                StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
                ' Producers belong to a hardware type, so the list is filtered by organisation and
                ' type and ordered by description.
                StringaSQL += " from ProduttoriHardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL += " order by DescrizioneProduttore"
                Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneAlServer)
                Try
                    RecordsetDati = Comando.ExecuteReader
                Catch Ex As Exception
                    ErroreComando = True
                    Dim MiaStringa As String = Ex.Message
                End Try
                If ErroreComando = False Then
                    With RecordsetDati
                        If .HasRows = True Then
                            Do While .Read

                                SIDTestoComboProduttore = .GetGuid(0)
                                DescrizioneProduttore = Trim(.GetString(1))
                                NuovoElemento = New ImageControlItem
                                ' Producer items reuse the hardware type's icon, as model items
                                ' do.
                                NuovoElemento.Image = ImageComboTipiHardware.SelectedItem.Image
                                If SIDTestoComboProduttore = GUID_SISTEMA Then
                                    NuovoElemento.Text = My.Resources.Produttore_non_definito
                                    NuovoElemento.Tag = GUID_SISTEMA
                                Else
                                    NuovoElemento.Text = DescrizioneProduttore
                                    NuovoElemento.Tag = SIDTestoComboProduttore
                                End If
                                ImageComboProduttoriHardware.AddItem(NuovoElemento)
                                ImageComboProduttoriHardware.SelectedIndex = 0

                            Loop

                            ' The first producer in description order becomes the default. This
                            ' handler does not load the models itself; the producer handler does.
                            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

                        Else

                            ImageComboProduttoriHardware.Enabled = False
                            ImageComboModelliHardware.Enabled = False
                            ' No producers: both lower combos are disabled and both lower SIDs
                            ' become GUID_NULLO.
                            SIDProduttoreHardware = GUID_NULLO
                            SIDModelloHardware = GUID_NULLO

                        End If

                        'Libero la memoria
                        .Close()
                    End With
                Else
                    ' A failed query sets all three SIDs to GUID_SISTEMA before locking.
                    SIDTipoHardware = GUID_SISTEMA
                    SIDProduttoreHardware = GUID_SISTEMA
                    SIDModelloHardware = GUID_SISTEMA
                    BloccaTipoHardwareNegato()
                End If

                'Chiudo la connessione
                ConnessioneAlServer.Close()
            Else
                ' A failed connection restores the SIDs the control was loaded with before
                ' locking.
                SIDTipoHardware = SIDTipoHardwareIniziale
                SIDProduttoreHardware = SIDProduttoreHardwareIniziale
                SIDModelloHardware = SIDModelloHardwareIniziale
                BloccaTipoHardwareNegato()
            End If
        End If

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Reselects the type held in SIDTipoHardware, shows the denied producer item and locks both
    ''' combos, after a failed producer lookup or connection.
    ''' </summary>
    Private Sub BloccaTipoHardwareNegato()
        Dim Gruppo As Integer
        Dim NuovoElemento As ImageControlItem

        ' Raised so moving the type selection and selecting the denied producer do not re-enter
        ' the handlers.
        FinestraInCaricamento = True
        For Gruppo = 0 To ImageComboTipiHardware.Items.Count - 1
            If ImageComboTipiHardware.Items(Gruppo).Tag.ToString = SIDTipoHardware.ToString Then
                ImageComboTipiHardware.SelectedIndex = Gruppo
            End If
        Next
        NuovoElemento = New ImageControlItem
        With NuovoElemento
            .Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            .Text = My.Resources.ACCESSO_NEGATO
            .Tag = SIDProduttoreHardware
        End With
        ' The caller cleared the producer combo, so the denied item is index 0. No model item is
        ' added; the model combo stays as the caller cleared it.
        ImageComboProduttoriHardware.AddItem(NuovoElemento)
        ImageComboProduttoriHardware.SelectedIndex = 0
        ' Unlike BloccaTipoProduttoreNegati, the guard is lowered before the combos are disabled,
        ' and the model combo is not disabled here.
        FinestraInCaricamento = False
        ImageComboTipiHardware.Enabled = False
        ImageComboProduttoriHardware.Enabled = False
    End Sub

    Private Sub ImageComboTipiPriorità_Load(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.Load
    End Sub

    ''' <summary>
    ''' Reads the response and fix minutes that the selected contract sets for the picked priority.
    ''' A missing row gives 0 and 0, and a failed query or connection marks the priority as denied.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged

        Dim ConnessioneAlServer As SqlClient.SqlConnection
        Dim RecordsetDati As SqlClient.SqlDataReader
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean


        If FinestraInCaricamento = False Then

            ' The contract SID is reread too, so the lookup pairs the priority with the contract
            ' shown.
            SIDContratto = ImageComboContratti.SelectedItem.Tag
            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            'Apro il database
            ConnessioneAlServer = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneAlServer.Open()
            Catch Ex As Exception
                ' A failed connection is handled as a failed lookup.
                ErroreConnessione = True
                Dim MiaStringa As String = Ex.Message
            End Try
            If ErroreConnessione = False Then

                'Leggo le tempistiche attese per contratto e priorità
                StringaSQL = "Select MinutiResponse, MinutiFix"
                ' The table is keyed by organisation, contract and priority, so at most one row is
                ' expected.
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                StringaSQL += "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneAlServer)
                Try
                    RecordsetDati = Comando.ExecuteReader
                Catch Ex As Exception
                    ErroreComando = True
                    Dim MiaStringa As String = Ex.Message
                End Try
                If ErroreComando = False Then
                    With RecordsetDati
                        ' Example: a row with 30 and 240 shows 30 response minutes and 240 fix
                        ' minutes; no row shows 0 and 0.
                        If .HasRows = True Then
                            .Read()
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        'Libero la memoria
                        .Close()
                    End With
                Else

                    ' ImpostaPrioritàNegata also zeroes the minutes, so the labels below show 0.
                    ImpostaPrioritàNegata()

                End If

                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                'Chiudo la connessione
                ConnessioneAlServer.Close()
            Else
                ' The connection failure is handled the same way as a failed query, including the
                ' labels.
                ImpostaPrioritàNegata()
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
            End If
        End If

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Adds the forbidden-priority item after a failed priority lookup or connection.
    ''' </summary>
    Private Sub ImpostaPrioritàNegata()
        Dim NuovoElemento As ImageControlItem

        NuovoElemento = New ImageControlItem
        With NuovoElemento
            .Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            ' SIDPriorità becomes GUID_NULLO before the item is built, so both the text and the
            ' tag below take that value.
            SIDPriorità = GUID_NULLO
            ' The text is the Guid's string form, not the ACCESSO_NEGATO text the other denied
            ' items use.
            .Text = SIDPriorità.ToString
            .Tag = SIDPriorità
        End With
        ' The item is appended to the priorities already in the combo, and the selection is not
        ' moved, so the combo still shows the picked priority while it is disabled.
        ImageComboTipiPriorità.AddItem(NuovoElemento)
        ImageComboTipiPriorità.Enabled = False

        ' Zeroed so the callers' label updates show 0 after the denial.
        MinutiResponse = 0
        MinutiFix = 0
    End Sub

    Private Sub TextBoxDescrizioneHardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneHardware.TextChanged
        If FinestraInCaricamento = False Then
            DescrizioneHardware = Trim(TextBoxDescrizioneHardware.Text)
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxDominioWorkgroup_LostFocus(sender As Object, e As EventArgs) Handles TextBoxDominioWorkgroup.LostFocus
        ' Normalised by ControlloOggettoHardware300.ConvertiADominioNetBIOS when the box is left.
        ' The new text raises TextChanged, which stores it upper-cased.
        TextBoxDominioWorkgroup.Text = ControlloOggettoHardware300.ConvertiADominioNetBIOS(Trim(TextBoxDominioWorkgroup.Text))
    End Sub

    ''' <summary>
    ''' The field is always stored upper-cased and trimmed, whatever case the box shows.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        If FinestraInCaricamento = False Then
            DominioWorkgroupInterno = UCase(Trim(TextBoxDominioWorkgroup.Text))
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' The expiry is recomputed when the months box is left, not on every keystroke.
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_LostFocus(sender As Object, e As EventArgs) Handles TextBoxDurataGaranziaMesi.LostFocus
        If FinestraInCaricamento = False Then
            MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)
        End If
    End Sub

    Private Sub TextBoxDurataGaranziaMesi_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDurataGaranziaMesi.TextChanged
        If FinestraInCaricamento = False Then
            ' Val reads the leading number, e.g. "12abc" gives 12. Example: "300" shows the
            ' message and writes "255". That write re-enters this handler, which stores 255, and
            ' the outer call then stores 255 again.
            If Val(TextBoxDurataGaranziaMesi.Text) > 255 Then
                MsgBox(My.Resources.La_durata_della_garanzia_non_può_superare_i_255_mesi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 255
            End If
            ' Example: "-5" shows the message and writes "0"; the re-entrant call stores 0.
            If Val(TextBoxDurataGaranziaMesi.Text) < 0 Then
                MsgBox(My.Resources.La_durata_della_garanzia_non_può_essere_inferiore_a_zero, MsgBoxStyle.Critical, My.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 0
            End If
            ' After the clamps above, the value is between 0 and 255, so Math.Abs does not change
            ' it.
            DurataGaranziaMesi = Math.Abs(Val(TextBoxDurataGaranziaMesi.Text))
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxIMEI_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIMEI.TextChanged

        If FinestraInCaricamento = False Then

            IMEI = Trim(TextBoxIMEI.Text)

        End If

        ModificaValori()
    End Sub

    Private Sub TextBoxIndirizzoIPv4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv4.LostFocus

        If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then

            ' Spaces are removed only from non-blank text; the change re-enters TextChanged, which
            ' stores the result.
            TextBoxIndirizzoIPv4.Text = TogliCaratteriDaStringa(TextBoxIndirizzoIPv4.Text, " ")

        End If

    End Sub

    Private Sub TextBoxIndirizzoIPv4_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIPv4.TextChanged
        If FinestraInCaricamento = False Then
            IndirizzoIPv4 = Trim(TextBoxIndirizzoIPv4.Text)
        End If
        ModificaValori()

        ' The remote-controls control gets the raw NetBIOS name and both addresses on every
        ' change, including while loading.
        ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIPv4.Text, TextBoxIndirizzoIPv6.Text)
    End Sub

    Private Sub TextBoxIndirizzoIPv6_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIPv6.TextChanged
        If FinestraInCaricamento = False Then
            IndirizzoIPv6 = Trim(TextBoxIndirizzoIPv6.Text)
        End If
        ModificaValori()

        ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIPv4.Text, TextBoxIndirizzoIPv6.Text)
    End Sub

    ''' <summary>
    ''' Same space stripping as for IPv4.
    ''' </summary>
    Private Sub TextBoxIndirizzoIPv6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv6.LostFocus
        If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
            TextBoxIndirizzoIPv6.Text = TogliCaratteriDaStringa(TextBoxIndirizzoIPv6.Text, " ")
        End If
    End Sub

    ''' <summary>
    ''' Upper-cased on leave; TextChanged stores the same upper-cased value either way.
    ''' </summary>
    Private Sub TextBoxIndirizzoMAC_LostFocus(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.LostFocus
        TextBoxIndirizzoMAC.Text = UCase(Trim(TextBoxIndirizzoMAC.Text))
    End Sub

    Private Sub TextBoxIndirizzoMAC_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.TextChanged
        If FinestraInCaricamento = False Then
            IndirizzoMACInterno = UCase(Trim(TextBoxIndirizzoMAC.Text))
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxLinguaSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLinguaSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            LinguaSistemaOperativo = Trim(TextBoxLinguaSistemaOperativo.Text)
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxMSISDN_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMSISDN.TextChanged

        If FinestraInCaricamento = False Then

            MSISDN = Trim(TextBoxMSISDN.Text)

        End If

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Stores the typed matricola. The box turns yellow and the copy button is enabled when a
    ''' detected value exists and differs after trimming and ignoring case. Example: typed "A1"
    ''' against detected "a1 " stays white.
    ''' </summary>
    Private Sub TextBoxMatricola_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMatricola.TextChanged
        If FinestraInCaricamento = False Then
            Matricola = Trim(TextBoxMatricola.Text)

            If Trim(TextBoxMatricolaRilevata.Text) <> "" And
                Trim(UCase(TextBoxMatricola.Text)) <> Trim(UCase(TextBoxMatricolaRilevata.Text)) Then

                TextBoxMatricola.BackColor = Color.Yellow

                ' Only enabled here; a later match does not disable it, but
                ' ButtonCopiaMatricola_Click does.
                ButtonCopiaMatricola.Enabled = True

            Else

                ' A matching or blank detected value restores the normal colour.
                TextBoxMatricola.BackColor = System.Drawing.SystemColors.Window

            End If
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Upper-cased on leave only when not blank; TextChanged stores the upper-cased form
    ''' regardless.
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.LostFocus

        If Trim(TextBoxNomeNetBIOS.Text) <> "" Then

            TextBoxNomeNetBIOS.Text = UCase(Trim(TextBoxNomeNetBIOS.Text))

        End If

    End Sub

    Private Sub TextBoxNomeNetBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        If FinestraInCaricamento = False Then
            NomeNetBIOSInterno = UCase(Trim(TextBoxNomeNetBIOS.Text))
        End If
        ModificaValori()

        ' As for the IP addresses, the remote controls follow every change of the name.
        ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIPv4.Text, TextBoxIndirizzoIPv6.Text)
    End Sub

    Private Sub TextBoxNomeSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            NomeSistemaOperativo = Trim(TextBoxNomeSistemaOperativo.Text)
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxNote_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNote.TextChanged
        If FinestraInCaricamento = False Then
            Note = Trim(TextBoxNote.Text)
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxNoteFlag1Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag1Hardware.TextChanged

        If FinestraInCaricamento = False Then

            NoteFlag1Hardware = Trim(TextBoxNoteFlag1Hardware.Text)

        End If

        ModificaValori()
    End Sub

    Private Sub TextBoxNoteFlag2Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag2Hardware.TextChanged

        If FinestraInCaricamento = False Then

            NoteFlag2Hardware = Trim(TextBoxNoteFlag2Hardware.Text)

        End If

        ModificaValori()
    End Sub

    Private Sub TextBoxNoteFlag3Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag3Hardware.TextChanged

        If FinestraInCaricamento = False Then

            NoteFlag3Hardware = Trim(TextBoxNoteFlag3Hardware.Text)

        End If

        ModificaValori()
    End Sub

    Private Sub TextBoxNumeroBolla_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroBolla.TextChanged
        If FinestraInCaricamento = False Then
            NumeroBolla = Trim(TextBoxNumeroBolla.Text)
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxNumeroCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroCPU.TextChanged
        If FinestraInCaricamento = False Then
            ' Val returns a Double, and NumeroCPU takes it by implicit conversion; "abc" gives 0
            ' without an error.
            Try
                NumeroCPU = Val(TextBoxNumeroCPU.Text)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ' When that conversion throws, NumeroCPU becomes Short.MaxValue (32767) and is
                ' written back to the box, which re-enters this handler.
                NumeroCPU = Short.MaxValue
                TextBoxNumeroCPU.Text = NumeroCPU
            End Try
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxNumeroCore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroCore.TextChanged
        If FinestraInCaricamento = False Then
            Try
                NumeroCore = Val(TextBoxNumeroCore.Text)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                NumeroCore = Short.MaxValue
                TextBoxNumeroCore.Text = NumeroCore
            End Try
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxNumeroVCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroVCPU.TextChanged
        If FinestraInCaricamento = False Then
            Try
                NumeroVCPU = Val(TextBoxNumeroVCPU.Text)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                NumeroVCPU = Short.MaxValue
                TextBoxNumeroVCPU.Text = NumeroVCPU
            End Try
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxPUK_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPUK.TextChanged

        If FinestraInCaricamento = False Then

            PUK = Trim(TextBoxPUK.Text)

        End If

        ModificaValori()
    End Sub

    Private Sub TextBoxPasswordBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPasswordBIOS.TextChanged
        If FinestraInCaricamento = False Then
            PasswordBIOS = Trim(TextBoxPasswordBIOS.Text)
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' While the box has focus it shows the plain number, e.g. 16384.
    ''' </summary>
    Private Sub TextBoxRAM_GotFocus(sender As Object, e As EventArgs) Handles TextBoxRAM.GotFocus
        TextBoxRAM.Text = RAM
    End Sub

    Private Sub TextBoxRAM_LostFocus(sender As Object, e As EventArgs) Handles TextBoxRAM.LostFocus
        ' On leave it shows the number with group separators of the current culture, e.g. 16384
        ' gives "16,384" or "16.384"; the format gives an empty string for 0.
        TextBoxRAM.Text = Format(RAM, "#,###")
    End Sub

    ''' <summary>
    ''' Commas and dots are stripped before Val, so both culture forms parse back: "16.384" gives
    ''' "16384", which is 16384, and an empty box gives 0. The GotFocus and LostFocus writes also
    ''' pass through here with the same value.
    ''' </summary>
    Private Sub TextBoxRAM_TextChanged(sender As Object, e As EventArgs) Handles TextBoxRAM.TextChanged
        If FinestraInCaricamento = False Then
            'L'unico modo è quello di convertire la StringaRAM in long
            RAM = Val(TogliCaratteriDaStringa(TextBoxRAM.Text, ",.")) 'Il carattere virgola e il punto sono consentiti e poi tolti
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Same yellow and copy-button rule as the matricola, for the serial number.
    ''' </summary>
    Private Sub TextBoxSerialNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSerialNumber.TextChanged
        If FinestraInCaricamento = False Then
            SerialNumber = Trim(TextBoxSerialNumber.Text)

            If Trim(TextBoxSerialNumberRilevato.Text) <> "" And
                Trim(UCase(TextBoxSerialNumber.Text)) <> Trim(UCase(TextBoxSerialNumberRilevato.Text)) Then

                TextBoxSerialNumber.BackColor = Color.Yellow

                ButtonCopiaSerialNumber.Enabled = True

            Else

                TextBoxSerialNumber.BackColor = System.Drawing.SystemColors.Window

            End If
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxServicePackSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxServicePackSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            ServicePackSistemaOperativo = Trim(TextBoxServicePackSistemaOperativo.Text)
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxTipoCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTipoCPU.TextChanged
        If FinestraInCaricamento = False Then
            TipoCPU = Trim(TextBoxTipoCPU.Text)
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Parses the typed UUID and flags a difference from the detected one in the same way as the
    ''' matricola.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUUID.TextChanged
        If FinestraInCaricamento = False Then
            ' Text that is not a valid Guid, including partial typing, is ignored, and UUID keeps
            ' its last valid value; the colour check below still compares the raw texts.
            Try
                UUID = New Guid(Trim(TextBoxUUID.Text))
            Catch EX As Exception
            End Try

            If Trim(TextBoxUUIDRilevato.Text) <> "" And
               Trim(UCase(TextBoxUUID.Text)) <> Trim(UCase(TextBoxUUIDRilevato.Text)) Then

                TextBoxUUID.BackColor = Color.Yellow

                ButtonCopiaUUID.Enabled = True

            Else

                TextBoxUUID.BackColor = System.Drawing.SystemColors.Window

            End If
        End If
        ModificaValori()
    End Sub

    ''' <summary>
    ''' A new detected UUID only calls ModificaValori; the typed box's colour and the copy button
    ''' are not recomputed here.
    ''' </summary>
    Private Sub TextBoxUUIDRilevato_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUUIDRilevato.TextChanged
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Same plain-number editing as the RAM box, for the CPU speed.
    ''' </summary>
    Private Sub TextBoxVelocitàCPU_GotFocus(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.GotFocus
        TextBoxVelocitàCPU.Text = VelocitàCPU
    End Sub

    Private Sub TextBoxVelocitàCPU_LostFocus(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.LostFocus
        ' Example: 2400 shows "2,400" or "2.400" depending on culture.
        TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")
    End Sub

    ''' <summary>
    ''' As for RAM, separators are stripped before Val, so "2.400" is stored as 2400.
    ''' </summary>
    Private Sub TextBoxVelocitàCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.TextChanged
        If FinestraInCaricamento = False Then
            'L'unico modo è quello di convertire la StringaVelocitàCPU (in rappresentazione locale) in long
            VelocitàCPU = Val(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",.")) 'Il carattere virgola e il punto sono consentiti e poi tolti
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxVersioneBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVersioneBIOS.TextChanged
        If FinestraInCaricamento = False Then
            VersioneBIOS = Trim(TextBoxVersioneBIOS.Text)
        End If
        ModificaValori()
    End Sub

    Private Sub TextBoxVersioneSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVersioneSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            VersioneSistemaOperativo = Trim(TextBoxVersioneSistemaOperativo.Text)
        End If
        ModificaValori()
    End Sub

End Class

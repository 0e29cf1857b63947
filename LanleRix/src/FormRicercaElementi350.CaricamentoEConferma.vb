' Sets up a search dialog whose tab pages cover hardware, workstations, tickets, enterprise
' services, suppliers and contracts, then turns the user's choice into a search request. On Load
' the form localizes its captions, makes labels transparent, empties every text box, numbers the
' tab order with one running counter and puts every search-mode combo on its first entry. If the
' configuration read from the current server and database is SMALLBUSINESS, the ticket page is
' removed. Shown only hands focus to AttivaFocus. OK reads the active page, sets
' TipoQueryRicerca_internal, and checks that at least one of that page's *_internal values is
' filled; if so it calls the matching CompilaStringheQuery method and closes, otherwise it shows
' an error.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.My.Resources
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura

Partial Public Class FormRicercaElementi350
    Inherits System.Windows.Forms.Form

#Region "EVENTI MAIN FORM"

    ''' <summary>
    ''' Runs once before the form is first displayed. The order of steps matters: captions are
    ''' localized first, while every tab page still exists, and the ticket page is removed only as
    ''' the last step. Everything in between only resets appearance and input state, so the form
    ''' opens blank each time it is loaded.
    ''' </summary>
    Private Sub FormRicercaElementi350_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '
        'globalizzo tutte le stringhe degli oggetti dei controlli
        '
        GlobalizzaControlli()
        '
        LabelConnessioneCorrente1.BackColor = System.Drawing.Color.Transparent
        ' Only BackColor changes in these blocks. The label captions were already filled by
        ' GlobalizzaControlli at the top of this handler, and this block covers the connection and
        ' search-scope labels above the tab control.
        LabelAmbitoRicerca.BackColor = System.Drawing.Color.Transparent

        '
        'ricerca hardware
        '
        LabelDescrizioneHardware.BackColor = System.Drawing.Color.Transparent
        LabelSerialNumber.BackColor = System.Drawing.Color.Transparent
        LabelSerialNumber2.BackColor = System.Drawing.Color.Transparent
        LabelMatricola.BackColor = System.Drawing.Color.Transparent
        LabelCodiceDocumento.BackColor = System.Drawing.Color.Transparent
        LabelDataDocumento.BackColor = System.Drawing.Color.Transparent
        LabelDominioWorkgroup.BackColor = System.Drawing.Color.Transparent
        LabelNomeNetBIOS.BackColor = System.Drawing.Color.Transparent
        LabelNote.BackColor = System.Drawing.Color.Transparent
        LabelPartNumber.BackColor = System.Drawing.Color.Transparent
        LabelUUID.BackColor = System.Drawing.Color.Transparent
        LabelIMEI.BackColor = System.Drawing.Color.Transparent
        LabelIMEI2.BackColor = System.Drawing.Color.Transparent
        LabelPUK.BackColor = System.Drawing.Color.Transparent
        LabelMSISDN.BackColor = System.Drawing.Color.Transparent
        LabelMACAddress.BackColor = System.Drawing.Color.Transparent
        LabelIPAddress.BackColor = System.Drawing.Color.Transparent
        '
        'setto a blank tutte le textbox per evitare di ripercorrere varie query con input non nulli
        '
        TextBoxDescrizioneHardware.Text = ""
        ' Text boxes on every page are emptied, including pages the user may never open. This
        ' keeps leftover designer text from counting as search input on any page.
        TextBoxSerialNumber.Text = ""
        TextBoxSerialNumber2.Text = ""
        TextBoxMatricola.Text = ""
        TextBoxNumeroBolla.Text = ""
        TextBoxDataBolla.Text = ""
        TextBoxDominioWorkgroup.Text = ""
        TextBoxNomeNetBIOS.Text = ""
        TextBoxNote.Text = ""
        TextBoxPartNumber.Text = ""
        TextBoxUUID.Text = ""
        TextBoxIMEI.Text = ""
        TextBoxIMEI2.Text = ""
        TextBoxPUK.Text = ""
        TextBoxMSISDN.Text = ""
        TextBoxMACAddress.Text = ""
        TextBoxIPAddress.Text = ""
        '
        'ricerca postazioni
        '
        LabelDescrizionePostazione.BackColor = System.Drawing.Color.Transparent
        LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.Transparent
        LabelTelefono.BackColor = System.Drawing.Color.Transparent
        LabelTelefono2.BackColor = System.Drawing.Color.Transparent
        LabelTelefonoMobile.BackColor = System.Drawing.Color.Transparent
        LabelTelefonoFax.BackColor = System.Drawing.Color.Transparent
        LabelTelefonoAbitazione.BackColor = System.Drawing.Color.Transparent
        LabelTelefonoAbitazione2.BackColor = System.Drawing.Color.Transparent
        LabeleMail.BackColor = System.Drawing.Color.Transparent
        LabelDipartimento.BackColor = System.Drawing.Color.Transparent
        LabelNotePostazione.BackColor = System.Drawing.Color.Transparent
        '
        'setto a blank tutte le textbox per evitare di ripercorrere varie query con input non nulli
        '
        TextBoxDescrizionePostazione.Text = ""
        TextBoxUtenteDominioAssociato.Text = ""
        TextBoxTelefono.Text = ""
        TextBoxTelefono2.Text = ""
        TextBoxTelefonoMobile.Text = ""
        TextBoxTelefonoFax.Text = ""
        TextBoxTelefonoAbitazione.Text = ""
        TextBoxTelefonoAbitazione2.Text = ""
        TextBoxeMail.Text = ""
        TextBoxDipartimento.Text = ""
        TextBoxNotePostazione.Text = ""
        '
        'ricerca tickets
        '
        LabelNumeroChiamata.BackColor = System.Drawing.Color.Transparent
        LabelAnnoRiferimento.BackColor = System.Drawing.Color.Transparent
        LabelTitoloProblema.BackColor = System.Drawing.Color.Transparent
        LabelNoteProblema.BackColor = System.Drawing.Color.Transparent
        '
        'setto a blank tutti i txt box per evitare di ripercorrere varie query con input non nulli
        '
        TextBoxNumeroChiamata.Text = ""
        TextBoxAnnoRiferimento.Text = ""
        TextBoxTitoloProblema.Text = ""
        TextBoxNoteProblema.Text = ""
        '
        'ricerca servizio enterprise
        '
        LabelDescrizioneServizioEnterprise.BackColor = System.Drawing.Color.Transparent
        LabelNoteServizioEnterprise.BackColor = System.Drawing.Color.Transparent
        '
        'setto a blank tutti i txt box per evitare di ripercorrere varie query con input non nulli
        '
        TextBoxDescrizioneServizioEnterprise.Text = ""
        TextBoxNoteServizioEnterprise.Text = ""
        '
        'ricerca fornitore
        '
        LabelDescrizioneFornitore.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneIndirizzoFornitore.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTelefonoFornitore.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneEmailFornitore.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneSitoWebFornitore.BackColor = System.Drawing.Color.Transparent
        LabelNoteFornitore.BackColor = System.Drawing.Color.Transparent
        '
        'setto tutti i txt box a blank per evitare di percorrere varie query con input non nulli
        '
        TextBoxDescrizioneFornitore.Text = ""
        TextBoxIndirizzoFornitore.Text = ""
        TextBoxTelefonoFornitore.Text = ""
        TextBoxEmailFornitore.Text = ""
        TextBoxSitoWebFornitore.Text = ""
        TextBoxNoteFornitore.Text = ""
        '
        'ricerca contratto
        '
        LabelDescrizioneContratto.BackColor = System.Drawing.Color.Transparent
        LabelNoteContratto.BackColor = System.Drawing.Color.Transparent
        '
        'setto tutti i txt box a blank per evitare di percorrere varie query con input non nulli
        '
        TextBoxNoteContratto.Text = ""
        TextBoxDescrizioneContratto.Text = ""
        '
        Dim i As Integer = 0
        '
        'evita crash per scambio focus (beta release)
        '
        TextBoxAmbitoRicerca.TabIndex = i
        i += 1
        TabControlRicerca.TabIndex = i
        '
        'ordina tab controls e txt box corrispondenti secondo un determinato tabindex
        '
        i += 1
        ' On each page, every field except the first is preceded by its search-mode combo, so Tab
        ' reaches the combo before the text box. The first fields have no combo: NomeNetBIOS here,
        ' and later the workstation, service, supplier and contract descriptions and the ticket
        ' number.
        TextBoxNomeNetBIOS.TabIndex = i
        i += 1
        ComboBoxTipoRicercaDominioWorkGroup.TabIndex = i
        i += 1
        TextBoxDominioWorkgroup.TabIndex = i
        i += 1
        ComboBoxTipoRicercaSerialNumber.TabIndex = i
        i += 1
        TextBoxSerialNumber.TabIndex = i
        i += 1
        ComboBoxTipoRicercaSerialNumber2.TabIndex = i
        i += 1
        TextBoxSerialNumber2.TabIndex = i
        i += 1
        ComboBoxTipoRicercaMatricola.TabIndex = i
        i += 1
        TextBoxMatricola.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNumeroBolla.TabIndex = i
        i += 1
        TextBoxNumeroBolla.TabIndex = i
        i += 1
        ComboBoxTipoRicercaDataBolla.TabIndex = i
        i += 1
        TextBoxDataBolla.TabIndex = i
        i += 1
        ComboBoxTipoRicercaDescrizioneHardware.TabIndex = i
        i += 1
        TextBoxDescrizioneHardware.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNote.TabIndex = i
        i += 1
        TextBoxNote.TabIndex = i
        i += 1
        ComboBoxTipoRicercaPartNumber.TabIndex = i
        i += 1
        TextBoxPartNumber.TabIndex = i
        i += 1
        ComboBoxTipoRicercaUUID.TabIndex = i
        i += 1
        TextBoxUUID.TabIndex = i
        i += 1
        ComboBoxTipoRicercaIMEI.TabIndex = i
        i += 1
        TextBoxIMEI.TabIndex = i
        i += 1
        ComboBoxTipoRicercaIMEI2.TabIndex = i
        i += 1
        TextBoxIMEI2.TabIndex = i
        i += 1
        ComboBoxTipoRicercaPUK.TabIndex = i
        i += 1
        TextBoxPUK.TabIndex = i
        i += 1
        ComboBoxTipoRicercaMSISDN.TabIndex = i
        i += 1
        TextBoxMSISDN.TabIndex = i
        i += 1
        ComboBoxTipoRicercaMACAddress.TabIndex = i
        i += 1
        TextBoxMACAddress.TabIndex = i
        i += 1
        ComboBoxTipoRicercaIPAddress.TabIndex = i
        i += 1
        TextBoxIPAddress.TabIndex = i
        '
        'postazione
        '
        i += 1
        ' The counter is not reset between pages, so the values stay unique across the whole form.
        ' WinForms compares TabIndex only among controls in the same container, so within each
        ' page only their relative order counts.
        TextBoxDescrizionePostazione.TabIndex = i
        i += 1
        ComboBoxTipoRicercaUtenteDominioAssociato.TabIndex = i
        i += 1
        TextBoxUtenteDominioAssociato.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefono.TabIndex = i
        i += 1
        TextBoxTelefono.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefono2.TabIndex = i
        i += 1
        TextBoxTelefono2.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoMobile.TabIndex = i
        i += 1
        TextBoxTelefonoMobile.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoFax.TabIndex = i
        i += 1
        TextBoxTelefonoFax.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoAbitazione.TabIndex = i
        i += 1
        TextBoxTelefonoAbitazione.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoAbitazione2.TabIndex = i
        i += 1
        TextBoxTelefonoAbitazione2.TabIndex = i
        i += 1
        ComboBoxTipoRicercaEMail.TabIndex = i
        i += 1
        TextBoxeMail.TabIndex = i
        i += 1
        ComboBoxTipoRicercaDipartimento.TabIndex = i
        i += 1
        TextBoxDipartimento.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNotePostazione.TabIndex = i
        i += 1
        TextBoxNotePostazione.TabIndex = i
        '
        'tickets
        '
        i += 1
        TextBoxNumeroChiamata.TabIndex = i
        i += 1
        ComboBoxTipoRicercaAnnoRiferimento.TabIndex = i
        i += 1
        TextBoxAnnoRiferimento.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTitoloProblema.TabIndex = i
        i += 1
        TextBoxTitoloProblema.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNoteProblema.TabIndex = i
        i += 1
        TextBoxNoteProblema.TabIndex = i
        '
        'servizio enterprise
        '
        i += 1
        TextBoxDescrizioneServizioEnterprise.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNoteServizioEnterprise.TabIndex = i
        i += 1
        TextBoxNoteServizioEnterprise.TabIndex = i
        '
        'Fornitore
        '
        i += 1
        TextBoxDescrizioneFornitore.TabIndex = i
        i += 1
        ComboBoxTipoRicercaIndirizzoFornitore.TabIndex = i
        i += 1
        TextBoxIndirizzoFornitore.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoFornitore.TabIndex = i
        i += 1
        TextBoxTelefonoFornitore.TabIndex = i
        i += 1
        ComboBoxTipoRicercaEmailFornitore.TabIndex = i
        i += 1
        TextBoxEmailFornitore.TabIndex = i
        i += 1
        ComboBoxTipoRicercaSitoWebFornitore.TabIndex = i
        i += 1
        TextBoxSitoWebFornitore.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNoteFornitore.TabIndex = i
        i += 1
        TextBoxNoteFornitore.TabIndex = i
        '
        'Contratto 
        '
        i += 1
        TextBoxDescrizioneContratto.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNoteContratto.TabIndex = i
        i += 1
        TextBoxNoteContratto.TabIndex = i

        '
        'buttons
        '

        i += 1
        ' Counting the assignments above, the hardware page ends at 34, workstations at 55,
        ' tickets at 62, enterprise services at 65, suppliers at 76 and contracts at 79. That
        ' makes ButtonOK 80 and ButtonAnnulla 81, so the buttons come last.
        ButtonOK.TabIndex = i
        i += 1
        ButtonAnnulla.TabIndex = i
        '
        'ComboBoxTipoRicerca
        '
        ComboBoxTipoRicercaDominioWorkGroup.SelectedIndex = 0
        ' Index 0 selects the first search mode in each combo, so each combo needs at least one
        ' item. Setting SelectedIndex to 0 on an empty combo throws ArgumentOutOfRangeException.
        ComboBoxTipoRicercaSerialNumber.SelectedIndex = 0
        ComboBoxTipoRicercaSerialNumber2.SelectedIndex = 0
        ComboBoxTipoRicercaMatricola.SelectedIndex = 0
        ComboBoxTipoRicercaNumeroBolla.SelectedIndex = 0
        ComboBoxTipoRicercaDataBolla.SelectedIndex = 0
        ComboBoxTipoRicercaDescrizioneHardware.SelectedIndex = 0
        ComboBoxTipoRicercaNote.SelectedIndex = 0
        ComboBoxTipoRicercaAnnoRiferimento.SelectedIndex = 0
        ComboBoxTipoRicercaNoteProblema.SelectedIndex = 0
        ComboBoxTipoRicercaPartNumber.SelectedIndex = 0
        ComboBoxTipoRicercaUUID.SelectedIndex = 0
        ComboBoxTipoRicercaIMEI.SelectedIndex = 0
        ComboBoxTipoRicercaIMEI2.SelectedIndex = 0
        ComboBoxTipoRicercaPUK.SelectedIndex = 0
        ComboBoxTipoRicercaMSISDN.SelectedIndex = 0
        ComboBoxTipoRicercaMACAddress.SelectedIndex = 0
        ComboBoxTipoRicercaIPAddress.SelectedIndex = 0
        ComboBoxTipoRicercaUtenteDominioAssociato.SelectedIndex = 0
        ComboBoxTipoRicercaTelefono.SelectedIndex = 0
        ComboBoxTipoRicercaTelefono2.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoMobile.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoFax.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoAbitazione.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoAbitazione2.SelectedIndex = 0
        ComboBoxTipoRicercaEMail.SelectedIndex = 0
        ComboBoxTipoRicercaDipartimento.SelectedIndex = 0
        ComboBoxTipoRicercaNotePostazione.SelectedIndex = 0
        ComboBoxTipoRicercaAnnoRiferimento.SelectedIndex = 0
        ComboBoxTipoRicercaTitoloProblema.SelectedIndex = 0
        ComboBoxTipoRicercaNoteProblema.SelectedIndex = 0
        ComboBoxTipoRicercaNoteServizioEnterprise.SelectedIndex = 0
        ComboBoxTipoRicercaIndirizzoFornitore.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoFornitore.SelectedIndex = 0
        ComboBoxTipoRicercaEmailFornitore.SelectedIndex = 0
        ComboBoxTipoRicercaSitoWebFornitore.SelectedIndex = 0
        ComboBoxTipoRicercaNoteFornitore.SelectedIndex = 0
        ComboBoxTipoRicercaNoteContratto.SelectedIndex = 0
        '
        'carica dati di connessione
        '
        LabelConnessioneCorrente2.Text = NomeServer_internal & "\" & NomeDataBase_internal
        '
        'mostra Tab page tickets solo se licenza e versione database supportano questa funzionalità
        '
        If LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS Then
            ' Disposing the page also removes it from TabControlRicerca, so the user cannot select
            ' it, and the ticket branch of ButtonOK_Click is never reached for this configuration.
            ' The ticket captions and text boxes were already set above, which is why this step
            ' comes last.
            TabPageTicket.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Fills the window title, tab captions, field labels and button texts from the localized
    ''' resource strings. It is called first in the Load handler, before the ticket page may be
    ''' removed.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        '
        'main form
        '
        Me.Text = Resources.Ricerca_elementi
        '
        LabelConnessioneCorrente1.Text = Resources.Connessione
        LabelAmbitoRicerca.Text = Resources.Ambito_ricerca
        '
        TabPageHardware.Text = Resources.Trova_oggetti
        TabPagePostazioni.Text = Resources.Trova_postazioni
        TabPageTicket.Text = Resources.Trova_tickets
        TabPageServiziEnterprise.Text = Resources.Trova_servizi_enterprise
        TabPageFornitori.Text = Resources.Trova_fornitori
        TabPageContratti.Text = Resources.Trova_contratti
        '
        LabelNomeNetBIOS.Text = Resources.Nome_NetBIOS
        LabelDominioWorkgroup.Text = Resources.Dominio_Workgroup
        LabelSerialNumber.Text = Resources.Serial_number
        ' Fields that appear twice reuse one resource string with " (2)" appended. So the second
        ' serial number label reads as the serial-number text followed by " (2)", and the same is
        ' done for the second phone and home phone labels.
        LabelSerialNumber2.Text = Resources.Serial_number & " (2)"
        LabelMatricola.Text = Resources.Matricola
        LabelCodiceDocumento.Text = Resources.Codice_documento
        LabelDataDocumento.Text = Resources.Data_documento
        LabelDescrizioneHardware.Text = Resources.Descrizione_hardware
        LabelNote.Text = Resources.Note
        LabelPartNumber.Text = Resources.Part_number
        ' These four captions are fixed literals, not resource lookups, so they read the same in
        ' every language.
        LabelUUID.Text = "UUID"
        LabelIMEI.Text = "IMEI"
        LabelIMEI2.Text = "IMEI (2)"
        LabelPUK.Text = "PUK"
        LabelMSISDN.Text = "MSISDN"
        LabelMACAddress.Text = Resources.Indirizzo_MAC
        LabelIPAddress.Text = Resources.Indirizzo_IP
        '
        LabelDescrizionePostazione.Text = Resources.Descrizione_postazione
        LabelUtenteDominioAssociato.Text = Resources.Utente_associato
        LabelTelefono.Text = Resources.Telefono
        LabelTelefono2.Text = Resources.Telefono & " (2)"
        LabelTelefonoMobile.Text = Resources.Telefono_mobile
        LabelTelefonoFax.Text = Resources.Fax
        LabelTelefonoAbitazione.Text = Resources.Telefono_abitazione
        LabelTelefonoAbitazione2.Text = Resources.Telefono_abitazione & " (2)"
        LabeleMail.Text = Resources.eMail
        LabelDipartimento.Text = Resources.Dipartimento
        ' The workstation notes label reuses the same Resources.Note string as the hardware notes
        ' label. Changing that resource changes both labels.
        LabelNotePostazione.Text = Resources.Note
        '
        LabelNumeroChiamata.Text = Resources.Numero_ticket
        LabelAnnoRiferimento.Text = Resources.Anno_di_riferimento
        LabelTitoloProblema.Text = Resources.Titolo_problema
        LabelNoteProblema.Text = Resources.Note_problema
        '
        LabelDescrizioneServizioEnterprise.Text = Resources.Descrizione_servizio_enterprise
        LabelNoteServizioEnterprise.Text = Resources.Note_del_servizio_enterprise
        '
        LabelDescrizioneFornitore.Text = Resources.Descrizione_fornitore
        LabelDescrizioneIndirizzoFornitore.Text = Resources.Indirizzo
        LabelDescrizioneTelefonoFornitore.Text = Resources.Telefono
        LabelDescrizioneEmailFornitore.Text = Resources.eMail
        LabelDescrizioneSitoWebFornitore.Text = Resources.Sito_web
        LabelNoteFornitore.Text = Resources.Note_del_fornitore
        '
        LabelDescrizioneContratto.Text = Resources.Descrizione_contratto
        LabelNoteContratto.Text = Resources.Note_del_contratto
        '
        ButtonOK.Text = Resources.OK
        ButtonAnnulla.Text = Resources.Annulla
    End Sub

#End Region

#Region "SHOWN"
    ''' <summary>
    ''' Focus is handed to AttivaFocus here rather than in Load because Shown fires after the window
    ''' is first visible, when its controls can take focus.
    ''' </summary>
    Private Sub FormRicercaElementi350_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        '
        'attiva focus
        '
        AttivaFocus()
    End Sub

#End Region

#Region "EVENTI BUTTONS"

    ''' <summary>
    ''' Validates the active page and either builds its query and closes the form, or shows a
    ''' message and leaves the form open. TipoQueryRicerca_internal is assigned before the check in
    ''' every branch, so it always reflects the last page on which OK was pressed, even when
    ''' validation fails. The compiled query state stays in the form's fields after Me.Close for
    ''' whoever reads them.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        '
        'gestione dei tab control
        '
        Dim NomeTabAttivo As String = TabControlRicerca.SelectedTab.Name
        ' Pages are matched by comparing the selected page's Name with each page's Name. A page
        ' added to TabControlRicerca without a Case here does nothing on OK, apart from the final
        ' DoEvents.
        Select Case NomeTabAttivo
            Case TabPageHardware.Name
                '
                'compila stringhe di query per ricerca elementi hardware
                '
                TipoQueryRicerca_internal = TipoRicerca.RICERCA_HARDWARE
                ' A field counts as filled when its value differs from its "empty" marker. Strings
                ' are compared with "", DataBolla with DATA_DUMMY and UUID with GUID_NULLO. Under
                ' VB string comparison a Nothing string equals "", so Nothing also counts as
                ' empty. These strings are not trimmed, so a value made only of spaces counts as
                ' filled. Or evaluates every comparison, and a single filled field is enough to
                ' proceed.
                If DescrizioneHardware_internal <> "" _
                    Or SerialNumber_internal <> "" _
                    Or SerialNumber2_internal <> "" _
                    Or Matricola_internal <> "" _
                    Or DominioWorkgroup_internal <> "" _
                    Or NumeroBolla_internal <> "" _
                    Or DataBolla_internal <> DATA_DUMMY _
                    Or NomeNetBIOS_internal <> "" _
                    Or Note_internal <> "" _
                    Or PartNumber_internal <> "" _
                    Or UUID_internal <> GUID_NULLO _
                    Or IMEI_internal <> "" _
                    Or IMEI2_internal <> "" _
                    Or PUK_internal <> "" _
                    Or MSISDN_internal <> "" _
                    Or MACAddress_internal <> "" _
                    Or IPAddress_internal <> "" _
                    Then
                    '
                    CompilaStringheQueryOggettoHardware()
                    '
                    'chiude la finestra
                    '
                    Me.Close()
                    '
                ElseIf ErrorProviderRicercaElementi.GetError(TextBoxDataBolla).Trim <> "" Then
                    ' This check is reached only when no hardware field counted as filled. An
                    ' error text on the date box then takes priority over the generic message.
                    ' Example: a malformed date plus a malformed UUID with nothing else filled
                    ' shows only the date error; the UUID error appears on a later press once the
                    ' date is cleared.
                    MsgBox(ErrorProviderRicercaElementi.GetError(TextBoxDataBolla), MsgBoxStyle.Critical, Resources.Attenzione)
                ElseIf ErrorProviderRicercaElementi.GetError(TextBoxUUID).Trim <> "" Then
                    ' This check is reached only when nothing counted as filled and the date box
                    ' has no error. A blank or whitespace-only error text counts as no error
                    ' because of the Trim.
                    MsgBox(ErrorProviderRicercaElementi.GetError(TextBoxUUID), MsgBoxStyle.Critical, Resources.Attenzione)
                Else
                    '
                    MsgBox(Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, Resources.Attenzione)
                End If
            Case TabPagePostazioni.Name
                '
                'compila stringhe di query per ricerca elementi postazione
                '
                TipoQueryRicerca_internal = TipoRicerca.RICERCA_POSTAZIONE
                ' The same any-field-filled rule applies to the workstation page. These strings
                ' are not trimmed, so whitespace-only input counts as a value here, unlike the
                ' service, supplier and contract pages.
                If DescrizionePostazione_internal <> "" _
                    Or UtenteDominioAssociato_internal <> "" _
                    Or Telefono_internal <> "" _
                    Or Telefono2_internal <> "" _
                    Or TelefonoMobile_internal <> "" _
                    Or TelefonoFax_internal <> "" _
                    Or TelefonoAbitazione_internal <> "" _
                    Or TelefonoAbitazione2_internal <> "" _
                    Or eMail_internal <> "" _
                    Or Dipartimento_internal <> "" _
                    Or NotePostazione_internal <> "" Then
                    '
                    CompilaStringheQueryPostazione()
                    '
                    'chiude la finestra
                    '
                    Me.Close()
                    '
                ElseIf ErrorProviderRicercaElementi.GetError(TextBoxUtenteDominioAssociato) <> "" Then
                    ' This is the only error checked on the workstation page. It is compared
                    ' without Trim, so an error text made only of spaces would still be shown.
                    MsgBox(ErrorProviderRicercaElementi.GetError(TextBoxUtenteDominioAssociato), MsgBoxStyle.Critical, Resources.Attenzione)
                Else
                    '
                    MsgBox(Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, Resources.Attenzione)
                End If
            Case TabPageTicket.Name
                '
                'compila stringhe di query per ricerca elementi ticket
                '
                TipoQueryRicerca_internal = TipoRicerca.RICERCA_TICKET
                ' For the numeric ticket fields, 0 means no value. Example: number 0, year 0, and
                ' empty title and notes lead to the generic message. Year 0 with number 0 but a
                ' title leads to CompilaStringheQueryTicket.
                If NumeroChiamata_internal <> 0 _
                    Or AnnoRiferimento_internal <> 0 _
                    Or TitoloProblema_internal <> "" _
                    Or NoteProblema_internal <> "" Then
                    '
                    CompilaStringheQueryTicket()
                    '
                    'chiude la finestra
                    '
                    Me.Close()
                    '
                Else
                    '
                    MsgBox(Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, Resources.Attenzione)
                End If
            Case TabPageServiziEnterprise.Name
                '
                'compila stringhe di query per ricerca elementi servizio enterprise
                '
                TipoQueryRicerca_internal = TipoRicerca.RICERCA_SERVIZIO_ENTERPRISE
                ' From this page on, each string is trimmed before the test. A description of only
                ' spaces therefore counts as empty and leads to the generic message instead of a
                ' query.
                If DescrizioneServizioEnterprise_internal.Trim <> "" _
                    Or NoteServizioEnterprise_internal.Trim <> "" Then
                    '
                    CompilaStringheQueryServizioEnterprise()
                    '
                    'chiude la finestra
                    '
                    Me.Close()
                    '
                Else
                    '
                    MsgBox(Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, Resources.Attenzione)
                End If

            Case TabPageFornitori.Name
                '
                'compila stringhe di query per ricerca elementi fornitore
                '
                TipoQueryRicerca_internal = TipoRicerca.RICERCA_FORNITORE
                ' Any one of the six supplier fields is enough, once trimmed. For example, only a
                ' website leads to CompilaStringheQueryFornitore.
                If DescrizioneFornitore_internal.Trim <> "" _
                    Or IndirizzoFornitore_internal.Trim <> "" _
                    Or TelefonoFornitore_internal.Trim <> "" _
                    Or eMailFornitore_internal.Trim <> "" _
                    Or SitoWebFornitore_internal.Trim <> "" _
                    Or NoteFornitore_internal.Trim <> "" Then
                    '
                    CompilaStringheQueryFornitore()
                    '
                    'chiude la finestra
                    '
                    Me.Close()
                    '
                Else
                    '
                    MsgBox(Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, Resources.Attenzione)
                End If
            Case TabPageContratti.Name
                '
                'compila stringhe di query per ricerca elementi contratto
                '
                TipoQueryRicerca_internal = TipoRicerca.RICERCA_CONTRATTO
                ' The contract page has only a description and notes, so at least one of them must
                ' be non-blank after trimming. Otherwise the generic message is shown and the form
                ' stays open.
                If DescrizioneContratto_internal.Trim <> "" _
                    Or NoteContratto_internal.Trim <> "" Then
                    '
                    CompilaStringheQueryContratto()
                    '
                    'chiude la finestra
                    '
                    Me.Close()
                    '
                Else
                    '
                    MsgBox(Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, Resources.Attenzione)
                End If
        End Select
        '
        'acquisice eventuale scambio focus da parte dell'utente
        'non appena termina l'apertura della messagebox
        '
        Application.DoEvents()
    End Sub

#End Region

End Class

' Edits one contract of an organization inside a user control with three tab pages. CaricaDati
' stores the connection settings and the two ids, then either reads the matching Contratti row
' through RefreshOggetto or starts from defaults for a new contract. Every value lives in a
' private _internal field: PopolaControllo copies the fields into the controls, and each control's
' handler copies edits back and raises ValoriModificati. SPContrattoCreaOModifica validates the
' fields, passes them all to the stored-procedure wrapper and raises ValoriSalvati on success.
' Both events are muted while SwFinestraInCaricamento_internal is True.
Imports LanleRix.Forms.ModuloFunzioni
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' The host listens for two events. ValoriModificati follows an edit made outside the Load event.
''' ValoriSalvati marks the current values as the saved baseline, and is raised at the end of
''' CaricaDati and RefreshOggetto and after a successful save. During a load the host may therefore
''' see several ValoriModificati followed by one ValoriSalvati, which leaves it with nothing
''' unsaved.
''' </summary>
Public Class ProprietàContratto302

    '**************************************************************************************
    '*** Dichiarazioni eventi esposti dal controllo
    '**************************************************************************************
    'Evento per notificare la modifica di qualsiasi valore del contratto
    Public Event ValoriModificati()

    'Evento per notificare il salvataggio dei nuovi valori del contratto
    Public Event ValoriSalvati()

    '**************************************************************************************
    '*** Dichiarazioni variabili interne
    '**************************************************************************************
    Dim SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Starts True, so handlers fired while the designer code builds the control raise no events.
    ''' The Load handler keeps it True during setup and clears it at the end. CaricaDati and
    ''' RefreshOggetto never touch it, so a load made after the Load event raises ValoriModificati
    ''' for each control whose value changes.
    ''' </summary>
    Dim SwFinestraInCaricamento_internal As Boolean = True

    ''' <summary>
    ''' These three settings are kept from the first CaricaDati call only, because
    ''' InizializzaControllo runs its body once. RefreshOggetto, PopolaControllo, the document
    ''' buttons and the save all reuse them.
    ''' </summary>
    Dim NomeServer_internal As String = ""
    Dim NomeDatabase_internal As String = ""
    Dim ConnectionTimeOut_internal As Short = 30

    Dim LogiXSP_internal As LanleRix.StoredProcedures.SP
    Dim ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Short-date pattern read once from ChiaviRegistro in InizializzaControllo and handed to the
    ''' expiry-date picker by PopolaControllo; it stays empty until the first CaricaDati.
    ''' </summary>
    Dim FormatoDataBreve_internal As String = ""

    ''' <summary>
    ''' Both ids scope the query, the document list and the save. A SIDContratto_internal equal to
    ''' GUID_NULLO sends CaricaDati down the new-contract path, which skips the database read and
    ''' disables the document buttons.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid = GUID_NULLO
    Dim SIDContratto_internal As Guid = GUID_NULLO

    'Dati rentador
    Dim DescrizioneContratto_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY marks a contract with no expiry date. ValidazioneCampi writes it back for the two
    ''' types without expiry and rejects an expiring contract that still holds it.
    ''' </summary>
    Dim DataScadenzaContratto_internal As Date = DATA_DUMMY
    ''' <summary>
    ''' The maximum is edited in TextBoxNumeroTicketMax. The used count comes only from the database
    ''' and is shown in LabelNumeroTicketUsati2. Nothing in the form edits it, but ValidazioneCampi
    ''' sets it to 0 for the two types that are not per-ticket.
    ''' </summary>
    Dim NumeroTicketMax_internal As Integer = 0
    Dim NumeroTicketUsati_internal As Integer = 0
    ''' <summary>
    ''' The type decides which editors are enabled: the date picker for A_SCADENZA, the ticket box
    ''' for A_CONSUMO, and neither for SENZA_SCADENZA. RefreshOggetto fills it from a byte column,
    ''' so the stored numbers must match the enum's values.
    ''' </summary>
    Dim TipoContratto_internal As StoredProcedures.TipoContrattoAssistenza = StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
    ''' <summary>
    ''' Unticking the reactivation checkbox in the form also unticks and disables the child-calls
    ''' checkbox, so ConsentiChiamateFiglie_internal follows it to False.
    ''' </summary>
    Dim ConsentiRiattivazioneChiamate_internal As Boolean = False
    Dim ConsentiChiamateFiglie_internal As Boolean = False

    'Variabili tab Avvisi
    Dim InviaMailAperturaChiamataAUtente_internal As Boolean
    ''' <summary>
    ''' Each mail notice has a send flag, an HTML flag and fallback subject and body texts. The send
    ''' flags follow the checkboxes. The HTML flags and texts are passed to the
    ''' FormProprietàContrattoAvvisiAutomatici300 dialog by the Configura buttons.
    ''' </summary>
    Dim InviaMailAperturaChiamataAUtenteComeHTML_internal As Boolean
    Dim TestoFallBackOggettoAperturaChiamataAUtente_internal As String = ""
    Dim TestoFallBackMailAperturaChiamataAUtente_internal As String = ""
    Dim InviaMailAperturaChiamataAGruppoSupporto_internal As Boolean
    Dim InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal As Boolean
    Dim TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal As String = ""
    Dim TestoFallBackMailAperturaChiamataAGruppoSupporto_internal As String = ""

    Dim InviaMailAssegnazioneChiamataAUtente_internal As Boolean
    Dim InviaMailAssegnazioneChiamataAUtenteComeHTML_internal As Boolean
    Dim TestoFallBackOggettoAssegnazioneChiamataAUtente_internal As String = ""
    Dim TestoFallBackMailAssegnazioneChiamataAUtente_internal As String = ""
    Dim InviaMailAssegnazioneChiamataAOperatore_internal As Boolean
    Dim InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal As Boolean
    Dim TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal As String = ""
    Dim TestoFallBackMailAssegnazioneChiamataAOperatore_internal As String = ""

    Dim InviaMailSospensioneChiamataAUtente_internal As Boolean
    Dim InviaMailSospensioneChiamataAUtenteComeHTML_internal As Boolean
    Dim TestoFallBackOggettoSospensioneChiamataAUtente_internal As String = ""
    Dim TestoFallBackMailSospensioneChiamataAUtente_internal As String = ""
    ''' <summary>
    ''' Reactivation notices have their own fallback subject and body but no HTML flag of their own.
    ''' Both the suspension dialog and the reactivation dialog for the user receive
    ''' InviaMailSospensioneChiamataAUtenteComeHTML_internal, and one checkbox turns both notices on
    ''' or off.
    ''' </summary>
    Dim TestoFallBackOggettoRiattivazioneChiamataAUtente_internal As String = ""
    Dim TestoFallBackMailRiattivazioneChiamataAUtente_internal As String = ""
    Dim InviaMailSospensioneChiamataAOperatore_internal As Boolean
    Dim InviaMailSospensioneChiamataAOperatoreComeHTML_internal As Boolean
    Dim TestoFallBackOggettoSospensioneChiamataAOperatore_internal As String = ""
    Dim TestoFallBackMailSospensioneChiamataAOperatore_internal As String = ""
    ''' <summary>
    ''' The operator side follows the same scheme: reactivation texts with the suspension send and
    ''' HTML flags.
    ''' </summary>
    Dim TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal As String = ""
    Dim TestoFallBackMailRiattivazioneChiamataAOperatore_internal As String = ""

    Dim InviaMailChiusuraChiamataAUtente_internal As Boolean
    Dim InviaMailChiusuraChiamataAUtenteComeHTML_internal As Boolean
    Dim TestoFallBackOggettoChiusuraChiamataAUtente_internal As String = ""
    Dim TestoFallBackMailChiusuraChiamataAUtente_internal As String = ""
    Dim InviaMailChiusuraChiamataAOperatore_internal As Boolean
    Dim InviaMailChiusuraChiamataAOperatoreComeHTML_internal As Boolean
    Dim TestoFallBackOggettoChiusuraChiamataAOperatore_internal As String = ""
    Dim TestoFallBackMailChiusuraChiamataAOperatore_internal As String = ""

    ''' <summary>
    ''' Fallback format strings for numbers and dates in mails. They are typed as free text, stored
    ''' trimmed and saved as given; nothing here checks that they are valid format patterns.
    ''' </summary>
    Dim StringaFallBackFormatoNumericoPerMail_internal As String = ""
    Dim StringaFallBackFormatoDataPerMail_internal As String = ""

    'Variabili Note
    Dim NoteContratto_internal As String = ""

    ''' <summary>
    ''' Runs when the control is first loaded. The flag is raised again so that changes made here,
    ''' such as assigning Format, raise no events. Localised texts, transparent backgrounds and tab
    ''' order are fixed here and do not depend on any contract data.
    ''' </summary>
    Private Sub ProprietàContratto302_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SwFinestraInCaricamento_internal = True

        Me.GlobalizzaControlli()

        ' Short is only the starting format. PopolaControllo later passes
        ' DateTimePickerFormat.Custom and the registry pattern to SetValue.
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Format = DateTimePickerFormat.Short

        'cambio colori
        Me.LabelDescrizioneContratto.BackColor = Color.Transparent

        ' Transparent backgrounds let the tab page colour show through behind the radio buttons
        ' and labels instead of the control's own back colour.
        Me.RadioButtonContrattoIndeterminato.BackColor = Color.Transparent
        Me.RadioButtonContrattoAScadenza.BackColor = Color.Transparent
        Me.RadioButtonContrattoPerTicket.BackColor = Color.Transparent
        Me.LabelNumeroTicketUsati1.BackColor = Color.Transparent

        Me.LabelFormatoNumerico.BackColor = Color.Transparent
        Me.LabelFormatoData.BackColor = Color.Transparent

        Me.LabelNoteContratto.BackColor = Color.Transparent

        'cambio coda tabulazione
        Dim nTabIndex As Integer = 0

        ' Tab order is assigned by counting up from 0 in screen reading order, so a new control
        ' needs one assignment and one increment at the right spot. With the 32 controls listed,
        ' ButtonEliminaDocumentoDaContratto ends at 31. TabIndex only orders controls within the
        ' same container, so the numbers matter only among controls that share a parent.
        Me.TextBoxDescrizioneContratto.TabIndex = nTabIndex
        nTabIndex += 1
        Me.RadioButtonContrattoIndeterminato.TabIndex = nTabIndex
        nTabIndex += 1
        Me.RadioButtonContrattoAScadenza.TabIndex = nTabIndex
        nTabIndex += 1
        Me.RadioButtonContrattoPerTicket.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = nTabIndex
        nTabIndex += 1
        Me.TextBoxNumeroTicketMax.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxConsentiRiattivazioneChiamate.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxConsentiChiamateFiglie.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailAperturaChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailAperturaChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.TabIndex = nTabIndex
        nTabIndex += 1
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.TabIndex = nTabIndex
        nTabIndex += 1
        Me.TextBoxFormatoNumerico.TabIndex = nTabIndex
        nTabIndex += 1
        Me.TextBoxFormatoData.TabIndex = nTabIndex
        nTabIndex += 1
        Me.TextBoxNoteContratto.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ElencoDocumentiContratto.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonAggiungiDocumentoAContratto.TabIndex = nTabIndex
        nTabIndex += 1
        Me.ButtonEliminaDocumentoDaContratto.TabIndex = nTabIndex

        ' Cleared only after every setup step, so from here on each handler's call to
        ' ModificaValori reaches the host.
        SwFinestraInCaricamento_internal = False
    End Sub

    ''' <summary>
    ''' The host calls this after loading to put the caret in the description box, the first stop of
    ''' the tab order set in Load.
    ''' </summary>
    Public Sub SetFocusIniziale()
        'Assegna il focus al primo controllo
        Me.TextBoxDescrizioneContratto.Focus()
    End Sub

    ''' <summary>
    ''' Public so the host can apply the texts again. It only reads My.Resources, so a repeat call
    ''' just assigns the same strings. Several controls share one resource: every single-text
    ''' Configura button shows Testo, and each user checkbox shows Avvisa_utente.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Gestione controlli nella tab Generale
        Me.LabelDescrizioneContratto.Text = My.Resources.Descrizione_contratto
        Me.TabPageGenerale.Text = My.Resources.Generale
        Me.TabPageAvvisi.Text = My.Resources.Avvisi
        Me.TabPageNote.Text = My.Resources.Note

        Me.RadioButtonContrattoIndeterminato.Text = My.Resources.Senza_scadenza
        Me.RadioButtonContrattoAScadenza.Text = My.Resources.Con_scadenza
        Me.RadioButtonContrattoPerTicket.Text = My.Resources.Per_ticket
        Me.LabelNumeroTicketUsati1.Text = My.Resources.Ticket_utilizzati
        Me.CheckBoxConsentiRiattivazioneChiamate.Text = My.Resources.Consenti_la_riattivazione_delle_chiamate
        Me.CheckBoxConsentiChiamateFiglie.Text = My.Resources.Consenti_la_creazione_di_chiamate_figlio

        'Gestione controlli nella tab Avvisi
        Me.GroupBoxAperturaChiamata.Text = My.Resources.Apertura_chiamata
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Text = My.Resources.Avvisa_utente
        Me.ButtonConfiguraMailAperturaChiamataAUtente.Text = My.Resources.Testo
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Text = My.Resources.Avvisa_gruppo_di_supporto
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Text = My.Resources.Testo

        Me.GroupBoxSospensioneRiattivazioneChiamata.Text = My.Resources.Sospensione_riattivazione_del_ticket
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Text = My.Resources.Avvisa_utente
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Text = My.Resources.Testo_della_sospensione
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Text = My.Resources.Testo_della_riattivazione
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Text = My.Resources.Avvisa_operatore
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Text = My.Resources.Testo_della_sospensione
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Text = My.Resources.Testo_della_riattivazione

        Me.GroupBoxAssegnazioneChiamata.Text = My.Resources.Assegnazione_chiamata
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Text = My.Resources.Avvisa_utente
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Text = My.Resources.Testo

        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Text = My.Resources.Avvisa_operatore
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Text = My.Resources.Testo

        Me.GroupBoxChiusuraChiamata.Text = My.Resources.Chiusura_chiamata
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Text = My.Resources.Avvisa_utente
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Text = My.Resources.Testo

        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Text = My.Resources.Avvisa_operatore
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Text = My.Resources.Testo

        Me.LabelFormatoNumerico.Text = My.Resources.Formato_numerico
        Me.LabelFormatoData.Text = My.Resources.Formato_data

        Me.LabelNoteContratto.Text = My.Resources.Note

    End Sub

    ''' <summary>
    ''' The body runs only on the first call. After that the flag makes later CaricaDati calls keep
    ''' the first server, database and timeout, even if they pass other values.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        'inizializza tutte le proprietà del controllo relative ai parametri di connessione al database
        If Not Me.SwControlloInizializzato_internal Then
            Me.SwControlloInizializzato_internal = True

            Me.NomeServer_internal = NomeServer
            Me.NomeDatabase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut
            Me.LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Me.ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro()
            Me.FormatoDataBreve_internal = Me.ChiaviRegistro_internal.FormatoDataBreve

        End If
    End Sub

    ''' <summary>
    ''' Entry point for the host, and the order of steps matters. The connection settings and ids
    ''' are stored before anything reads them, the editors are enabled again, and then the contract
    ''' is read or defaults are set. SalvaValori comes last, so the loaded state is reported as
    ''' saved. Returns False only when RefreshOggetto hits a connection or query error; a new
    ''' contract and a missing row both return True.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid) As Boolean
        Dim CaricamentoRiuscito As Boolean

        Call Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        Me.SIDContratto_internal = SIDContratto

        ' Editors a missing contract disabled in RefreshOggetto are enabled again for the next load.
        Me.TextBoxDescrizioneContratto.Enabled = True

        ' The date picker, the ticket box and the child-calls checkbox are not in this list.
        ' PopolaControllo sets the first two from the contract type, and the reactivation checkbox
        ' handler sets the third.
        Me.RadioButtonContrattoIndeterminato.Enabled = True
        Me.RadioButtonContrattoAScadenza.Enabled = True
        Me.RadioButtonContrattoPerTicket.Enabled = True
        Me.CheckBoxConsentiRiattivazioneChiamate.Enabled = True

        Me.CheckBoxInviaMailAperturaChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Enabled = True
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Enabled = True
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Enabled = True
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Enabled = True

        Me.TextBoxFormatoNumerico.Enabled = True
        Me.TextBoxFormatoData.Enabled = True

        Me.TextBoxNoteContratto.Enabled = True


        ' A real id means an existing contract, to which documents can be attached, so both
        ' document buttons are enabled before the row is read.
        If Me.SIDContratto_internal <> GUID_NULLO Then
            Me.ButtonAggiungiDocumentoAContratto.Enabled = True
            Me.ButtonEliminaDocumentoDaContratto.Enabled = True
            CaricamentoRiuscito = Me.RefreshOggetto
        Else
            ' New contract: ResettaControllo's defaults are pushed into the controls. With the
            ' default type SENZA_SCADENZA, PopolaControllo leaves the date picker and the ticket
            ' box disabled.
            CaricamentoRiuscito = True
            Me.ResettaControllo()
            Me.PopolaControllo()

            ' No document can be linked to a contract that has no id yet, so these buttons stay
            ' off until the host loads again with a real SIDContratto.
            Me.ButtonAggiungiDocumentoAContratto.Enabled = False
            Me.ButtonEliminaDocumentoDaContratto.Enabled = False

            ' Both the field and the box are set. Assigning the box fires TextChanged, which
            ' stores the trimmed text again and, outside the Load event, raises ValoriModificati
            ' before SalvaValori below marks it as saved.
            Me.DescrizioneContratto_internal = My.Resources.Nuovo_contratto
            Me.TextBoxDescrizioneContratto.Text = Me.DescrizioneContratto_internal
        End If

        ' On the existing-contract path RefreshOggetto has already raised ValoriSalvati, so the
        ' host receives it twice; on the new path this is the only one.
        Me.SalvaValori()

        Return CaricamentoRiuscito
    End Function


    ''' <summary>
    ''' Reads the one Contratti row that matches both stored ids into the fields, then copies them
    ''' into the controls. It builds the connection from the stored server, database and timeout, so
    ''' InizializzaControllo must have run first. Open and query errors are shown in a message box
    ''' and give False. Every path ends with SalvaValori.
    ''' </summary>
    Public Function RefreshOggetto() As Boolean
        'carica i dati del contratto dal database
        Dim cn As SqlConnection
        Dim cmdDati As SqlCommand
        Dim drDati As SqlDataReader
        Dim errore As Boolean
        Dim msgErrore As String
        Dim sqlQuery As String
        Dim actFld As Integer

        ' A new SP instance is used here only to build the connection string; the connection is
        ' opened and closed within this call.
        Dim sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        cn = New SqlConnection(sp.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))

        msgErrore = ""
        Try
            ' An open failure is caught and turned into errore plus msgErrore, so the rest of the
            ' method branches on the flag instead of throwing to the host.
            cn.Open()
        Catch ex As Exception
            errore = True
            msgErrore = ex.Message
        End Try

        If Not errore Then
            ' The column order is bound to the reads below: actFld advances by one per column.
            ' Adding, removing or moving a column here means changing the read sequence at the
            ' same position. There are 46 columns, from DescrizioneContratto at 0 to NoteContratto
            ' at 45.
            sqlQuery = "Select DescrizioneContratto, TipoContratto, DataScadenzaContratto,"
            sqlQuery &= " NumeroTicketMax, NumeroTicketUsati, ConsentiRiattivazioneChiamate, ConsentiChiamateFiglie,"
            sqlQuery &= " InviaMailAperturaChiamataAUtente, InviaMailAperturaChiamataAUtenteComeHTML,"
            sqlQuery &= " TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente,"
            sqlQuery &= " InviaMailAperturaChiamataAGruppoSupporto, InviaMailAperturaChiamataAGruppoSupportoComeHTML,"
            sqlQuery &= " TestoFallBackOggettoAperturaChiamataAGruppoSupporto, TestoFallBackMailAperturaChiamataAGruppoSupporto,"
            sqlQuery &= " InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML,"
            sqlQuery &= " TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente,"
            sqlQuery &= " InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML,"
            sqlQuery &= " TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore,"
            sqlQuery &= " InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML,"
            sqlQuery &= " TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente,"
            sqlQuery &= " TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente,"
            sqlQuery &= " InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML,"
            sqlQuery &= " TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore,"
            sqlQuery &= " TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore,"
            sqlQuery &= " InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML,"
            sqlQuery &= " TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente,"
            sqlQuery &= " InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML,"
            sqlQuery &= " TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore,"
            sqlQuery &= " StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail, NoteContratto"
            sqlQuery &= " from Contratti"
            sqlQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            sqlQuery &= "   and SIDContratto = @SIDContratto"

            ' Both ids go in as parameters rather than being concatenated into the text;
            ' AddWithValue infers uniqueidentifier from the Guid values.
            cmdDati = New SqlCommand(sqlQuery, cn)
            cmdDati.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            cmdDati.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto_internal)
            Try
                ' A failure to execute, such as an unknown column name, is caught the same way as
                ' an open failure and leaves drDati unused.
                drDati = cmdDati.ExecuteReader()
            Catch ex As Exception
                errore = True
                msgErrore = ex.Message
            End Try

            If Not errore Then
                With drDati
                    ' Only the first row is read. The two ids are expected to identify a single
                    ' contract, and any further rows would be ignored.
                    If .HasRows Then
                        .Read()

                        actFld = 0
                        ' Text columns are trimmed on the way in, as the TextChanged handlers do,
                        ' so padding in a fixed-width column is dropped. The typed Get accessors
                        ' throw on NULL, and that exception is not caught here, so every column
                        ' read must hold a value.
                        Me.DescrizioneContratto_internal = Trim(.GetString(0))

                        actFld += 1
                        ' The type is read as a byte and assigned straight to the enum, so the
                        ' column must be a tinyint whose values are the enum's numbers.
                        Me.TipoContratto_internal = .GetByte(actFld)

                        actFld += 1
                        ' Read for every type. For types without expiry the stored value is the
                        ' DATA_DUMMY that ValidazioneCampi wrote at save time.
                        Me.DataScadenzaContratto_internal = .GetDateTime(actFld)

                        actFld += 1
                        Me.NumeroTicketMax_internal = .GetInt32(actFld)

                        actFld += 1
                        Me.NumeroTicketUsati_internal = .GetInt32(actFld)

                        actFld += 1
                        Me.ConsentiRiattivazioneChiamate_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.ConsentiChiamateFiglie_internal = .GetBoolean(actFld)

                        'Avvisi
                        actFld += 1
                        ' From here the reads follow the notice groups in query order. For each
                        ' recipient come the send flag, the HTML flag, then the fallback subject
                        ' and body; the suspension groups add a reactivation subject and body.
                        Me.InviaMailAperturaChiamataAUtente_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailAperturaChiamataAUtenteComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoAperturaChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailAperturaChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.InviaMailAperturaChiamataAGruppoSupporto_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailAperturaChiamataAGruppoSupporto_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.InviaMailAssegnazioneChiamataAUtente_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailAssegnazioneChiamataAUtenteComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoAssegnazioneChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailAssegnazioneChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.InviaMailAssegnazioneChiamataAOperatore_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailAssegnazioneChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.InviaMailSospensioneChiamataAUtente_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailSospensioneChiamataAUtenteComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoSospensioneChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailSospensioneChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackOggettoRiattivazioneChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailRiattivazioneChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.InviaMailSospensioneChiamataAOperatore_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailSospensioneChiamataAOperatoreComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoSospensioneChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailSospensioneChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailRiattivazioneChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.InviaMailChiusuraChiamataAUtente_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailChiusuraChiamataAUtenteComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoChiusuraChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailChiusuraChiamataAUtente_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.InviaMailChiusuraChiamataAOperatore_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.InviaMailChiusuraChiamataAOperatoreComeHTML_internal = .GetBoolean(actFld)

                        actFld += 1
                        Me.TestoFallBackOggettoChiusuraChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.TestoFallBackMailChiusuraChiamataAOperatore_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.StringaFallBackFormatoNumericoPerMail_internal = Trim(.GetString(actFld))

                        actFld += 1
                        Me.StringaFallBackFormatoDataPerMail_internal = Trim(.GetString(actFld))

                        'Note
                        actFld += 1
                        Me.NoteContratto_internal = Trim(.GetString(actFld))

                    Else
                        ' No row for these ids: the fields go back to defaults and the editors are
                        ' locked below. The method still returns True because no error was raised.
                        Me.ResettaControllo()

                        ' The description box, the radio buttons, the checkboxes and the format
                        ' and notes boxes disabled here are enabled again by the next CaricaDati.
                        ' PopolaControllo re-enables only the date picker and the ticket
                        ' box, according to the contract type.
                        Me.TextBoxDescrizioneContratto.Enabled = False

                        Me.RadioButtonContrattoIndeterminato.Enabled = False
                        Me.RadioButtonContrattoAScadenza.Enabled = False
                        Me.RadioButtonContrattoPerTicket.Enabled = False
                        ' After ResettaControllo the type is SENZA_SCADENZA, so the
                        ' PopolaControllo call that follows keeps both the date picker and the
                        ' ticket box disabled.
                        Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                        Me.TextBoxNumeroTicketMax.Enabled = False
                        Me.CheckBoxConsentiRiattivazioneChiamate.Enabled = False
                        Me.CheckBoxConsentiChiamateFiglie.Enabled = False

                        Me.CheckBoxInviaMailAperturaChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Enabled = False
                        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Enabled = False
                        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Enabled = False
                        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Enabled = False

                        Me.TextBoxFormatoNumerico.Enabled = False
                        Me.TextBoxFormatoData.Enabled = False

                        Me.TextBoxNoteContratto.Enabled = False

                        Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False
                        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
                        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
                        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
                        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False
                    End If
                End With

                'Popola il controllo
                Me.PopolaControllo()
            Else
                ' Query failure: the user sees the message, the fields keep what they held before,
                ' and PopolaControllo is skipped, so the controls still show the previous
                ' contract.
                MsgBox(msgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Reached after both the read branch and the query-failure branch, so the opened
            ' connection is closed in both cases; an exception thrown while reading a field skips
            ' it.
            cn.Close()
        Else
            ' Open failure: nothing was read and there is no open connection to close.
            MsgBox(msgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Runs on success and on error alike, so even after a failed read the host is told that
        ' the current values are the saved ones.
        Call Me.SalvaValori()

        ' True also when no row matched; only open or query errors give False.
        Return Not errore
    End Function

    ''' <summary>
    ''' Resets every field to its declared default and disables all Configura buttons. It does not
    ''' touch the checkboxes or text boxes, so PopolaControllo must follow to bring the controls in
    ''' line with the fields.
    ''' </summary>
    Public Sub ResettaControllo()
        'Reimposta tutte le variabili interne del controllo con i valori di default
        'Dati rentador
        Me.DescrizioneContratto_internal = ""
        Me.TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
        Me.DataScadenzaContratto_internal = DATA_DUMMY
        Me.NumeroTicketMax_internal = 0
        Me.NumeroTicketUsati_internal = 0
        Me.ConsentiRiattivazioneChiamate_internal = False
        Me.ConsentiChiamateFiglie_internal = False

        'Avvisi
        Me.InviaMailAperturaChiamataAUtente_internal = False
        Me.InviaMailAperturaChiamataAUtenteComeHTML_internal = False
        Me.TestoFallBackOggettoAperturaChiamataAUtente_internal = ""
        Me.TestoFallBackMailAperturaChiamataAUtente_internal = ""
        Me.InviaMailAperturaChiamataAGruppoSupporto_internal = False
        Me.InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal = False
        Me.TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal = ""
        Me.TestoFallBackMailAperturaChiamataAGruppoSupporto_internal = ""

        Me.InviaMailAssegnazioneChiamataAUtente_internal = False
        Me.InviaMailAssegnazioneChiamataAUtenteComeHTML_internal = False
        Me.TestoFallBackOggettoAssegnazioneChiamataAUtente_internal = ""
        Me.TestoFallBackMailAssegnazioneChiamataAUtente_internal = ""
        Me.InviaMailAssegnazioneChiamataAOperatore_internal = False
        Me.InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal = False
        Me.TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal = ""
        Me.TestoFallBackMailAssegnazioneChiamataAOperatore_internal = ""

        Me.InviaMailSospensioneChiamataAUtente_internal = False
        Me.InviaMailSospensioneChiamataAUtenteComeHTML_internal = False
        Me.TestoFallBackOggettoSospensioneChiamataAUtente_internal = ""
        Me.TestoFallBackMailSospensioneChiamataAUtente_internal = ""
        Me.TestoFallBackOggettoRiattivazioneChiamataAUtente_internal = ""
        Me.TestoFallBackMailRiattivazioneChiamataAUtente_internal = ""
        Me.InviaMailSospensioneChiamataAOperatore_internal = False
        Me.InviaMailSospensioneChiamataAOperatoreComeHTML_internal = False
        Me.TestoFallBackOggettoSospensioneChiamataAOperatore_internal = ""
        Me.TestoFallBackMailSospensioneChiamataAOperatore_internal = ""
        Me.TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal = ""
        Me.TestoFallBackMailRiattivazioneChiamataAOperatore_internal = ""

        Me.InviaMailChiusuraChiamataAUtente_internal = False
        Me.InviaMailChiusuraChiamataAUtenteComeHTML_internal = False
        Me.TestoFallBackOggettoChiusuraChiamataAUtente_internal = ""
        Me.TestoFallBackMailChiusuraChiamataAUtente_internal = ""
        Me.InviaMailChiusuraChiamataAOperatore_internal = False
        Me.InviaMailChiusuraChiamataAOperatoreComeHTML_internal = False
        Me.TestoFallBackOggettoChiusuraChiamataAOperatore_internal = ""
        Me.TestoFallBackMailChiusuraChiamataAOperatore_internal = ""

        Me.StringaFallBackFormatoNumericoPerMail_internal = ""
        Me.StringaFallBackFormatoDataPerMail_internal = ""

        'Note
        Me.NoteContratto_internal = ""

        ' Matches the send flags, which are all False now. The buttons come back only through the
        ' checkbox handlers once a box is ticked.
        Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False
        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False

    End Sub

    ''' <summary>
    ''' Copies every field into its control. Assigning Checked or Text fires the control's handler
    ''' only when the value actually changes. Those handlers write the field back and, outside the
    ''' Load event, raise ValoriModificati. The explicit Enabled settings below cover the cases
    ''' where no event fires. The method ends by reloading the document list.
    ''' </summary>
    Public Sub PopolaControllo()
        'Dati rentador
        Me.TextBoxDescrizioneContratto.Text = Me.DescrizioneContratto_internal

        ' Enabled states are set here as well as in the radio handlers because assigning Checked
        ' to a radio button that is already checked raises no CheckedChanged. A value outside the
        ' three cases leaves the radio buttons and the enabled states as they were.
        Select Case Me.TipoContratto_internal
            Case StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
                Me.RadioButtonContrattoIndeterminato.Checked = True
                Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                Me.TextBoxNumeroTicketMax.Enabled = False

            Case StoredProcedures.TipoContrattoAssistenza.A_SCADENZA
                Me.RadioButtonContrattoAScadenza.Checked = True
                Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
                Me.TextBoxNumeroTicketMax.Enabled = False

            Case StoredProcedures.TipoContrattoAssistenza.A_CONSUMO
                Me.RadioButtonContrattoPerTicket.Checked = True
                Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                Me.TextBoxNumeroTicketMax.Enabled = True
        End Select

        ' The stored expiry date is passed together with the Custom format and the short-date
        ' pattern read from the registry in InizializzaControllo.
        Me.CalendarioPersonalizzatoDataScadenzaContratto.SetValue(DateTimePickerFormat.Custom, Me.FormatoDataBreve_internal, "", Me.DataScadenzaContratto_internal)

        ' The Integer fields are assigned to Text by implicit conversion, so 25 becomes "25". The
        ' ticket box's TextChanged then parses it back to 25 through Val.
        Me.TextBoxNumeroTicketMax.Text = Me.NumeroTicketMax_internal
        Me.LabelNumeroTicketUsati2.Text = Me.NumeroTicketUsati_internal


        ' Buttons whose send flag is off are disabled before the checkboxes are set further down.
        ' If a checkbox is already unticked its handler does not run, so this is what keeps its
        ' button off.
        If Not Me.InviaMailAperturaChiamataAUtente_internal Then
            Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        End If
        If Not Me.InviaMailAperturaChiamataAGruppoSupporto_internal Then
            Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False
        End If
        If Not Me.InviaMailAssegnazioneChiamataAUtente_internal Then
            Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        End If
        If Not Me.InviaMailAssegnazioneChiamataAOperatore_internal Then
            Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
        End If
        If Not Me.InviaMailSospensioneChiamataAUtente_internal Then
            Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        End If
        If Not Me.InviaMailSospensioneChiamataAOperatore_internal Then
            Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        End If
        If Not Me.InviaMailChiusuraChiamataAUtente_internal Then
            Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        End If
        If Not Me.InviaMailChiusuraChiamataAOperatore_internal Then
            Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False
        End If

        ' Order matters. If reactivation changes to unticked, its handler unticks and disables the
        ' child-calls box, and that box's handler sets ConsentiChiamateFiglie_internal to False
        ' before the assignment that follows reads it. Example: both boxes were ticked, and the
        ' row has reactivation False and child calls True; the child-calls box ends unticked and
        ' the field False.
        Me.CheckBoxConsentiRiattivazioneChiamate.Checked = Me.ConsentiRiattivazioneChiamate_internal
        Me.CheckBoxConsentiChiamateFiglie.Checked = Me.ConsentiChiamateFiglie_internal

        'Avvisi
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Checked = Me.InviaMailAperturaChiamataAUtente_internal
        ' Each assignment that changes a box runs its handler, which enables or disables the
        ' matching Configura buttons and rewrites the same send flag.
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Checked = Me.InviaMailAperturaChiamataAGruppoSupporto_internal
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked = Me.InviaMailAssegnazioneChiamataAUtente_internal
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked = Me.InviaMailAssegnazioneChiamataAOperatore_internal
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked = Me.InviaMailSospensioneChiamataAUtente_internal
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked = Me.InviaMailSospensioneChiamataAOperatore_internal
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Checked = Me.InviaMailChiusuraChiamataAUtente_internal
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Checked = Me.InviaMailChiusuraChiamataAOperatore_internal

        ' Setting these boxes fires TextChanged, which trims the text into the same field again.
        Me.TextBoxFormatoNumerico.Text = Me.StringaFallBackFormatoNumericoPerMail_internal
        Me.TextBoxFormatoData.Text = Me.StringaFallBackFormatoDataPerMail_internal

        'Note
        Me.TextBoxNoteContratto.Text = Me.NoteContratto_internal
        ' The document list is reloaded with the stored server, database, timeout and ids on every
        ' call, including the new-contract path where SIDContratto is GUID_NULLO.
        Me.ElencoDocumentiContratto.CaricaDocumentiContratto302(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDContratto_internal)
    End Sub


    ''' <summary>
    ''' Stores the trimmed text, so "  Alpha  " in the box becomes "Alpha" in the field and in
    ''' DescrizioneContratto while the box keeps its spaces. VB Trim removes only space characters,
    ''' not tabs or line breaks.
    ''' </summary>
    Private Sub TextBoxDescrizioneContratto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneContratto.TextChanged
        Me.DescrizioneContratto_internal = Trim(Me.TextBoxDescrizioneContratto.Text)
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Each radio handler runs both for the button being unticked and for the one being ticked, so
    ''' one click raises ValoriModificati twice. Only the ticked branch changes the type and the
    ''' enabled editors.
    ''' </summary>
    Private Sub RadioButtonContrattoIndeterminato_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoIndeterminato.CheckedChanged
        If Me.RadioButtonContrattoIndeterminato.Checked Then
            Me.TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
            Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            Me.TextBoxNumeroTicketMax.Enabled = False
        End If
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    Private Sub RadioButtonContrattoAScadenza_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoAScadenza.CheckedChanged
        If Me.RadioButtonContrattoAScadenza.Checked Then
            Me.TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.A_SCADENZA
            Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
            Me.TextBoxNumeroTicketMax.Enabled = False
        End If
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    Private Sub RadioButtonContrattoPerTicket_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoPerTicket.CheckedChanged
        If Me.RadioButtonContrattoPerTicket.Checked Then
            Me.TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.A_CONSUMO
            Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            Me.TextBoxNumeroTicketMax.Enabled = True
        End If
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Copies the picker's Valore on every change, whatever the type. Only for A_SCADENZA does the
    ''' value survive to the save, because ValidazioneCampi replaces it with DATA_DUMMY for the
    ''' other two types.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataScadenzaContratto_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.ValueChanged
        Me.DataScadenzaContratto_internal = Me.CalendarioPersonalizzatoDataScadenzaContratto.Valore
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Only the maximum is parsed from the form; the used count is never read back from
    ''' LabelNumeroTicketUsati2.
    ''' </summary>
    Private Sub TextBoxNumeroTicketMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroTicketMax.TextChanged
        ' Val reads the leading number and ignores the rest, always with '.' as the decimal
        ' separator. "12abc" gives 12, "" and "abc" give 0, "3.7" gives 4 after CInt rounding, and
        ' "2.5" gives 2 because CInt rounds halves to even. MaxLength 5 keeps plain digits within
        ' 99999, and an exponent such as "9e99" is held to the Integer range.
        Me.NumeroTicketMax_internal = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(Me.TextBoxNumeroTicketMax.Text))))
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Reactivation gates child calls. Ticking it enables the child-calls box; unticking it
    ''' disables and unticks that box, which fires the box's own handler and so raises a second
    ''' ValoriModificati for one click.
    ''' </summary>
    Private Sub CheckBoxConsentiRiattivazioneChiamate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiRiattivazioneChiamate.CheckedChanged

        If Me.CheckBoxConsentiRiattivazioneChiamate.Checked Then
            Me.CheckBoxConsentiChiamateFiglie.Enabled = True
        Else
            Me.CheckBoxConsentiChiamateFiglie.Enabled = False
            Me.CheckBoxConsentiChiamateFiglie.Checked = False
        End If

        Me.ConsentiRiattivazioneChiamate_internal = Me.CheckBoxConsentiRiattivazioneChiamate.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Also reached indirectly when the reactivation handler unticks this box, which keeps the
    ''' field in step with the forced False.
    ''' </summary>
    Private Sub CheckBoxConsentiChiamateFiglie_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiChiamateFiglie.CheckedChanged
        Me.ConsentiChiamateFiglie_internal = Me.CheckBoxConsentiChiamateFiglie.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Every send checkbox follows this pattern: its Configura button is enabled exactly when the
    ''' box is ticked, then the send flag copies the box. The button's enabled state is not stored
    ''' anywhere, so PopolaControllo and ResettaControllo set it again.
    ''' </summary>
    Private Sub CheckBoxInviaMailAperturaChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAperturaChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailAperturaChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        End If
        Me.InviaMailAperturaChiamataAUtente_internal = Me.CheckBoxInviaMailAperturaChiamataAUtente.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Every Configura button opens a new FormProprietàContrattoAvvisiAutomatici300. It passes a
    ''' title built from two resources, a recipient description, fixed activation values, and the
    ''' notice's subject text, body text and HTML flag. ModificaValori is called however the dialog
    ''' closes, so opening and closing it without edits still marks the contract as changed.
    ''' </summary>
    Private Sub ButtonConfiguraMailAperturaChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAperturaChiamataAUtente.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        ' The title is the notice resource followed by the recipient resource in lower case and in
        ' brackets; for resources "X" and "Y" it reads "X (y)".
        Dim TitoloGruppo As String = My.Resources.Avviso_di_apertura_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Utente_selezionato
        ' These four values are the same in every Configura handler: active, no forced text,
        ' activation characteristic True and an empty activation condition.
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        ' The True before the subject and the False before the body are the same in every handler,
        ' so the dialogs differ only in the title, the recipient and the three field arguments.
        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoAperturaChiamataAUtente_internal, _
                                                                False, _
                                                                TestoFallBackMailAperturaChiamataAUtente_internal, _
                                                                InviaMailAperturaChiamataAUtenteComeHTML_internal)

        ' Not guarded by the load flag here; ModificaValori checks the flag itself.
        Call Me.ModificaValori()
    End Sub


    ''' <summary>
    ''' Same pattern as the user checkbox for opening notices, with one Configura button and one
    ''' send flag.
    ''' </summary>
    Private Sub CheckBoxInviaMailAperturaChiamataAGruppoSupporto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAperturaChiamataAGruppoSupporto.CheckedChanged
        If Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Checked Then
            Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = True
        Else
            Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False
        End If
        Me.InviaMailAperturaChiamataAGruppoSupporto_internal = Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Same as the user opening notice, but the title and recipient use the support-group resources
    ''' and the group's own texts and HTML flag.
    ''' </summary>
    Private Sub ButtonConfiguraMailAperturaChiamataAGruppoSupporto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_apertura_chiamata & " (" & My.Resources.Invio_al_gruppo_di_supporto.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Gruppo_di_supporto_selezionato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal, _
                                                                False, _
                                                                TestoFallBackMailAperturaChiamataAGruppoSupporto_internal, _
                                                                InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal)

        Call Me.ModificaValori()
    End Sub

    ''' <summary>
    ''' One checkbox governs both suspension and reactivation mails to the user. It enables or
    ''' disables both Configura buttons and sets the single suspension send flag.
    ''' </summary>
    Private Sub CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = True
            Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        End If
        Me.InviaMailSospensioneChiamataAUtente_internal = Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub


    ''' <summary>
    ''' The suspension dialog for the user receives the user suspension texts and the HTML flag
    ''' shared with reactivation.
    ''' </summary>
    Private Sub ButtonConfiguraMailSospensioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailSospensioneChiamataAUtente.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_sospensione_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Utente_selezionato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoSospensioneChiamataAUtente_internal, _
                                                                False, _
                                                                TestoFallBackMailSospensioneChiamataAUtente_internal, _
                                                                InviaMailSospensioneChiamataAUtenteComeHTML_internal)

        Call Me.ModificaValori()
    End Sub

    ''' <summary>
    ''' Reactivation for the user passes its own subject and body texts, but the suspension HTML
    ''' flag, which is the only HTML flag kept for this recipient.
    ''' </summary>
    Private Sub ButtonConfiguraMailRiattivazioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailRiattivazioneChiamataAUtente.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_riattivazione_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Utente_selezionato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoRiattivazioneChiamataAUtente_internal, _
                                                                False, _
                                                                TestoFallBackMailRiattivazioneChiamataAUtente_internal, _
                                                                InviaMailSospensioneChiamataAUtenteComeHTML_internal)

        Call Me.ModificaValori()
    End Sub


    ''' <summary>
    ''' Operator counterpart of the suspension and reactivation checkbox: one send flag and two
    ''' Configura buttons.
    ''' </summary>
    Private Sub CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.CheckedChanged
        If Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked Then
            Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = True
            Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = True
        Else
            Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        End If
        Me.InviaMailSospensioneChiamataAOperatore_internal = Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' The title and recipient come from the operator resources; the texts and HTML flag are those
    ''' for operator suspension.
    ''' </summary>
    Private Sub ButtonConfiguraMailSospensioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailSospensioneChiamataAOperatore.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_sospensione_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Operatore_assegnato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoSospensioneChiamataAOperatore_internal, _
                                                                False, _
                                                                TestoFallBackMailSospensioneChiamataAOperatore_internal, _
                                                                InviaMailSospensioneChiamataAOperatoreComeHTML_internal)

        Call Me.ModificaValori()
    End Sub

    ''' <summary>
    ''' Operator reactivation passes its own texts together with the operator suspension HTML flag,
    ''' as on the user side.
    ''' </summary>
    Private Sub ButtonConfiguraMailRiattivazioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailRiattivazioneChiamataAOperatore.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_riattivazione_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Operatore_assegnato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal, _
                                                                False, _
                                                                TestoFallBackMailRiattivazioneChiamataAOperatore_internal, _
                                                                InviaMailSospensioneChiamataAOperatoreComeHTML_internal)

        Call Me.ModificaValori()
    End Sub

    ''' <summary>
    ''' Same checkbox pattern for assignment mails to the user.
    ''' </summary>
    Private Sub CheckBoxInviaMailAssegnazioneChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAssegnazioneChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        End If
        Me.InviaMailAssegnazioneChiamataAUtente_internal = Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Assignment notice to the user: the assignment title resource with the user recipient.
    ''' </summary>
    Private Sub ButtonConfiguraMailAssegnazioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAssegnazioneChiamataAUtente.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_assegnazione_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Utente_selezionato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoAssegnazioneChiamataAUtente_internal, _
                                                                False, _
                                                                TestoFallBackMailAssegnazioneChiamataAUtente_internal, _
                                                                InviaMailAssegnazioneChiamataAUtenteComeHTML_internal)

        Call Me.ModificaValori()
    End Sub

    ''' <summary>
    ''' Same checkbox pattern for assignment mails to the operator.
    ''' </summary>
    Private Sub CheckBoxInviaMailAssegnazioneChiamataAOperatore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAssegnazioneChiamataAOperatore.CheckedChanged
        If Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked Then
            Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = True
        Else
            Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
        End If
        Me.InviaMailAssegnazioneChiamataAOperatore_internal = Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Assignment notice to the operator: the operator recipient with the operator assignment texts
    ''' and HTML flag.
    ''' </summary>
    Private Sub ButtonConfiguraMailAssegnazioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAssegnazioneChiamataAOperatore.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_assegnazione_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Operatore_assegnato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal, _
                                                                False, _
                                                                TestoFallBackMailAssegnazioneChiamataAOperatore_internal, _
                                                                InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal)

        Call Me.ModificaValori()
    End Sub


    ''' <summary>
    ''' Same checkbox pattern for closing mails to the user.
    ''' </summary>
    Private Sub CheckBoxInviaMailChiusuraChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailChiusuraChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailChiusuraChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        End If
        Me.InviaMailChiusuraChiamataAUtente_internal = Me.CheckBoxInviaMailChiusuraChiamataAUtente.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub


    ''' <summary>
    ''' Closing notice to the user, built like the other single-text notices.
    ''' </summary>
    Private Sub ButtonConfiguraMailChiusuraChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailChiusuraChiamataAUtente.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_chiusura_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Utente_selezionato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoChiusuraChiamataAUtente_internal, _
                                                                False, _
                                                                TestoFallBackMailChiusuraChiamataAUtente_internal, _
                                                                InviaMailChiusuraChiamataAUtenteComeHTML_internal)

        Call Me.ModificaValori()
    End Sub

    ''' <summary>
    ''' Same checkbox pattern for closing mails to the operator.
    ''' </summary>
    Private Sub CheckBoxInviaMailChiusuraChiamataAOperatore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailChiusuraChiamataAOperatore.CheckedChanged
        If Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Checked Then
            Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = True
        Else
            Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False
        End If
        Me.InviaMailChiusuraChiamataAOperatore_internal = Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Checked
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Closing notice to the operator, with the operator closing texts and HTML flag.
    ''' </summary>
    Private Sub ButtonConfiguraMailChiusuraChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailChiusuraChiamataAOperatore.Click
        Dim frmProprietàContrattoAvvisiAutomatici As New FormProprietàContrattoAvvisiAutomatici300()

        Dim TitoloGruppo As String = My.Resources.Avviso_di_chiusura_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim Assegnatario As String = My.Resources.Operatore_assegnato
        Dim Attivo As Boolean = True
        Dim Forzato As String = ""
        Dim CaratteristicaAttivazione As Boolean = True
        Dim CondizioneAttivazione As String = ""


        frmProprietàContrattoAvvisiAutomatici.ShowDialogConDati(TitoloGruppo, _
                                                                Assegnatario, _
                                                                Attivo, _
                                                                Forzato, _
                                                                CaratteristicaAttivazione, _
                                                                CondizioneAttivazione, _
                                                                True, _
                                                                TestoFallBackOggettoChiusuraChiamataAOperatore_internal, _
                                                                False, _
                                                                TestoFallBackMailChiusuraChiamataAOperatore_internal, _
                                                                InviaMailChiusuraChiamataAOperatoreComeHTML_internal)

        Call Me.ModificaValori()
    End Sub


    ''' <summary>
    ''' Stored trimmed; an empty box stores an empty string, which is saved as is.
    ''' </summary>
    Private Sub TextBoxFormatoNumerico_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFormatoNumerico.TextChanged
        Me.StringaFallBackFormatoNumericoPerMail_internal = Trim(Me.TextBoxFormatoNumerico.Text)
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Same handling for the date format: trimmed, unchecked, saved as typed.
    ''' </summary>
    Private Sub TextBoxFormatoData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFormatoData.TextChanged
        Me.StringaFallBackFormatoDataPerMail_internal = Trim(Me.TextBoxFormatoData.Text)
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Only leading and trailing spaces are dropped, so blank lines at the start or end of the
    ''' notes stay in the field.
    ''' </summary>
    Private Sub TextBoxNoteContratto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteContratto.TextChanged
        Me.NoteContratto_internal = Trim(Me.TextBoxNoteContratto.Text)
        If Not Me.SwFinestraInCaricamento_internal Then
            Call Me.ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Adds a document to the current contract through the list control, with GUID_NULLO in the id
    ''' slot between organization and contract. The button is disabled while the contract has no id.
    ''' </summary>
    Private Sub ButtonAggiungiDocumentoAContratto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAContratto.Click
        Call Me.ElencoDocumentiContratto.AggiungiDocumentoAContratto(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, GUID_NULLO, Me.SIDContratto_internal)
    End Sub

    ''' <summary>
    ''' Acts on the row selected in the list; what happens with no selection is up to the list
    ''' control.
    ''' </summary>
    Private Sub ButtonEliminaDocumentoDaContratto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaContratto.Click
        Call Me.ElencoDocumentiContratto.EliminaDocumentoSelezionatoDaContratto()
    End Sub

    ''' <summary>
    ''' Read-only views of the stored settings. They hold empty strings and GUID_NULLO until the
    ''' first CaricaDati, except the timeout, which starts at 30.
    ''' </summary>
    Public ReadOnly Property NomeServer() As String
        Get
            Return Me.NomeServer_internal
        End Get
    End Property

    Public ReadOnly Property NomeDatabase() As String
        Get
            Return Me.NomeDatabase_internal
        End Get
    End Property

    Public ReadOnly Property ConnectionTimeOut() As Short
        Get
            Return Me.ConnectionTimeOut_internal
        End Get
    End Property

    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return Me.SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDContratto() As Guid
        Get
            Return Me.SIDContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the trimmed description, which can differ from the box text by outer spaces, or the
    ''' Nuovo_contratto text for a new contract.
    ''' </summary>
    Public ReadOnly Property DescrizioneContratto() As String
        Get
            Return Me.DescrizioneContratto_internal
        End Get
    End Property


    ''' <summary>
    ''' Central guard for ValoriModificati; the Configura click handlers call it without checking
    ''' the load flag themselves.
    ''' </summary>
    Private Sub ModificaValori()
        'notifica le modifiche ad un controllo esterno
        If Not Me.SwFinestraInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub


    ''' <summary>
    ''' Guarded the same way, so a CaricaDati run before the Load event has finished raises no
    ''' ValoriSalvati.
    ''' </summary>
    Private Sub SalvaValori()
        If Not Me.SwFinestraInCaricamento_internal Then
            RaiseEvent ValoriSalvati()
        End If
    End Sub

    ''' <summary>
    ''' Checks and adjusts the fields for the chosen type before a save. It writes to the fields but
    ''' not to the controls, so after a reset the picker can still show a date the field no longer
    ''' holds. Each type has at most one rule that can fail, and a failure shows one message box and
    ''' returns False.
    ''' </summary>
    Private Function ValidazioneCampi() As Boolean
        Dim CampiErrati As Boolean

        CampiErrati = False

        'si assicura che DataScadenzaContratto_internal sia uguale a DATA_DUMMY
        'e che NumeroTicketUsati_internal sia uguale a 0 per i contratti senza scadenze
        'che DataScadenzaContratto_internal sia diversa da DATA_DUMMY
        'e che NumeroTicketUsati_internal sia uguale a 0 per i contratti a scadenza

            Select Case Me.TipoContratto_internal
                ' No expiry: the date and the used count are forced to their neutral values,
                ' whatever the form showed.
                Case StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
                    Me.DataScadenzaContratto_internal = DATA_DUMMY
                    Me.NumeroTicketUsati_internal = 0
                Case StoredProcedures.TipoContrattoAssistenza.A_SCADENZA
                    ' An expiring contract needs a real date. A field still at DATA_DUMMY, as
                    ' after ResettaControllo, blocks the save.
                    If Me.DataScadenzaContratto_internal = DATA_DUMMY Then
                        CampiErrati = True
                        MsgBox(My.Resources.Inserire_una_data_per_la_scadenza_del_contratto, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        Me.NumeroTicketUsati_internal = 0
                    End If
                Case StoredProcedures.TipoContrattoAssistenza.A_CONSUMO

                    ' Per ticket: the maximum may equal the used count but not go below it. With 7
                    ' used, a maximum of 5 fails and a maximum of 7 passes and resets the date to
                    ' DATA_DUMMY. A maximum of 0 from an empty box passes only when no tickets are
                    ' used.
                    If Me.NumeroTicketMax_internal < Me.NumeroTicketUsati_internal Then
                        CampiErrati = True
                        MsgBox(My.Resources.Il_numero_di_ticket_massimo_non_può_essere_inferiore_al_numero_di_ticket_già_utilizzati, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        Me.DataScadenzaContratto_internal = DATA_DUMMY
                    End If
            End Select

        Return Not CampiErrati
    End Function

    ''' <summary>
    ''' Saves the fields as they stand through the stored-procedure wrapper and returns whether it
    ''' worked. Nothing is written unless ValidazioneCampi passes. The controls are not read again
    ''' here, since each handler has already copied its control into a field.
    ''' </summary>
    Public Function SPContrattoCreaOModifica() As Boolean
        Dim Esito As Boolean
        Dim LogiXSP As LanleRix.StoredProcedures.SP

        Esito = False
        ' A new SP is built with the stored server, database and timeout; its error state is read
        ' after the call.
        LogiXSP = New LanleRix.StoredProcedures.SP(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal)

        If Me.ValidazioneCampi Then

            ' Arguments are positional and must line up with the wrapper's parameter list. The
            ' literal False, 0 and GUID_NULLO values are constants this control always sends. The
            ' last two come from the Tipo_priorità_predefinito and Tipo_copertura_predefinito
            ' resources.
            LogiXSP.SPContrattoCreaOModifica(Me.NomeServer_internal, _
                                             Me.NomeDatabase_internal, _
                                             False, _
                                             Me.SIDOrganizzazione_internal, _
                                             GUID_NULLO, _
                                             Me.SIDContratto_internal, _
                                             Me.DescrizioneContratto_internal, _
                                             False, _
                                             Me.TipoContratto_internal, _
                                             Me.DataScadenzaContratto_internal, _
                                             Me.NumeroTicketMax_internal, _
                                             Me.NumeroTicketUsati_internal, _
                                             False, _
                                             Me.ConsentiChiamateFiglie_internal, _
                                             Me.ConsentiRiattivazioneChiamate_internal, _
                                             False, _
                                             0, _
                                             False, _
                                             0, _
                                             False, _
                                             False, _
                                             0, _
                                             False, _
                                             0, _
                                             Me.InviaMailAperturaChiamataAUtente_internal, _
                                             Me.InviaMailAperturaChiamataAUtenteComeHTML_internal, _
                                             Me.TestoFallBackOggettoAperturaChiamataAUtente_internal, _
                                             Me.TestoFallBackMailAperturaChiamataAUtente_internal, _
                                             Me.InviaMailAperturaChiamataAGruppoSupporto_internal, _
                                             Me.InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal, _
                                             Me.TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal, _
                                             Me.TestoFallBackMailAperturaChiamataAGruppoSupporto_internal, _
                                             Me.InviaMailAssegnazioneChiamataAUtente_internal, _
                                             Me.InviaMailAssegnazioneChiamataAUtenteComeHTML_internal, _
                                             Me.TestoFallBackOggettoAssegnazioneChiamataAUtente_internal, _
                                             Me.TestoFallBackMailAssegnazioneChiamataAUtente_internal, _
                                             Me.InviaMailAssegnazioneChiamataAOperatore_internal, _
                                             Me.InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal, _
                                             Me.TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal, _
                                             Me.TestoFallBackMailAssegnazioneChiamataAOperatore_internal, _
                                             Me.InviaMailSospensioneChiamataAUtente_internal, _
                                             Me.InviaMailSospensioneChiamataAUtenteComeHTML_internal, _
                                             Me.TestoFallBackOggettoSospensioneChiamataAUtente_internal, _
                                             Me.TestoFallBackMailSospensioneChiamataAUtente_internal, _
                                             Me.TestoFallBackOggettoRiattivazioneChiamataAUtente_internal, _
                                             Me.TestoFallBackMailRiattivazioneChiamataAUtente_internal, _
                                             Me.InviaMailSospensioneChiamataAOperatore_internal, _
                                             Me.InviaMailSospensioneChiamataAOperatoreComeHTML_internal, _
                                             Me.TestoFallBackOggettoSospensioneChiamataAOperatore_internal, _
                                             Me.TestoFallBackMailSospensioneChiamataAOperatore_internal, _
                                             Me.TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal, _
                                             Me.TestoFallBackMailRiattivazioneChiamataAOperatore_internal, _
                                             Me.InviaMailChiusuraChiamataAUtente_internal, _
                                             Me.InviaMailChiusuraChiamataAUtenteComeHTML_internal, _
                                             Me.TestoFallBackOggettoChiusuraChiamataAUtente_internal, _
                                             Me.TestoFallBackMailChiusuraChiamataAUtente_internal, _
                                             Me.InviaMailChiusuraChiamataAOperatore_internal, _
                                             Me.InviaMailChiusuraChiamataAOperatoreComeHTML_internal, _
                                             Me.TestoFallBackOggettoChiusuraChiamataAOperatore_internal, _
                                             Me.TestoFallBackMailChiusuraChiamataAOperatore_internal, _
                                             Me.StringaFallBackFormatoNumericoPerMail_internal, _
                                             Me.StringaFallBackFormatoDataPerMail_internal, _
                                             Me.NoteContratto_internal, _
                                             My.Resources.Tipo_priorità_predefinito, _
                                             My.Resources.Tipo_copertura_predefinito)

            ' Success is read from ErroreProcedura after the call, not from a return value.
            ' ValoriSalvati is raised only here, so after a failed save the host still sees the
            ' values as modified.
            If Not LogiXSP.ErroreProcedura Then
                Esito = True
                Call Me.SalvaValori()
            Else
                Esito = False
                ' DescrizioneErrore carries the wrapper's message for the user; the caller only
                ' receives False.
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' Validation has already shown its message, so nothing more is shown here.
            Esito = False
        End If

        Return Esito
    End Function

End Class

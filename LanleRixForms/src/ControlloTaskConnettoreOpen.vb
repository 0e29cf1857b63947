''' <summary>
''' A Windows Forms control that shows one task of a remote connector, chosen by the index
''' ProgressivoControllo, and lets the user configure or run it. The constructor first stores the
''' server, database, timeout and connector reference and reads the database configuration, then
''' takes the connector GUID and fills the labels through PopolaControlli. PopolaControlli decides
''' from that configuration and the task's own flags whether the task can be shown as usable, and
''' otherwise disables both buttons. The configure button copies every schedule and ticket setting
''' from the connector into locals and hands them to a modal dialog. When the dialog returns True it
''' writes them all back and refreshes the labels. The execute button asks for confirmation and then
''' sends a one-shot execution request to the connector.
''' </summary>
Public Class ControlloTaskConnettoreOpen
    'inizializzazioni
    Private SwControlloInizializzato_internal As Boolean = False

    'parametri di input
    Private ProgressivoControllo_internal As Integer
    ''' <summary>
    ''' Copied from the connector in the constructor; no other shown code reads it.
    ''' </summary>
    Private GUIDConnettore_internal As Guid
    Private ProgressivoTicket_internal As Integer

    ''' <summary>
    ''' Server and database names are kept so the configuration dialog can be opened later against
    ''' the same database.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    ''' <summary>
    ''' Holds the Short timeout as text through implicit conversion, so 30 becomes "30"; that text
    ''' is what the stored-procedure helper and the dialog receive.
    ''' </summary>
    Private ConnectionTimeOut_internal As String

    ''' <summary>
    ''' The connector whose per-task getters and setters are read and written by every method here,
    ''' each call indexed by ProgressivoControllo.
    ''' </summary>
    Private ConnettoreRemoto_internal As DormeNix.RemoteMethods.ConnectorMethods

    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Starts as DEMO until InizializzaControllo reads the real value. A DEMO value falls into the
    ''' incompatible branch of PopolaControlli and disables both buttons.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = LanleRix.StoredProcedures.ConfigurazioneLanleRix.DEMO 'aggiornamento #T110809A03# del 13/11/12

    ''' <summary>
    ''' Runs its body only once per instance, guarded by the flag, so a second call cannot replace
    ''' the stored connector or configuration. It also makes a database call to read the
    ''' configuration, so constructing the control needs the database to be reachable.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByRef ConnettoreRemoto As DormeNix.RemoteMethods.ConnectorMethods)

        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDatabase_internal)

            ConnettoreRemoto_internal = ConnettoreRemoto
        End If

    End Sub

    ''' <summary>
    ''' The order of steps matters: InizializzaControllo must run before the GUID read and
    ''' PopolaControlli, because both use the connector field and PopolaControlli also needs the
    ''' configuration it loads.
    ''' </summary>
    Public Sub New(ByVal ProgressivoControllo As Integer, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByRef ConnettoreRemoto As DormeNix.RemoteMethods.ConnectorMethods)

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut, ConnettoreRemoto)

        'Aggiornamento #T110415A20# del 02/08/11 inizio
        ProgressivoControllo_internal = ProgressivoControllo

        ' Reads through the stored connector, so passing Nothing as ConnettoreRemoto makes
        ' construction fail here with a NullReferenceException.
        GUIDConnettore_internal = ConnettoreRemoto_internal.CONNECTOR_GUID

        PopolaControlli()
        'Aggiornamento #T110415A20# del 02/08/11 fine

    End Sub

    ''' <summary>
    ''' The task index used as the argument of every per-task connector call in this control.
    ''' </summary>
    Public ReadOnly Property ProgressivoControllo() As Integer
        Get
            Return ProgressivoControllo_internal
        End Get
    End Property


    Public Event EseguitaDisinstallazione(ByVal GUIDConnettore As Guid)

    ''' <summary>
    ''' Captions are set on load rather than in the constructor, then the tab order is fixed so
    ''' Configura gets 0 and Esegui gets 1.
    ''' </summary>
    Private Sub OggettoControllo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ProgressivoTabIndex As Integer

        GlobalizzaControlli() 'aggiorna 22/09/11

        ProgressivoTabIndex = 0

        Me.ButtonConfigura.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        Me.ButtonEsegui.TabIndex = ProgressivoTabIndex

    End Sub

    ''' <summary>
    ''' Reads the captions from resources on each call, so the resource culture current at that
    ''' moment decides the text.
    ''' </summary>
    Public Sub GlobalizzaControlli() 'aggiorna 22/09/11

        Me.ButtonConfigura.Text = My.Resources.Configura
        Me.ButtonEsegui.Text = My.Resources.Esegui

    End Sub

    ''' <summary>
    ''' Recomputes all labels from the current connector state. It is called at construction and
    ''' again after a confirmed configuration, so every branch must set or reset what the earlier
    ''' run may have changed.
    ''' </summary>
    Private Sub PopolaControlli()

        Dim SwVisualizzaConfigurazione As Boolean = False

        ' Reset to visible first, because the incompatible and disabled branches below hide it and
        ' this method runs more than once.
        LabelDescrizioneSchedulazione.Visible = True

        ' The group box caption is the connector's description of this task.
        Me.GroupBoxDescrizioneTask.Text = ConnettoreRemoto_internal.TASK_DESCRIPTION(ProgressivoControllo)

        'verifica versione del database usata dalla configurazione
        If ConfigurazioneLanleRix_internal = LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS And ConnettoreRemoto_internal.TASK_CREATES_A_TICKET(ProgressivoControllo) = False Then
            ' SMALLBUSINESS is accepted only for tasks that do not create a ticket. Because And
            ' does not short-circuit, TASK_CREATES_A_TICKET is called whatever the configuration
            ' is.
            SwVisualizzaConfigurazione = True
        ElseIf (ConfigurazioneLanleRix_internal = LanleRix.StoredProcedures.ConfigurazioneLanleRix.STANDARD) Or _
        (ConfigurazioneLanleRix_internal = LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE) Then
            ' STANDARD or ENTERPRISE accept any task. Every other case, for example DEMO, or
            ' SMALLBUSINESS with a ticket-creating task, goes to the Else branch.
            SwVisualizzaConfigurazione = True
        Else
            LabelDescrizioneConfigurazione.Text = My.Resources.L_attività_non_è_compatibile_con_la_versione_del_database
            ' The italic font is derived from the scheduling label's font, not from the
            ' configuration label's own font.
            LabelDescrizioneConfigurazione.Font = New System.Drawing.Font(LabelDescrizioneSchedulazione.Font, System.Drawing.FontStyle.Italic)
            ' In the incompatible case the scheduling text is hidden and neither button can be
            ' used; nothing in this method enables them again.
            LabelDescrizioneSchedulazione.Visible = False
            ButtonConfigura.Enabled = False
            ButtonEsegui.Enabled = False
        End If

        If SwVisualizzaConfigurazione Then

            ' An enabled task gets a bold status text. A disabled one gets an italic text and its
            ' scheduling label is hidden, even though the scheduling text below is still set.
            If ConnettoreRemoto_internal.IsTaskEnabled(ProgressivoControllo) Then
                LabelDescrizioneConfigurazione.Text = My.Resources.L_attività_è_abilitata
                LabelDescrizioneConfigurazione.Font = New System.Drawing.Font(LabelDescrizioneConfigurazione.Font, System.Drawing.FontStyle.Bold)
            Else
                LabelDescrizioneConfigurazione.Text = My.Resources.L_attività_è_disabilitata
                LabelDescrizioneConfigurazione.Font = New System.Drawing.Font(LabelDescrizioneConfigurazione.Font, System.Drawing.FontStyle.Italic)
                LabelDescrizioneSchedulazione.Visible = False
            End If

            ' The scheduling label is bold only when the task is scheduled. Otherwise it says, in
            ' italic, whether the task could be scheduled at all.
            If ConnettoreRemoto_internal.IsTaskScheduled(ProgressivoControllo) Then
                LabelDescrizioneSchedulazione.Text = My.Resources.L_attività_è_pianificata
                LabelDescrizioneSchedulazione.Font = New System.Drawing.Font(LabelDescrizioneSchedulazione.Font, System.Drawing.FontStyle.Bold)
            Else
                If ConnettoreRemoto_internal.TASK_IS_SCHEDULABLE(ProgressivoControllo) Then
                    LabelDescrizioneSchedulazione.Text = My.Resources.L_attività_non_è_pianificata
                Else
                    LabelDescrizioneSchedulazione.Text = My.Resources.L_attività_non_è_pianificabile
                End If
                LabelDescrizioneSchedulazione.Font = New System.Drawing.Font(LabelDescrizioneSchedulazione.Font, System.Drawing.FontStyle.Italic)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads every setting of the task from the connector into locals and shows the dialog with
    ''' them. It writes the locals back only when the dialog returns True, so cancelling leaves the
    ''' connector unchanged.
    ''' </summary>
    Private Sub ButtonConfigura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfigura.Click

        ' Created before the installed check so that the single Dispose at the end covers both
        ' branches.
        Dim FormSetupConnettoreOpen As New FormConnettoreOpenPianificazioneTask

        Dim Enabled As Boolean
        Dim Scheduled As Boolean

        Dim TaskStartTime As TimeSpan

        Dim TaskRepeatEvery As Integer
        Dim SwMon As Boolean
        Dim SwTue As Boolean
        Dim SwWed As Boolean
        Dim SwThu As Boolean
        Dim SwFri As Boolean
        Dim SwSat As Boolean
        Dim SwSun As Boolean

        Dim SIDOrganizzazione As Guid
        Dim SIDTipoChiamata As Guid


        Dim SIDTipoProblema1 As Guid
        Dim SIDTipoProblema2 As Guid
        Dim SIDTipoProblema3 As Guid

        Dim TipoOggetto As LanleRix.StoredProcedures.TipoOggettoChiamata
        Dim SIDOggetto As Guid

        Dim TipoPostazioneContatto As LanleRix.StoredProcedures.TipoContattoChiamata 'aggiornamento #T110516A05# del 14/10/11
        Dim SIDPostazioneContatto As Guid 'aggiornamento #T110516A05# del 14/10/11

        Dim SIDTipoGruppoSupporto1 As Guid 'aggiornamento #T110516A08# del 25/10/11 (1 di 2)
        Dim SIDTipoGruppoSupporto2 As Guid 'aggiornamento #T110516A08# del 25/10/11 (1 di 2)
        Dim SIDGruppoSupporto As Guid 'aggiornamento #T110516A08# del 25/10/11 (1 di 2)
        Dim SIDFornitoreSupporto As Guid 'aggiornamento #T110516A08# del 25/10/11 (1 di 2)
        Dim SIDContratto As Guid 'aggiornamento #T110516A08# del 25/10/11 (1 di 2)
        Dim SIDPriorità As Guid 'aggiornamento #T110516A08# del 25/10/11 (1 di 2)
        Dim SIDCopertura As Guid 'aggiornamento #T110516A08# del 25/10/11 (1 di 2)

        ' The contact and ticket strings start empty, so they hold a defined value even when the
        ' connector is not installed and nothing is read.
        Dim NomeContatto As String = ""
        Dim TelefonoContatto As String = ""
        Dim IndirizzoEMailContatto As String = ""
        Dim IndirizzoContatto As String = ""
        Dim NotesContatto As String = ""
        Dim TitoloTicket As String = ""
        Dim DescrizioneTicket As String = ""

        ' All connector reads and writes below happen only when the connector reports itself
        ' installed.
        If ConnettoreRemoto_internal.IsConnectorInstalled Then

            ' Shown while the many connector calls and the dialog run; reset to the default cursor
            ' only inside this branch.
            Me.Cursor = Cursors.WaitCursor

            Enabled = ConnettoreRemoto_internal.IsTaskEnabled(ProgressivoControllo)
            Scheduled = ConnettoreRemoto_internal.IsTaskScheduled(ProgressivoControllo)

            TaskStartTime = ConnettoreRemoto_internal.TaskStartTime(ProgressivoControllo)

            TaskRepeatEvery = ConnettoreRemoto_internal.TaskRepeatEvery(ProgressivoControllo)
            ' The connector returns each weekday as a number, and any nonzero value counts as
            ' selected: 1 gives True, 0 gives False.
            SwMon = ConnettoreRemoto_internal.TaskSwMon(ProgressivoControllo) <> 0
            SwTue = ConnettoreRemoto_internal.TaskSwTue(ProgressivoControllo) <> 0
            SwWed = ConnettoreRemoto_internal.TaskSwWed(ProgressivoControllo) <> 0
            SwThu = ConnettoreRemoto_internal.TaskSwThu(ProgressivoControllo) <> 0
            SwFri = ConnettoreRemoto_internal.TaskSwFri(ProgressivoControllo) <> 0
            SwSat = ConnettoreRemoto_internal.TaskSwSat(ProgressivoControllo) <> 0
            SwSun = ConnettoreRemoto_internal.TaskSwSun(ProgressivoControllo) <> 0

            SIDOrganizzazione = ConnettoreRemoto_internal.TicketSIDOrganizzazione(ProgressivoControllo)
            SIDTipoChiamata = ConnettoreRemoto_internal.TicketSIDTipoChiamata(ProgressivoControllo)


            SIDTipoProblema1 = ConnettoreRemoto_internal.TicketSIDTipoProblema1(ProgressivoControllo)
            SIDTipoProblema2 = ConnettoreRemoto_internal.TicketSIDTipoProblema2(ProgressivoControllo)
            SIDTipoProblema3 = ConnettoreRemoto_internal.TicketSIDTipoProblema3(ProgressivoControllo)

            TipoOggetto = ConnettoreRemoto_internal.TicketTipoOggetto(ProgressivoControllo)
            SIDOggetto = ConnettoreRemoto_internal.TicketSIDOggetto(ProgressivoControllo)

            TipoPostazioneContatto = ConnettoreRemoto_internal.TicketTipoPostazioneContatto(ProgressivoControllo) 'aggiornamento #T110516A05# del 14/10/11
            SIDPostazioneContatto = ConnettoreRemoto_internal.TicketSIDPostazioneContatto(ProgressivoControllo) 'aggiornamento #T110516A05# del 14/10/11

            NomeContatto = ConnettoreRemoto_internal.TicketAlternativeContactName(ProgressivoControllo) 'aggiornamento #T110516A06# del 13/10/11
            TelefonoContatto = ConnettoreRemoto_internal.TicketAlternativeContactPhone(ProgressivoControllo) 'aggiornamento #T110516A06# del 13/10/11
            IndirizzoEMailContatto = ConnettoreRemoto_internal.TicketAlternativeContactEMail(ProgressivoControllo) 'aggiornamento #T110516A06# del 13/10/11
            IndirizzoContatto = ConnettoreRemoto_internal.TicketAlternativeContactAddress(ProgressivoControllo) 'aggiornamento #T110516A06# del 13/10/11
            NotesContatto = ConnettoreRemoto_internal.TicketAlternativeContactNotes(ProgressivoControllo) 'aggiornamento #T110516A06# del 13/10/11

            TitoloTicket = ConnettoreRemoto_internal.TicketProblemTitle(ProgressivoControllo)
            DescrizioneTicket = ConnettoreRemoto_internal.TicketProblemDescription(ProgressivoControllo)

            SIDTipoGruppoSupporto1 = ConnettoreRemoto_internal.TicketSIDTipoGruppoSupporto1(ProgressivoControllo)
            SIDTipoGruppoSupporto2 = ConnettoreRemoto_internal.TicketSIDTipoGruppoSupporto2(ProgressivoControllo)
            SIDGruppoSupporto = ConnettoreRemoto_internal.TicketSIDGruppoSupporto(ProgressivoControllo)
            SIDFornitoreSupporto = ConnettoreRemoto_internal.TicketSIDFornitoreSupporto(ProgressivoControllo)
            SIDContratto = ConnettoreRemoto_internal.TicketSIDContratto(ProgressivoControllo)
            SIDPriorità = ConnettoreRemoto_internal.TicketSIDPriorità(ProgressivoControllo)
            SIDCopertura = ConnettoreRemoto_internal.TicketSIDCopertura(ProgressivoControllo)


            ' The arguments are positional and must keep the dialog's parameter order. The
            ' connector's *_IS_CUSTOMIZABLE, schedulable and creates-a-ticket flags are passed as
            ' values to control what the dialog lets the user edit.
            If FormSetupConnettoreOpen.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, ConnettoreRemoto_internal.TASK_DESCRIPTION(ProgressivoControllo), Enabled, ConnettoreRemoto_internal.IS_TASK_SCHEDULABLE(ProgressivoControllo), Scheduled, ConnettoreRemoto_internal.TASK_CREATES_A_TICKET(ProgressivoControllo), TaskStartTime, TaskRepeatEvery, SwMon, SwTue, SwWed, SwThu, SwFri, SwSat, SwSun, SIDOrganizzazione, SIDTipoChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TipoOggetto, SIDOggetto, TipoPostazioneContatto, SIDPostazioneContatto, NomeContatto, TelefonoContatto, IndirizzoEMailContatto, IndirizzoContatto, NotesContatto, ConnettoreRemoto_internal.TICKET_TITLE_IS_CUSTOMIZABLE(ProgressivoControllo), TitoloTicket, ConnettoreRemoto_internal.TICKET_DESCRIPTION_IS_CUSTOMIZABLE(ProgressivoControllo), DescrizioneTicket, ConnettoreRemoto_internal.TICKET_OBJECT_IS_CUSTOMIZABLE(ProgressivoControllo), ConnettoreRemoto_internal.TICKET_CONTACT_IS_CUSTOMIZABLE(ProgressivoControllo), SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura) Then

                ' Enabled and scheduled state are stored first, then the schedule, then the ticket
                ' fields, each under the same task index.
                ConnettoreRemoto_internal.IsTaskEnabled(ProgressivoControllo) = Enabled
                ConnettoreRemoto_internal.IsTaskScheduled(ProgressivoControllo) = Scheduled


                'regione DateTime
                ConnettoreRemoto_internal.TaskStartTime(ProgressivoControllo) = TaskStartTime

                ' The repeat interval and the seven weekday flags are written back exactly as the
                ' dialog left them.
                ConnettoreRemoto_internal.TaskRepeatEvery(ProgressivoControllo) = TaskRepeatEvery
                ConnettoreRemoto_internal.TaskSwMon(ProgressivoControllo) = SwMon
                ConnettoreRemoto_internal.TaskSwTue(ProgressivoControllo) = SwTue
                ConnettoreRemoto_internal.TaskSwWed(ProgressivoControllo) = SwWed
                ConnettoreRemoto_internal.TaskSwThu(ProgressivoControllo) = SwThu
                ConnettoreRemoto_internal.TaskSwFri(ProgressivoControllo) = SwFri
                ConnettoreRemoto_internal.TaskSwSat(ProgressivoControllo) = SwSat
                ConnettoreRemoto_internal.TaskSwSun(ProgressivoControllo) = SwSun

                'regione Ticket
                ConnettoreRemoto_internal.TicketSIDOrganizzazione(ProgressivoControllo) = SIDOrganizzazione
                ' The ticket identifiers are written back one by one with no checks, so whatever
                ' Guid the dialog left, including Guid.Empty, is stored.
                ConnettoreRemoto_internal.TicketSIDTipoChiamata(ProgressivoControllo) = SIDTipoChiamata


                ConnettoreRemoto_internal.TicketSIDTipoProblema1(ProgressivoControllo) = SIDTipoProblema1
                ConnettoreRemoto_internal.TicketSIDTipoProblema2(ProgressivoControllo) = SIDTipoProblema2
                ConnettoreRemoto_internal.TicketSIDTipoProblema3(ProgressivoControllo) = SIDTipoProblema3

                ConnettoreRemoto_internal.TicketTipoOggetto(ProgressivoControllo) = TipoOggetto
                ConnettoreRemoto_internal.TicketSIDOggetto(ProgressivoControllo) = SIDOggetto


                'aggiornamento #T110516A05# del 14/10/11 inizio
                ConnettoreRemoto_internal.TicketTipoPostazioneContatto(ProgressivoControllo) = TipoPostazioneContatto
                ' The contact location type and its identifier are stored as a pair, matching how
                ' they were read.
                ConnettoreRemoto_internal.TicketSIDPostazioneContatto(ProgressivoControllo) = SIDPostazioneContatto
                'aggiornamento #T110516A05# del 14/10/11 fine

                'aggiornamento #T110516A06# del 14/10/11 inizio
                ConnettoreRemoto_internal.TicketAlternativeContactName(ProgressivoControllo) = NomeContatto
                ' The alternative contact fields go back as strings, empty ones included.
                ConnettoreRemoto_internal.TicketAlternativeContactPhone(ProgressivoControllo) = TelefonoContatto
                ConnettoreRemoto_internal.TicketAlternativeContactEMail(ProgressivoControllo) = IndirizzoEMailContatto
                ConnettoreRemoto_internal.TicketAlternativeContactAddress(ProgressivoControllo) = IndirizzoContatto
                ConnettoreRemoto_internal.TicketAlternativeContactNotes(ProgressivoControllo) = NotesContatto
                'aggiornamento #T110516A06# del 14/10/11 fine

                'aggiornamento #T110516A07# del 14/10/11 inizio
                ConnettoreRemoto_internal.TicketProblemTitle(ProgressivoControllo) = TitoloTicket
                ' The title and description are stored whether or not the connector marked them
                ' customizable; those flags only shaped the dialog.
                ConnettoreRemoto_internal.TicketProblemDescription(ProgressivoControllo) = DescrizioneTicket
                'aggiornamento #T110516A07# del 14/10/11 fine

                'aggiornamento #T110516A08# del 14/10/11 inizio
                ConnettoreRemoto_internal.TicketSIDTipoGruppoSupporto1(ProgressivoControllo) = SIDTipoGruppoSupporto1
                ConnettoreRemoto_internal.TicketSIDTipoGruppoSupporto2(ProgressivoControllo) = SIDTipoGruppoSupporto2
                ConnettoreRemoto_internal.TicketSIDGruppoSupporto(ProgressivoControllo) = SIDGruppoSupporto
                ConnettoreRemoto_internal.TicketSIDFornitoreSupporto(ProgressivoControllo) = SIDFornitoreSupporto
                ConnettoreRemoto_internal.TicketSIDContratto(ProgressivoControllo) = SIDContratto
                ConnettoreRemoto_internal.TicketSIDPriorità(ProgressivoControllo) = SIDPriorità
                ' This is the last field written; the labels are then rebuilt from the connector
                ' so the shown enabled and scheduled state matches what was just stored.
                ConnettoreRemoto_internal.TicketSIDCopertura(ProgressivoControllo) = SIDCopertura
                'aggiornamento #T110516A08# del 14/10/11 fine

                PopolaControlli()

            End If

            ' Restores the cursor whether the dialog was confirmed or cancelled.
            Me.Cursor = Cursors.Default

        Else 'aggiunto 13/11/09

            ' With the connector not installed, no settings are read and the dialog is never
            ' shown.
            MsgBox(My.Resources.Il_connettore_non_è_installato, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        ' Releases the dialog in both branches, since it was created before the installed check.
        FormSetupConnettoreOpen.Dispose()

    End Sub

    ''' <summary>
    ''' Nothing is sent unless the user answers Yes. The message only confirms that the command was
    ''' sent, and points to the connector's event log for the outcome.
    ''' </summary>
    Private Sub ButtonEsegui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEsegui.Click

        If MsgBox(My.Resources.Confermi_l_esecuzione_dell_attività, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes Then
            ' Checks the connector reference before sending, and shows a critical message instead
            ' when there is none.
            If ConnettoreRemoto_internal IsNot Nothing Then
                ConnettoreRemoto_internal.ExecuteOneWayTask(ProgressivoControllo)
                MsgBox(My.Resources.Il_comando_di_esecuzione_dell_attività_è_stato_inviato_al_connettore & ". " & My.Resources.È_possibile_consultare_il_log_degli_eventi_del_connettore_per_avere_informazioni_sull_esito & ".", MsgBoxStyle.Information, My.Resources.Attenzione)
            Else 'aggiornamento #T100401A06# del 18/09/10
                MsgBox(My.Resources.Il_connettore_remoto_non_è_in_comunicazione_con_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

End Class

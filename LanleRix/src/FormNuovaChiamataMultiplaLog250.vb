' Opens one support ticket for each hardware item in a caller-supplied list, records each outcome
' in a log grid, and can then hand the opened tickets to a ticket-list window. ShowDialogConDati
' copies every ticket field into private fields and shows the form modally. The Load handler then
' does all the work synchronously: it takes the contact either from the manual values or from the
' hardware's station through RecuperaValoriContattoDaPostazione, calls the SP wrapper to create
' and optionally assign each ticket, and writes a row with AggiungiRigaTabellaMessaggi. Opened
' tickets are kept in ListaChiamateAperte under keys "0", "1", and so on, which
' ButtonMostraChiamateAperte_Click reads back by the same keys to build SQL filters.
Imports System.Data
Imports System.Data.SqlClient

Imports LanleRix.Classi.Hardware
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

''' <summary>
''' The Load handler reads fields that only ShowDialogConDati fills, so that method must be the
''' entry point for showing this form.
''' </summary>
Public Class FormNuovaChiamataMultiplaLog250

    'Dichiarazione delle variabili locali.
    Private NomeServer As String = ""
    ''' <summary>
    ''' NomeServer and NomeDataBase name the target database for every SP call, for the direct query
    ''' in RecuperaValoriContattoDaPostazione and for the ticket-list window. Both are set only in
    ''' ShowDialogConDati.
    ''' </summary>
    Private NomeDataBase As String = ""

    ''' <summary>
    ''' Timeout handed to each SP instance and to the ticket-list window. It stays zero until
    ''' ShowDialogConDati assigns it.
    ''' </summary>
    Private ConnectionTimeOut As Short

    'Versione della base dati corrente.
    Private VersioneDataBase As Version

    'Lista dei SID dell'hardware.
    Private ListaSIDHardware As SortedList


    'Contatto per la chiamata.
    Private SwUsaContattoSpecificatoManualmente As Boolean = True

    ''' <summary>
    ''' Chooses which station phone column RecuperaValoriContattoDaPostazione reads. It matters only
    ''' when SwUsaContattoSpecificatoManualmente is False.
    ''' </summary>
    Private TipoTelefonoPreferito As Forms.TipoTelefono
    ''' <summary>
    ''' Manual contact values, sent unchanged with every ticket when
    ''' SwUsaContattoSpecificatoManualmente is True and ignored otherwise.
    ''' </summary>
    Private DescrizioneContatto As String = ""
    Private TelefonoContatto As String = ""
    Private EMailContatto As String = ""

    'Dati del campo "Guasto".
    Private SIDGuasto As Guid
    ''' <summary>
    ''' Fault notes shared by all tickets opened in one run.
    ''' </summary>
    Private NoteGuasto As String = ""

    'Dati del campo "Contratto".
    Private SIDContratto As Guid

    'Dati del campo "Copertura".
    Private SIDCopertura As Guid

    'Dati del campo "Priorità".
    Private SIDPriorità As Guid

    'Dati del campo "Gruppo di supporto".
    Private SIDGruppoSupporto As Guid

    'Assegna chiamata.
    Private SIDOperatoreDaAssegnare As Guid
    ''' <summary>
    ''' When True, each ticket that opens successfully is assigned at once to SIDGruppoSupporto and
    ''' SIDOperatoreDaAssegnare through a second stored-procedure call.
    ''' </summary>
    Private SwAssegnaChiamataDopoApertura As Boolean

    'Dati del campo "Flag1".
    Private SIDFlag1 As Guid
    ''' <summary>
    ''' Flag notes, like the flag SIDs, are passed identically to every ticket of the batch.
    ''' </summary>
    Private NoteFlag1 As String = ""

    'Dati del campo "Flag2".
    Private SIDFlag2 As Guid
    Private NoteFlag2 As String = ""

    'Dati del campo "Flag3".
    Private SIDFlag3 As Guid
    Private NoteFlag3 As String = ""

    'Proprietà "NumeroChiamata" dell'ultima chiamata inserita nella griglia GrigliaDatiVB.
    Private NumeroChiamata As Long

    'Proprietà "AnnoRiferimento" dell'ultima chiamata inserita nella griglia GrigliaDatiVB.
    Private AnnoRiferimento As Integer

    'Lista delle chiamate aperte.
    Private ListaChiamateAperte As New SortedList

    'Dichiarazione dell'oggetto "PuntatoreOggettoTicket" che contiene i dati del Ticket.
    Private OggettoChiamataAperta As PuntatoreOggettoTicket

    'Dichiarazione della colonna immagine della griglia dati.
    Private ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn

    'Puntatore alla barra di avanzamento.
    Private ProgressBarCaricamentoDati As ProgressBar

    'Istanzio l'oggetto che permette di gestire le chiavi di registro.
    Private ChiaviRegistro_internal As New Registry.ChiaviRegistro


    ''' <summary>
    ''' Stores every argument in the form's fields and then blocks in ShowDialog until the log
    ''' window closes. The Load event, which opens the tickets, fires inside that ShowDialog call,
    ''' so all assignments must come before it. ListaHardware must hold PuntatoreOggettoHardware
    ''' values under the string keys "0" to Count - 1, because Load looks them up by
    ''' NumRiga.ToString. ProgressBarCaricamento is the caller's bar; this form drives it, and later
    ''' so does the ticket-list window.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, _
                                 ByRef ListaHardware As SortedList, _
                                 ByVal SwUsaContSpecificatoManualmente As Boolean, ByVal TipoTelefono As Forms.TipoTelefono, _
                                 ByVal DescrizioneCont As String, ByVal TelefonoCont As String, _
                                 ByVal EMailCont As String, _
                                 ByVal Guasto As Guid, ByVal StringaNoteGuasto As String, _
                                 ByVal Contratto As Guid, _
                                 ByVal Copertura As Guid, _
                                 ByVal Priorità As Guid, _
                                 ByVal GruppoSupporto As Guid, _
                                 ByVal AssegnaChiamataDopoApertura As Boolean, ByVal OperatoreDaAssegnare As Guid, _
                                 ByVal Flag1 As Guid, ByVal StringaNoteFlag1 As String, _
                                 ByVal Flag2 As Guid, ByVal StringaNoteFlag2 As String, _
                                 ByVal Flag3 As Guid, ByVal StringaNoteFlag3 As String, _
                                 ByRef ProgressBarCaricamento As ProgressBar)

        'Instanzio un oggetto della classe "SP" che mi servirà per le varie elaborazioni.
        Dim ClasseSP As New SP(ConnectionTimeOut)

        ' Restores the last saved window size. FormClosing writes the size back to the same
        ' registry keys.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        ' These fields are the only input Load reads. Every value assigned here reaches each
        ' ticket of the batch unchanged, except the contact, which Load may replace for each item.
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        ' SortedList is a reference type, so the field points to the caller's list rather than to
        ' a copy.
        ListaSIDHardware = ListaHardware

        SwUsaContattoSpecificatoManualmente = SwUsaContSpecificatoManualmente
        DescrizioneContatto = DescrizioneCont
        TelefonoContatto = TelefonoCont
        EMailContatto = EMailCont
        TipoTelefonoPreferito = TipoTelefono

        SIDGuasto = Guasto
        NoteGuasto = StringaNoteGuasto

        SIDContratto = Contratto
        SIDCopertura = Copertura
        SIDPriorità = Priorità

        SIDGruppoSupporto = GruppoSupporto

        SwAssegnaChiamataDopoApertura = AssegnaChiamataDopoApertura
        SIDOperatoreDaAssegnare = OperatoreDaAssegnare

        SIDFlag1 = Flag1
        NoteFlag1 = StringaNoteFlag1
        SIDFlag2 = Flag2
        NoteFlag2 = StringaNoteFlag2
        SIDFlag3 = Flag3
        NoteFlag3 = StringaNoteFlag3

        ProgressBarCaricamentoDati = ProgressBarCaricamento

        'Effettuo la visualizzazione della form.
        Me.ShowDialog()

    End Sub


    ''' <summary>
    ''' Saves the current size whenever the form closes, whether through ButtonChiudi,
    ''' ButtonMostraChiamateAperte or the window's own close box, so the next ShowDialogConDati
    ''' restores it.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog250_FormClosing(ByVal sender As Object, _
                                                            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                            Handles Me.FormClosing

        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height

    End Sub

    ''' <summary>
    ''' Runs once when ShowDialog displays the form and completes the whole batch before the window
    ''' first appears. For each hardware item, in numeric key order, it settles the contact, calls
    ''' SPChiamataCreaOModifica, advances the progress bar and logs the result. On success the
    ''' ticket is stored in ListaChiamateAperte and optionally assigned. A failed item does not stop
    ''' the loop: its error row is logged and the next item is processed.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Load(ByVal sender As Object, _
                                                  ByVal e As System.EventArgs) _
                                                  Handles Me.Load

        'Instanzio un oggetto della classe "SP" che mi servirà per le varie elaborazioni.
        Dim ClasseSP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' NumRiga is reused, first as a tab-index counter and then as the loop index and progress
        ' value.
        Dim NumRiga As Integer

        ' Becomes True after the first successful open and is never reset; it decides at the end
        ' whether ButtonMostraChiamateAperte is enabled.
        Dim SwChiamataInserita As Boolean = False

        Dim StringaMessaggio As String = ""

        ' Per-item contact values actually sent to the stored procedure. They are reassigned on
        ' every iteration.
        Dim DescrizioneContattoPerControllo As String = ""
        Dim TelefonoContattoPerControllo As String = ""
        Dim EMailContattoPerControllo As String = ""

        ' Localized captions are set before any log row is written.
        GlobalizzaControlli()

        'Imposto i valori dell'ordine di tabulazione dei pulsanti.
        NumRiga = 0
        ' Tab order: the grid is 0, ButtonMostraChiamateAperte is 1 and ButtonChiudi is 2.
        GrigliaDatiVB.TabIndex = NumRiga
        NumRiga += 1
        ButtonMostraChiamateAperte.TabIndex = NumRiga
        NumRiga += 1
        ButtonChiudi.TabIndex = NumRiga

        'Aggiungo la testata della tabella dei messaggi.
        AggiungiTestataTabellaMessaggi()

        ' Maximum is Count - 1 because Value is set to the zero-based index after each item. With
        ' 5 items Maximum is 4, and the bar is full when index 4, the last item, is done. The grid
        ' header is built just above because AggiungiRigaTabellaMessaggi casts the cell in column
        ' 0 to DataGridViewImageAndTextCell.
        ProgressBarCaricamentoDati.Maximum = ListaSIDHardware.Count - 1
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True

        'Leggo le chiavi della lista dei SID da aprire.
        Dim OggettoHardwareAperto As PuntatoreOggettoHardware

        ' Indexes run from 0 to Count - 1 and are turned into string keys, so the list must
        ' contain exactly those keys. Items are fetched by key, so SortedList's textual ordering
        ' ("10" before "2") does not change the processing order.
        For NumRiga = 0 To ListaSIDHardware.Count - 1

            OggettoHardwareAperto = CType(ListaSIDHardware.Item(NumRiga.ToString), PuntatoreOggettoHardware)

            ' Manual contact: the same description, phone and email for every item.
            If SwUsaContattoSpecificatoManualmente = True Then

                DescrizioneContattoPerControllo = DescrizioneContatto
                TelefonoContattoPerControllo = TelefonoContatto
                EMailContattoPerControllo = EMailContatto

            Else

                ' Station contact, looked up for each hardware item using the preferred phone
                ' column. On a False return (no connection, a query error or no matching station
                ' row) the ByRef variables still hold the previous item's values. That is why all
                ' three are blanked here instead of being sent on.
                If Not RecuperaValoriContattoDaPostazione(OggettoHardwareAperto.SIDOrganizzazione, OggettoHardwareAperto.SIDHardware, _
                                                          TipoTelefonoPreferito, DescrizioneContattoPerControllo, _
                                                          TelefonoContattoPerControllo, EMailContattoPerControllo) Then

                    DescrizioneContattoPerControllo = ""
                    TelefonoContattoPerControllo = ""
                    EMailContattoPerControllo = ""

                End If

            End If

            'Apro la chiamata per l'hardware corrente.
            ClasseSP.SPChiamataCreaOModifica(NomeServer, NomeDataBase, _
                                             False, _
                                             OggettoHardwareAperto.SIDOrganizzazione, _
                                             0, _
                                             0, _
                                             TipoOggettoChiamata.POSTAZIONE, _
                                             OggettoHardwareAperto.SIDHardware, _
                                             GUID_NULLO, _
                                             DescrizioneContattoPerControllo, _
                                             TelefonoContattoPerControllo, _
                                             EMailContattoPerControllo, _
                                             "", "", _
                                             SIDGuasto, GUID_NULLO, GUID_NULLO, NoteGuasto, _
                                             SIDContratto, _
                                             SIDCopertura, _
                                             SIDPriorità, _
                                             GUID_NULLO, GUID_NULLO, SIDGruppoSupporto, GUID_NULLO, _
                                             "", DATA_DUMMY, Nothing, _
                                             SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, _
                                             Nothing, Nothing)

            ' The bar advances after the stored procedure returns, whether it succeeded or not.
            ProgressBarCaricamentoDati.Value = NumRiga

            ' Success is read from ClasseSP.ErroreProcedura after the call. The same SP instance
            ' serves every item and the assignment, so this flag, NumeroChiamata and
            ' AnnoRiferimento always reflect the latest call.
            If Not ClasseSP.ErroreProcedura Then

                'Imposto SwChiamataInserita sul valore "True".
                SwChiamataInserita = True

                'Leggo i valori restituiti dalla procedura.
                NumeroChiamata = ClasseSP.NumeroChiamata
                ' These are the number and year returned by the create call, not the zeros passed
                ' to it. They identify the ticket in the log text, in the assignment call and in
                ' ListaChiamateAperte.
                AnnoRiferimento = ClasseSP.AnnoRiferimento

                'Copio i dati della chiamata all'oggetto chiamataAperta.
                OggettoChiamataAperta = New PuntatoreOggettoTicket(OggettoHardwareAperto.SIDOrganizzazione, _
                                                                   GUID_NULLO, _
                                                                   AnnoRiferimento, _
                                                                   NumeroChiamata)

                'Aggiungo l'oggetto "OggettoChiamataAperta" alla lista "ListaChiamateAperte".
                Try
                    ' The key is the list's current count as text, so entries get "0", "1", "2" in
                    ' insertion order with no gaps, and ButtonMostraChiamateAperte_Click relies on
                    ' that sequence.
                    ListaChiamateAperte.Add(ListaChiamateAperte.Count.ToString, OggettoChiamataAperta)
                Catch ex As Exception
                    ' An Add failure is shown in a message box but does not stop the logging or
                    ' the assignment of this ticket.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                'Aggiungo una riga alla tabella messaggi.
                StringaMessaggio = My.Resources.Resources.Ticket + " " + NumeroChiamata.ToString + "/" + AnnoRiferimento.ToString + " - " + _
                                   My.Resources.Resources.Aperto_correttamente

                ' The row text is the Ticket resource, a space, number/year, a dash and the
                ' Aperto_correttamente resource; ticket 42 of year Y shows "42/Y". The row's Tag
                ' receives OggettoChiamataAperta.
                AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_INFO, StringaMessaggio, OggettoChiamataAperta)

                'Verifico se è stato impostato lo switch di assegnazione della chiamata al momento dell'apertura.
                If SwAssegnaChiamataDopoApertura = True Then

                    'Assegno la chiamata.
                    ClasseSP.SPChiamataAssegna(NomeServer, NomeDataBase, False, OggettoHardwareAperto.SIDOrganizzazione, _
                                               GUID_NULLO, _
                                               AnnoRiferimento, _
                                               NumeroChiamata, _
                                               GUID_NULLO, _
                                               GUID_NULLO, _
                                               SIDGruppoSupporto, SIDOperatoreDaAssegnare, Nothing, "", False)

                    ' Assignment runs only for tickets that opened, and its result is checked on
                    ' its own. A failure is logged as an error row tied to the same ticket, which
                    ' stays in ListaChiamateAperte.
                    If Not ClasseSP.ErroreProcedura Then

                        'Aggiungo una riga alla tabella messaggi.
                        StringaMessaggio = " ---> " + My.Resources.Resources.Ticket + " " + NumeroChiamata.ToString + "/" + AnnoRiferimento.ToString + " - " + _
                                           My.Resources.Resources.Assegnato_correttamente

                        ' The " ---> " prefix indents assignment rows under the open row of the
                        ' same ticket.
                        AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_INFO, StringaMessaggio, OggettoChiamataAperta)

                    Else

                        ' The error text comes from ClasseSP.DescrizioneErrore as set by the
                        ' assignment call.
                        StringaMessaggio = " ---> " + My.Resources.Resources.Ticket + " " + NumeroChiamata.ToString + "/" + AnnoRiferimento.ToString + " - " + _
                                           ClasseSP.DescrizioneErrore

                        AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_ERRORE, StringaMessaggio, OggettoChiamataAperta)

                    End If

                End If

            Else

                ' Failed open: no ticket number exists, so the row's Tag gets a pointer for the
                ' hardware's organization with year 0 and number 0, and nothing is added to
                ' ListaChiamateAperte.
                StringaMessaggio = ClasseSP.DescrizioneErrore
                AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_ERRORE, StringaMessaggio, New PuntatoreOggettoTicket(OggettoHardwareAperto.SIDOrganizzazione, _
                                                                                                                  GUID_NULLO, _
                                                                                                                  0, _
                                                                                                                  0))

            End If

        Next

        'Se è stata inserita almeno una chiamata, abilito il pulsante "Mostra chiamate aperte".
        If SwChiamataInserita = True Then

            ' The button is enabled here only if at least one ticket was opened, which is also
            ' when ListaChiamateAperte received entries.
            ButtonMostraChiamateAperte.Enabled = True

        End If

        ' The bar is hidden once the loop ends, before the window appears.
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the form caption and the two button texts from localized resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        'Descrizione form.
        Me.Text = My.Resources.Resources.Log_apertura_chiamate_multiple

        ButtonMostraChiamateAperte.Text = My.Resources.Resources.Mostra_chiamate_aperte
        ButtonChiudi.Text = My.Resources.Resources.Chiudi_finestra

    End Sub

    ''' <summary>
    ''' Reads the contact of the station the hardware belongs to: the station description, one phone
    ''' column chosen by TipoTelefono, and the email, joining Hardware to Postazioni on organization
    ''' and station SIDs. Returns True only when the connection opens, the query runs and at least
    ''' one row comes back; only the first row is read. On False the ByRef arguments are left as the
    ''' caller passed them. Connection and execution errors are caught and end in False rather than
    ''' an exception.
    ''' </summary>
    Public Function RecuperaValoriContattoDaPostazione(ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal TipoTelefono As Forms.TipoTelefono, _
                                                       ByRef DescrizioneContatto As String, ByRef TelefonoContatto As String, _
                                                       ByRef EMailContatto As String) As Boolean

        'Dichiarazione delle variabili.
        Dim AnswerBool As Boolean = False

        Dim StringaSQL As String = ""
        Dim ConnessioneSqlClient As SqlConnection
        Dim CommandSqlClient As SqlCommand
        Dim DataReaderSqlClient As SqlDataReader = Nothing

        ' Set by a failure to open the connection or to execute the query; it decides whether the
        ' later steps run.
        Dim ErroreDBDirected As Boolean = False

        ' Used here only to build the connection string from the server and database names.
        Dim ClasseSP As New SP(ConnectionTimeOut)

        'Definisco ed apro la connessione al database.
        ConnessioneSqlClient = New SqlConnection(ClasseSP.StringaConnessione(NomeServer, NomeDataBase))

        ' On a failed open the error text is caught but not shown, so the function simply returns
        ' False.
        Try
            ConnessioneSqlClient.Open()
        Catch ex As Exception
            ErroreDBDirected = True
            Dim MessaggioErrore As String = ex.Message
        End Try

        ' If the connection never opened, nothing below runs, including the Finally cleanup.
        If Not ErroreDBDirected Then

            'Imposto la stringa di ricerca.
            StringaSQL = "Select Postazioni.DescrizionePostazione,"
            ' The phone column is the only variable part of the select list. The reader relies on
            ' positions 0, 1 and 2 for description, phone and email.
            Select Case TipoTelefono
                Case Forms.TipoTelefono.TELEFONO

                    StringaSQL += " Postazioni.Telefono,"

                Case Forms.TipoTelefono.TELEFONO2

                    StringaSQL += " Postazioni.Telefono2,"

                Case Forms.TipoTelefono.TELEFONO_MOBILE

                    StringaSQL += " Postazioni.TelefonoMobile,"

                Case Forms.TipoTelefono.TELEFONO_FAX

                    StringaSQL += " Postazioni.TelefonoFax,"

                Case Forms.TipoTelefono.TELEFONO_ABITAZIONE

                    StringaSQL += " Postazioni.TelefonoAbitazione,"

                Case Forms.TipoTelefono.TELEFONO_ABITAZIONE2

                    StringaSQL += " Postazioni.TelefonoAbitazione2,"

            End Select
            ' EMail is written without a trailing comma, so the select list ends cleanly before "
            ' from".
            StringaSQL += " Postazioni.EMail"

            StringaSQL += " from Hardware"
            ' The join matches on both organization and station SIDs, so a station with the same
            ' SIDPostazione in another organization is not picked up.
            StringaSQL += " inner join Postazioni"
            StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

            ' The organization and hardware SIDs are bound as uniqueidentifier parameters instead
            ' of being concatenated into the text.
            StringaSQL += " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL += "   and Hardware.SIDHardware = @SIDHardware"

            'Definisco l'oggetto SqlClient.
            CommandSqlClient = New SqlCommand(StringaSQL, ConnessioneSqlClient)
            CommandSqlClient.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
            CommandSqlClient.Parameters.Add("@SIDHardware", SqlDbType.UniqueIdentifier).Value = SIDHardware

            'Instanzio il Data Reader.
            Try

                ' If execution fails, DataReaderSqlClient stays Nothing and ErroreDBDirected is
                ' set, so the read block is skipped.
                DataReaderSqlClient = CommandSqlClient.ExecuteReader()

            Catch ex As Exception
                ErroreDBDirected = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            ' The Finally closes the reader if one exists, then disposes the command and closes
            ' the connection, whether reading succeeded, found no rows or threw.
            Try
            If Not ErroreDBDirected Then

                ' With no matching rows, AnswerBool stays False.
                With DataReaderSqlClient

                    'Verifico se la ricerca ha prodotto risultati.
                    If .HasRows Then

                        'Mi posiziono sul primo record.
                        .Read()

                        'Recupero i dati della postazione.
                        DescrizioneContatto = Trim(Convert.ToString(.GetValue(0)))
                        ' Convert.ToString turns a database NULL into an empty string and Trim
                        ' removes padding, so a missing phone or email becomes "".
                        TelefonoContatto = Trim(Convert.ToString(.GetValue(1)))
                        EMailContatto = Trim(Convert.ToString(.GetValue(2)))

                        AnswerBool = True

                    End If

                End With
            End If

            Finally
            If DataReaderSqlClient IsNot Nothing Then DataReaderSqlClient.Close()
            CommandSqlClient.Dispose()
            'Chiudo ed elimino la connessione.
            ConnessioneSqlClient.Close()
            End Try

        End If

        Return AnswerBool

    End Function

    ''' <summary>
    ''' Rebuilds the grid's single column from scratch. It clears the existing columns and adds one
    ''' DataGridViewImageAndTextColumn named "ColonnaMessaggio", whose cells carry an icon next to
    ''' the text. AggiungiRigaTabellaMessaggi depends on this column being at index 0.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        'Resetto il DataGrid.
        ColonnaDescrizioneOperazione = New DataGridViewImageAndTextColumn
        GrigliaDatiVB.Columns.Clear()

        'Aggiungo la Colonna dalla Descrizione dell'operazione effettuata.
        ColonnaDescrizioneOperazione.ValueType = "" _
            .GetType

        ' FontStyle.Regular has the value zero, so Or-ing it leaves the grid's style unchanged and
        ' the column uses the grid font as is.
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = _
            New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""

        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Resources.Messaggio
        ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione.Visible = True

        ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet

        ' Automatic sorting lets the user reorder the log rows by message text.
        ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic

        'Aggiungo la riga di testata.
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)

    End Sub

    ''' <summary>
    ''' Appends one log row. The row's Tag keeps the ticket pointer so the row stays linked to its
    ''' ticket, the icon and text color follow TipoMessaggio, and the text goes into the same cell.
    ''' Info and warning rows are black; error rows are red. A new Icone instance is created for
    ''' each row to supply the images.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoRigaLog, _
                                            ByVal StringaMessaggio As String, _
                                            ByRef Chiamata As StoredProcedures.PuntatoreOggettoTicket)

        Dim IndiceRigaAggiunta As Integer

        'Dichiaro lo SmallImage contenente l'image per i log.
        Dim IconeHardware_locale As New Icone

        ' Rows.Add returns the new row's index, which is used to reach the row and its first cell.
        IndiceRigaAggiunta = GrigliaDatiVB.Rows.Add

        GrigliaDatiVB.Rows(IndiceRigaAggiunta).Tag = Chiamata

        'Dichiaro la cella della riga e le imposto le immagini in base al tipo di messaggio.
        Dim CurrentRowCell As DataGridViewImageAndTextCell = GrigliaDatiVB.Item(0, IndiceRigaAggiunta)

        ' A value outside the three cases leaves the cell with no icon and the default color, but
        ' the text is still set.
        Select Case TipoMessaggio

            Case TipoRigaLog.RIGA_INFO

                CurrentRowCell.Style.ForeColor = Color.Black
                CurrentRowCell.Immagine = IconeHardware_locale.ImageListDinamica.Images.Item(IconeHardware_locale.IMMAGINE_LOG_INFO)

            Case TipoRigaLog.RIGA_WARNING

                CurrentRowCell.Style.ForeColor = Color.Black
                CurrentRowCell.Immagine = IconeHardware_locale.ImageListDinamica.Images.Item(IconeHardware_locale.IMMAGINE_LOG_WARNING)

            Case TipoRigaLog.RIGA_ERRORE

                CurrentRowCell.Style.ForeColor = Color.Red
                CurrentRowCell.Immagine = IconeHardware_locale.ImageListDinamica.Images.Item(IconeHardware_locale.IMMAGINE_LOG_ERRORE)

        End Select

        'Inserisco il testo del messaggio.
        CurrentRowCell.Testo = StringaMessaggio

        ' The cell font is rebuilt from the grid font with its style unchanged.
        CurrentRowCell.Style.Font = _
            New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ' Columns are auto-sized only while the new row falls within, or right after, the
        ' displayed range. With FirstDisplayedScrollingRowIndex 0 and 10 rows displayed, rows 0 to
        ' 10 trigger a resize and row 11 onward does not.
        If IndiceRigaAggiunta <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then

            GrigliaDatiVB.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which saves the size, and returns control to the caller of
    ''' ShowDialogConDati.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        'Chiudo la form.
        Me.Close()

    End Sub

    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Builds three pairs of row and count queries over the opened tickets, hands them to a
    ''' ticket-list window chosen by database version, then closes this log. The first pair reads
    ''' the StoricoChiamate table, the second the VWStoricoChiamateNonAssegnateEAssegnateAMe view
    ''' and the third the VWStoricoChiamateAssegnateAMe view. All three use the same (organization,
    ''' year, number) triples from ListaChiamateAperte and are ordered by organization description,
    ''' year and number.
    ''' </summary>
    Private Sub ButtonMostraChiamateAperte_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles ButtonMostraChiamateAperte.Click

        Dim ii As Integer

        ' Pic holds each ticket read from ListaChiamateAperte while the where clauses are built.
        Dim Pic As PuntatoreOggettoTicket

        'Dichiarazione delle variabili.
        Dim StringaSQL_SelectLeft As String = ""
        Dim StringaSQL_CountLeft As String = ""
        Dim StringaSQL_WhereLeft As String = ""
        Dim StringaSQL_OrderByLeft As String = ""
        ' Despite the names, StringaSQL_SelectLeftCount ends up holding a row query and
        ' StringaSQL_SelectLeftTotal a count query, both over
        ' VWStoricoChiamateNonAssegnateEAssegnateAMe.
        Dim StringaSQL_SelectLeftCount As String = ""
        Dim StringaSQL_WhereLeftCount As String = ""
        Dim StringaSQL_OrderByLeftCount As String = ""
        Dim StringaSQL_SelectLeftTotal As String = ""

        Dim StringaSQL_SelectRight As String = ""
        Dim StringaSQL_CountRight As String = ""
        Dim StringaSQL_WhereRight As String = ""
        Dim StringaSQL_OrderByRight As String = ""

        Dim MyCaption As String = ""

        'Instanzio un oggetto della classe "SP" che mi servirà per le varie elaborazioni.
        Dim ClasseSP As New SP(ConnectionTimeOut)

        ' The three row queries select the same columns in the same order. suser_sname, a SQL
        ' Server function, returns the login name for each stored operator SID.
        StringaSQL_SelectLeft = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento,"
        StringaSQL_SelectLeft += " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware,"
        StringaSQL_SelectLeft += " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto,"
        StringaSQL_SelectLeft += " StoricoChiamate.EMailContatto,"

        StringaSQL_SelectLeft += " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura,"
        'Apertura.
        StringaSQL_SelectLeft += " StoricoChiamate.DataApertura,"
        StringaSQL_SelectLeft += " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
        StringaSQL_SelectLeft += " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto,"
        StringaSQL_SelectLeft += " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione,"
        StringaSQL_SelectLeft += " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        'Assegnazione.
        StringaSQL_SelectLeft += " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        StringaSQL_SelectLeft += " StoricoChiamate.DataSospensione,"
        StringaSQL_SelectLeft += " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        StringaSQL_SelectLeft += " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura,"
        StringaSQL_SelectLeft += " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        StringaSQL_SelectLeft += " StoricoChiamate.SIDRiparazione,"
        StringaSQL_SelectLeft += " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1,"
        StringaSQL_SelectLeft += " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2,"
        StringaSQL_SelectLeft += " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
        'Modifica.
        StringaSQL_SelectLeft += " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
        StringaSQL_SelectLeft += " StoricoChiamate.DataModifica,"

        'Response Limit.
        StringaSQL_SelectLeft += " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
        ' From database version 3.0.0 the limit functions also receive the ticket year and number,
        ' so the argument list depends on VersioneDataBase; older databases get the shorter call.
        If VersioneDataBase >= New Version(3, 0, 0) Then

            StringaSQL_SelectLeft += " StoricoChiamate.AnnoRiferimento,"
            StringaSQL_SelectLeft += " StoricoChiamate.NumeroChiamata,"

        End If
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDContratto,"
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDCopertura,"
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDPriorità,"
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDHardware,"

        ' Each limit function ends with the opening-date argument and gets an alias,
        ' DataResponseLimite here and a matching one below.
        StringaSQL_SelectLeft += "   StoricoChiamate.DataApertura) as DataResponseLimite,"

        'Fix limit.
        StringaSQL_SelectLeft += " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
        If VersioneDataBase >= New Version(3, 0, 0) Then

            StringaSQL_SelectLeft += " StoricoChiamate.AnnoRiferimento,"
            StringaSQL_SelectLeft += " StoricoChiamate.NumeroChiamata,"

        End If
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDContratto,"
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDCopertura,"
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDPriorità,"
        StringaSQL_SelectLeft += "   StoricoChiamate.SIDHardware,"
        StringaSQL_SelectLeft += "   StoricoChiamate.DataApertura) as DataFixLimite"

        ' The suspension-minutes column exists only from version 3.0.0. Its leading comma is added
        ' here because the previous column is written without a trailing one.
        If VersioneDataBase >= New Version(3, 0, 0) Then

            'Minuti di sospensione totali.
            StringaSQL_SelectLeft += "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
            StringaSQL_SelectLeft += "  StoricoChiamate.AnnoRiferimento,"
            StringaSQL_SelectLeft += "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"

        End If

        ' The join to Organizzazioni is needed by the order by on DescrizioneOrganizzazione.
        StringaSQL_SelectLeft += " from StoricoChiamate"
        StringaSQL_SelectLeft += " inner join Organizzazioni"
        StringaSQL_SelectLeft += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        'Definisco la stringa SQL di conta per le chiamate aperte.
        StringaSQL_CountLeft = "Select count(*) as NumeroRecord"
        ' The count query has no join because its where clause names only StoricoChiamate columns.
        StringaSQL_CountLeft += " from StoricoChiamate"

        StringaSQL_SelectLeftCount = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"

        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto,"

        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        'Apertura.
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
        StringaSQL_SelectLeftCount += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
        StringaSQL_SelectLeftCount += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        'Assegnazione.
        StringaSQL_SelectLeftCount += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
        StringaSQL_SelectLeftCount += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
        StringaSQL_SelectLeftCount += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
        'Modifica.
        StringaSQL_SelectLeftCount += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
        'Response Limit.
        StringaSQL_SelectLeftCount += " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ' The same version rule applies to the limit arguments taken from the view.
        If VersioneDataBase >= New Version(3, 0, 0) Then

            StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"

        End If
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
        'Fix limit.
        StringaSQL_SelectLeftCount += " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        If VersioneDataBase >= New Version(3, 0, 0) Then

            StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            StringaSQL_SelectLeftCount += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"

        End If
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        StringaSQL_SelectLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"

        If VersioneDataBase >= New Version(3, 0, 0) Then

            'Minuti di sospensione totali.
            StringaSQL_SelectLeftCount += "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
            StringaSQL_SelectLeftCount += "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            StringaSQL_SelectLeftCount += "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"

        End If

        ' The same join as the table query, again needed for ordering by organization description.
        StringaSQL_SelectLeftCount += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        StringaSQL_SelectLeftCount += " inner join Organizzazioni"
        StringaSQL_SelectLeftCount += "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Count query on the view, without a join; its where clause is appended later.
        StringaSQL_SelectLeftTotal = "Select count(*) as NumeroRecord"
        StringaSQL_SelectLeftTotal += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"

        StringaSQL_SelectRight = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDHardware,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NomeContatto,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.EMailContatto,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDContratto,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDCopertura,"

        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.DataApertura,"
        StringaSQL_SelectRight += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
        StringaSQL_SelectRight += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        StringaSQL_SelectRight += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.DataSospensione,"
        StringaSQL_SelectRight += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.DataChiusura,"
        StringaSQL_SelectRight += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
        StringaSQL_SelectRight += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.DataModifica,"
        'Response Limit.
        StringaSQL_SelectRight += " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        ' The same version rule applies to the third source.
        If VersioneDataBase >= New Version(3, 0, 0) Then

            StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"

        End If
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
        'Fix limit.
        StringaSQL_SelectRight += " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        If VersioneDataBase >= New Version(3, 0, 0) Then

            StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            StringaSQL_SelectRight += " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"

        End If
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        StringaSQL_SelectRight += "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"

        If VersioneDataBase >= New Version(3, 0, 0) Then

            'Minuti di sospensione totali.
            StringaSQL_SelectRight += "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
            StringaSQL_SelectRight += "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            StringaSQL_SelectRight += "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"

        End If

        ' The same join to Organizzazioni supports the shared ordering.
        StringaSQL_SelectRight += " from VWStoricoChiamateAssegnateAMe"
        StringaSQL_SelectRight += " inner join Organizzazioni"
        StringaSQL_SelectRight += "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        'Definisco la stringa SQL di conta per le chiamate aperte in carico al sistema.
        StringaSQL_CountRight = "Select count(*) as NumeroRecord"
        StringaSQL_CountRight += " from VWStoricoChiamateAssegnateAMe"

        'Legge le chiamate aperte.
        For ii = 0 To ListaChiamateAperte.Count - 1

            Pic = CType(ListaChiamateAperte(ii.ToString), PuntatoreOggettoTicket)

            ' The first ticket opens the where clause and each later one appends " or (...)". For
            ' tickets 5 and 6 of year Y in organization O, the text becomes " where
            ' (StoricoChiamate.SIDOrganizzazione = 'O' and StoricoChiamate.AnnoRiferimento = Y and
            ' StoricoChiamate.NumeroChiamata = 5) or (... = 'O' and ... = Y and ... = 6)". An
            ' empty list leaves the where text empty.
            If ii = 0 Then
                StringaSQL_WhereLeft = " where (StoricoChiamate.SIDOrganizzazione = '" + Pic.SIDOrganizzazione.ToString + "'"
                StringaSQL_WhereLeft += "  and StoricoChiamate.AnnoRiferimento = " + CType(Pic.AnnoRiferimento, String)
                StringaSQL_WhereLeft += "  and StoricoChiamate.NumeroChiamata = " + CType(Pic.NumeroChiamata, String) + ")"
            Else
                StringaSQL_WhereLeft += " or (StoricoChiamate.SIDOrganizzazione = '" + Pic.SIDOrganizzazione.ToString + "'"
                StringaSQL_WhereLeft += "  and StoricoChiamate.AnnoRiferimento = " + CType(Pic.AnnoRiferimento, String)
                StringaSQL_WhereLeft += "  and StoricoChiamate.NumeroChiamata = " + CType(Pic.NumeroChiamata, String) + ")"
            End If

        Next

        StringaSQL_OrderByLeft = " order by Organizzazioni.DescrizioneOrganizzazione,"
        StringaSQL_OrderByLeft += "   StoricoChiamate.AnnoRiferimento,"
        StringaSQL_OrderByLeft += "   StoricoChiamate.NumeroChiamata"

        ' The count and row queries share the same where text, so both cover the same set of
        ' tickets.
        StringaSQL_CountLeft += StringaSQL_WhereLeft

        ' The final row query is select, then where, then order by, since the order by clause must
        ' come last.
        StringaSQL_SelectLeft = StringaSQL_SelectLeft + StringaSQL_WhereLeft + StringaSQL_OrderByLeft


        'Legge le chiamate aperte.
        For ii = 0 To ListaChiamateAperte.Count - 1

            ' The same triples are rebuilt for the view, because each source needs its own column
            ' prefix.
            Pic = CType(ListaChiamateAperte(ii.ToString), PuntatoreOggettoTicket)

            If ii = 0 Then
                StringaSQL_WhereLeftCount = " where (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" + Pic.SIDOrganizzazione.ToString + "'"
                StringaSQL_WhereLeftCount += "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " + CType(Pic.AnnoRiferimento, String)
                StringaSQL_WhereLeftCount += "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " + CType(Pic.NumeroChiamata, String) + ")"
            Else
                StringaSQL_WhereLeftCount += " or (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" + Pic.SIDOrganizzazione.ToString + "'"
                StringaSQL_WhereLeftCount += "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " + CType(Pic.AnnoRiferimento, String)
                StringaSQL_WhereLeftCount += "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " + CType(Pic.NumeroChiamata, String) + ")"
            End If

        Next

        StringaSQL_OrderByLeftCount = " order by Organizzazioni.DescrizioneOrganizzazione,"
        StringaSQL_OrderByLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        StringaSQL_OrderByLeftCount += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"

        ' The count query gets only the where text; the row query below gets both the where and
        ' the order by.
        StringaSQL_SelectLeftTotal += StringaSQL_WhereLeftCount

        StringaSQL_SelectLeftCount = StringaSQL_SelectLeftCount + StringaSQL_WhereLeftCount + StringaSQL_OrderByLeftCount

        'Legge le chiamate aperte in carico al sistema.
        For ii = 0 To ListaChiamateAperte.Count - 1

            ' Third walk over the same keys, this time with the VWStoricoChiamateAssegnateAMe
            ' prefix.
            Pic = CType(ListaChiamateAperte(ii.ToString), PuntatoreOggettoTicket)

            If ii = 0 Then
                StringaSQL_WhereRight = " where (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + Pic.SIDOrganizzazione.ToString + "'"
                StringaSQL_WhereRight += "  and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " + CType(Pic.AnnoRiferimento, String)
                StringaSQL_WhereRight += "  and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " + CType(Pic.NumeroChiamata, String) + ")"
            Else
                StringaSQL_WhereRight += " or (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + Pic.SIDOrganizzazione.ToString + "'"
                StringaSQL_WhereRight += "  and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " + CType(Pic.AnnoRiferimento, String)
                StringaSQL_WhereRight += "  and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " + CType(Pic.NumeroChiamata, String) + ")"
            End If

        Next

        StringaSQL_OrderByRight = " order by Organizzazioni.DescrizioneOrganizzazione,"
        StringaSQL_OrderByRight += "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        StringaSQL_OrderByRight += "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

        ' Count and row queries for the third source share this where text, as with the other two.
        StringaSQL_CountRight += StringaSQL_WhereRight

        StringaSQL_SelectRight = StringaSQL_SelectRight + StringaSQL_WhereRight + StringaSQL_OrderByRight

        ' Caption passed to the ticket-list window.
        MyCaption = My.Resources.Resources.Elenco_dei_ticket_aperti

        ' Databases below 3.0.0 get FormElencoChiamateEreditato250, others
        ' FormElencoChiamateEreditato300. Both receive the same arguments, including the shared
        ' progress bar. Asynchronous loading and focus happen only when ShowNoDialogConDati
        ' returns True.
        If VersioneDataBase < New Version(3, 0, 0) Then

            'Istanzio un' oggetto "FormElencoChiamate" a cui passo la stringa SQL della chiamata e lo visualizzo.
            Dim FormRisultatiDiRicerca As New FormElencoChiamateEreditato250

            ' The list window is parented to FinestraMDIMain_global, not to this form, which
            ' closes right after.
            FormRisultatiDiRicerca.MdiParent = FinestraMDIMain_global

            'Caricamento dine!
            If FormRisultatiDiRicerca.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDataBase, StringaSQL_CountLeft, StringaSQL_SelectLeftTotal, StringaSQL_CountRight, StringaSQL_SelectLeft, StringaSQL_SelectLeftCount, StringaSQL_SelectRight, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, MyCaption, False) Then

                'Imposto il caricamento dei dati in modo asincrono.
                FormRisultatiDiRicerca.CaricaTabellaStoricoChiamateAsincrona()

                'Visualizzo la finestra di ricerca delle chiamate.
                FormRisultatiDiRicerca.Focus()

            End If

        Else

            'Istanzio un' oggetto "FormElencoChiamate" a cui passo la stringa SQL della chiamata e lo visualizzo.
            Dim FormRisultatiDiRicerca As New FormElencoChiamateEreditato300

            ' Same MDI parent as for the older window.
            FormRisultatiDiRicerca.MdiParent = FinestraMDIMain_global

            'Caricamento dine!
            If FormRisultatiDiRicerca.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDataBase, StringaSQL_CountLeft, StringaSQL_SelectLeftTotal, StringaSQL_CountRight, StringaSQL_SelectLeft, StringaSQL_SelectLeftCount, StringaSQL_SelectRight, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, MyCaption, False) Then

                'Imposto il caricamento dei dati in modo asincrono.
                FormRisultatiDiRicerca.CaricaTabellaStoricoChiamateAsincrona()

                'Visualizzo la finestra di ricerca delle chiamate.
                FormRisultatiDiRicerca.Focus()

            End If

        End If

        'Chiudo il form.
        Me.Close()

    End Sub

    ''' <summary>
    ''' On every resize, sets the grid's height equal to the Top of FlowLayoutPanelDestra.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Resize(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles Me.Resize


        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top

    End Sub

End Class

''' <summary>
''' Opens one support ticket for each hardware item the caller passes in, can assign each ticket
''' right after it opens, and writes every outcome as a row in a one-column log grid. The caller
''' fills the fields through ShowDialogConDati, which then shows the form modally. The Load handler
''' does all the database work while ShowDialog runs, so the log is complete by the time the window
''' accepts input. Tickets that open are collected in ListaChiamateAperte. The show-open-tickets
''' button turns them into filters for three pairs of list and count queries, hands these to a
''' ticket list window chosen by database version, and closes this form.
''' </summary>
Public Class FormNuovaChiamataMultiplaLog300

    'Parametri di connessione al database.
    Private NomeServer As String = ""
    ''' <summary>
    ''' Together with NomeServer, passed to every SP call and to StringaConnessione for the direct
    ''' contact query in RecuperaValoriContattoDaPostazione.
    ''' </summary>
    Private NomeDataBase As String = ""
    ''' <summary>
    ''' Timeout given to each StoredProcedures.SP built by this form; its value comes only from
    ''' ShowDialogConDati.
    ''' </summary>
    Private ConnectionTimeOut As Short
    'Parametri di configurazione del database.
    Private VersioneDataBase As System.Version
    'Informazioni passate alla form.
    Private ListaSIDHardware As System.Collections.SortedList
    ''' <summary>
    ''' When True, which is the default, every ticket gets the one contact passed in by the caller.
    ''' When False, the Load loop looks up a contact for each hardware item from its linked
    ''' workstation.
    ''' </summary>
    Private SwUsaContattoSpecificatoManualmente As Boolean = True
    ''' <summary>
    ''' Chooses which of the six workstation phone columns RecuperaValoriContattoDaPostazione reads;
    ''' it is used only when the manual contact flag is False.
    ''' </summary>
    Private TipoTelefonoPreferito As Forms.TipoTelefono
    ''' <summary>
    ''' Manual contact values, copied unchanged into each ticket when
    ''' SwUsaContattoSpecificatoManualmente is True.
    ''' </summary>
    Private DescrizioneContatto As String = ""
    Private TelefonoContatto As String = ""
    Private EMailContatto As String = ""
    ''' <summary>
    ''' This and the ticket attributes below are shared by every ticket opened in one run; only the
    ''' hardware and, in lookup mode, the contact differ from one ticket to the next.
    ''' </summary>
    Private SIDGuasto As System.Guid
    Private NoteGuasto As String = ""
    Private SIDContratto As System.Guid
    Private SIDCopertura As System.Guid
    Private SIDPriorità As System.Guid
    Private SIDGruppoSupporto As System.Guid
    Private SIDOperatoreDaAssegnare As System.Guid
    ''' <summary>
    ''' When True, each ticket that opens is assigned at once to SIDGruppoSupporto and
    ''' SIDOperatoreDaAssegnare. A failed assignment is logged but does not undo the opening.
    ''' </summary>
    Private SwAssegnaChiamataDopoApertura As Boolean
    ''' <summary>
    ''' The three flag and note pairs are passed unchanged to every ticket created.
    ''' </summary>
    Private SIDFlag1 As System.Guid
    Private NoteFlag1 As String = ""
    Private SIDFlag2 As System.Guid
    Private NoteFlag2 As String = ""
    Private SIDFlag3 As System.Guid
    Private NoteFlag3 As String = ""
    'Informazioni utili ai chiamanti della form.
    Private NumeroChiamata As Long
    ''' <summary>
    ''' NumeroChiamata and AnnoRiferimento are overwritten at each successful open, so after Load
    ''' they hold the last ticket opened, not a count.
    ''' </summary>
    Private AnnoRiferimento As Integer
    ''' <summary>
    ''' Keyed by the string form of the index of each hardware item whose ticket opened. Failed
    ''' opens add nothing, so keys can skip values and the list can be shorter than
    ''' ListaSIDHardware.
    ''' </summary>
    Private ListaChiamateAperte As New System.Collections.SortedList
    ''' <summary>
    ''' Pointer to the latest ticket opened; it goes both into ListaChiamateAperte and into the Tag
    ''' of the log rows for that ticket.
    ''' </summary>
    Private OggettoChiamataAperta As StoredProcedures.PuntatoreOggettoTicket
    'Elementi di lavoro.
    Private ColonnaDescrizioneOperazione As ImageControls.DataGridViewImageAndTextColumn
    'Parametri recuperati dal CHIAVI DI REGISTRO.
    Private ChiaviRegistro_internal As New Registry.ChiaviRegistro
    ''' <summary>
    ''' Progress bar owned by the caller. It is shown during the Load loop and later handed to the
    ''' ticket list window; this form only sets its range, value and visibility.
    ''' </summary>
    Private ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Entry point for callers: it stores every argument in a field and then opens the form
    ''' modally, returning only after the form closes. The Load handler reads these fields while
    ''' ShowDialog runs, so they must all be set first. Calling ShowDialog directly would run Load
    ''' with a Nothing hardware list and a Nothing progress bar. ListaHardware and
    ''' ProgressBarCaricamento are kept as references, so the loop works on the caller's own
    ''' objects.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal Server As String, _
                                 ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Short, _
                                 ByVal VersioneDB As System.Version, _
                                 ByRef ListaHardware As System.Collections.SortedList, _
                                 ByVal SwUsaContSpecificatoManualmente As Boolean, _
                                 ByVal TipoTelefono As Forms.TipoTelefono, _
                                 ByVal DescrizioneCont As String, _
                                 ByVal TelefonoCont As String, _
                                 ByVal EMailCont As String, _
                                 ByVal Guasto As System.Guid, _
                                 ByVal StringaNoteGuasto As String, _
                                 ByVal Contratto As System.Guid, _
                                 ByVal Copertura As System.Guid, _
                                 ByVal Priorità As System.Guid, _
                                 ByVal GruppoSupporto As System.Guid, _
                                 ByVal AssegnaChiamataDopoApertura As Boolean, _
                                 ByVal OperatoreDaAssegnare As System.Guid, _
                                 ByVal Flag1 As System.Guid, _
                                 ByVal StringaNoteFlag1 As String, _
                                 ByVal Flag2 As System.Guid, _
                                 ByVal StringaNoteFlag2 As String, _
                                 ByVal Flag3 As System.Guid, _
                                 ByVal StringaNoteFlag3 As String, _
                                 ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar)

        Dim oStoredProcedures As New StoredProcedures.SP(Me.ConnectionTimeOut)

        'Recupero delle sole informazioni necessarie all'elaborazione.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        ' The width set just above and this height come from registry-backed settings, which
        ' restores the size that the FormClosing handler saved at the last close.
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height
        ' The values are only copied here; nothing is checked, so empty names or empty GUIDs reach
        ' the stored procedures as given.
        Me.NomeServer = Server
        Me.NomeDataBase = DataBase
        Me.ConnectionTimeOut = ConnTimeOut
        Me.VersioneDataBase = VersioneDB
        Me.ListaSIDHardware = ListaHardware
        Me.SwUsaContattoSpecificatoManualmente = SwUsaContSpecificatoManualmente
        Me.DescrizioneContatto = DescrizioneCont
        Me.TelefonoContatto = TelefonoCont
        Me.EMailContatto = EMailCont
        Me.TipoTelefonoPreferito = TipoTelefono
        Me.SIDGuasto = Guasto
        Me.NoteGuasto = StringaNoteGuasto
        Me.SIDContratto = Contratto
        Me.SIDCopertura = Copertura
        Me.SIDPriorità = Priorità
        Me.SIDGruppoSupporto = GruppoSupporto
        Me.SwAssegnaChiamataDopoApertura = AssegnaChiamataDopoApertura
        Me.SIDOperatoreDaAssegnare = OperatoreDaAssegnare
        Me.SIDFlag1 = Flag1
        Me.NoteFlag1 = StringaNoteFlag1
        Me.SIDFlag2 = Flag2
        Me.NoteFlag2 = StringaNoteFlag2
        Me.SIDFlag3 = Flag3
        Me.NoteFlag3 = StringaNoteFlag3
        ' Assigned last, before the dialog opens; the Load handler sets the bar's Maximum from the
        ' hardware count straight away.
        Me.ProgressBarCaricamentoDati = ProgressBarCaricamento

        'Apertura della form in sola modalità MODALE.
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs on every close, whether it comes from ButtonChiudi, from the show-open-tickets button
    ''' or from the window frame. It saves the current size so the next ShowDialogConDati restores
    ''' it.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog300_FormClosing(ByVal sender As Object, _
                                                    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                Handles Me.FormClosing

        ' Written to the same settings object that ShowDialogConDati read the size from on entry.
        Me.ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        Me.ChiaviRegistro_internal.FinestraLog_Height = Me.Height

    End Sub

    ''' <summary>
    ''' Does all the work of the form while ShowDialog runs. It sets texts and tab order, builds the
    ''' grid header, then walks ListaSIDHardware, opening one ticket per hardware item through a
    ''' single SP object, assigning it if asked, and logging each outcome. The header must exist
    ''' before the first AggiungiRigaTabellaMessaggi call, which casts cell 0 of each row. At the
    ''' end the show-open-tickets button is enabled only if at least one ticket opened.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Load(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) _
                                              Handles MyBase.Load
        'Parametri per la chiamata alla stored procedure.
        '-------------------------------------------------------
        Dim OggettoSP As New StoredProcedures.SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut)
        ' Used first for the tab order and then as the hardware index in the loop.
        Dim Indice As Integer
        ' Turns True at the first successful open and decides whether ButtonMostraChiamateAperte
        ' is enabled at the end.
        Dim SwChiamateApertePresenti As Boolean = False
        Dim Testo As String = ""

        Dim OggettoHardware As StoredProcedures.PuntatoreOggettoHardware
        ' These per-ticket locals hide the fields with the same names, so inside this handler the
        ' fields can be reached only through Me.
        Dim DescrizioneContatto As String = ""
        Dim TelefonoContatto As String = ""
        Dim EMailContatto As String = ""

        ' Localized texts are applied first, so the caption and the buttons already show the
        ' resource strings while the loop runs.
        Me.GlobalizzaControlli()
        'Taborder --- inizio.
        Indice = 0
        ' The tab order is grid, then the show button, then the close button: indexes 0, 1 and 2.
        Me.GrigliaDatiVB.TabIndex = Indice : Indice += 1
        Me.ButtonMostraChiamateAperte.TabIndex = Indice : Indice += 1
        Me.ButtonChiudi.TabIndex = Indice
        'Taborder --- fine.

        'Aggiunta della testata della tabella.
        Me.AggiungiTestataTabellaMessaggi()

        'Apertura delle nuove chiamate ed assegnazione se prevista.
        '------------------------------------------------------
        Me.ProgressBarCaricamentoDati.Maximum = Me.ListaSIDHardware.Count - 1
        ' Maximum was set to the last index, so the bar reaches its end on the last item. With
        ' three hardware items, Maximum is 2 and Value goes 0, 1, 2.
        Me.ProgressBarCaricamentoDati.Value = 0
        Me.ProgressBarCaricamentoDati.Visible = True
        ' Each item is looked up by the key Indice.ToString, so the caller must fill
        ' ListaSIDHardware with the keys "0" to Count-1. The SortedList's own sort order plays no
        ' part here.
        For Indice = 0 To Me.ListaSIDHardware.Count - 1

            'Recupero dei dati della chiamata.
            OggettoHardware = CType(Me.ListaSIDHardware.Item(Indice.ToString), StoredProcedures.PuntatoreOggettoHardware)
            'Identificazione degli eventuali valori del contatto.
            If Me.SwUsaContattoSpecificatoManualmente Then
                ' Manual mode: the same contact goes into every ticket.
                DescrizioneContatto = Me.DescrizioneContatto
                TelefonoContatto = Me.TelefonoContatto
                EMailContatto = Me.EMailContatto
                'Recupero delle informazioni del contato dalla postazione "collegata" all'hardware.
            ElseIf Not Me.RecuperaValoriContattoDaPostazione(OggettoHardware.SIDOrganizzazione, OggettoHardware.SIDHardware, Me.TipoTelefonoPreferito, DescrizioneContatto, TelefonoContatto, EMailContatto) Then
                ' The locals are reused on every pass, and a failed lookup may leave earlier or
                ' partial values in them. Clearing them keeps a hardware item with no linked
                ' workstation from getting the previous item's contact.
                DescrizioneContatto = ""
                TelefonoContatto = ""
                EMailContatto = ""
            End If

            'Apertura della nuova chiamata.
            OggettoSP.SPChiamataCreaOModifica(Me.NomeServer, _
                                              Me.NomeDataBase, _
                                              False, _
                                              OggettoHardware.SIDOrganizzazione, _
                                              0, _
                                              0, _
                                              LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, _
                                              OggettoHardware.SIDHardware, _
                                              ModuloInizio.GUID_NULLO, _
                                              DescrizioneContatto, _
                                              TelefonoContatto, _
                                              EMailContatto, _
                                              "", _
                                              "", _
                                              Me.SIDGuasto, _
                                              ModuloInizio.GUID_NULLO, _
                                              ModuloInizio.GUID_NULLO, _
                                              Me.NoteGuasto, _
                                              Me.SIDContratto, _
                                              Me.SIDCopertura, _
                                              Me.SIDPriorità, _
                                              ModuloInizio.GUID_NULLO, _
                                              ModuloInizio.GUID_NULLO, _
                                              Me.SIDGruppoSupporto, _
                                              ModuloInizio.GUID_NULLO, _
                                              "", _
                                              ModuloInizio.DATA_DUMMY, _
                                              0, _
                                              Me.SIDFlag1, _
                                              Me.NoteFlag1, _
                                              Me.SIDFlag2, _
                                              Me.NoteFlag2, _
                                              Me.SIDFlag3, _
                                              Me.NoteFlag3, _
                                              Nothing, _
                                              Nothing)
            ' Progress moves on after each create attempt, whether it opened a ticket or not.
            Me.ProgressBarCaricamentoDati.Value = Indice
            ' The same SP object serves every call, so ErroreProcedura, NumeroChiamata,
            ' AnnoRiferimento and DescrizioneErrore describe only the latest call and must be read
            ' before the next one.
            If Not OggettoSP.ErroreProcedura Then
                SwChiamateApertePresenti = True
                ' The number and year returned by the create call, together with the hardware's
                ' organization, identify the ticket. This triple later filters the open-ticket
                ' queries.
                Me.NumeroChiamata = OggettoSP.NumeroChiamata
                Me.AnnoRiferimento = OggettoSP.AnnoRiferimento
                ' A new pointer is built for each ticket, so each list entry and each row Tag
                ' refer to their own ticket.
                Me.OggettoChiamataAperta = New LanleRix.StoredProcedures.PuntatoreOggettoTicket(OggettoHardware.SIDOrganizzazione, ModuloInizio.GUID_NULLO, Me.AnnoRiferimento, Me.NumeroChiamata)
                Try
                    ' Keys are the hardware index, which is unique in each pass. If Add still
                    ' throws, the message is shown and the loop goes on, and the ticket is logged
                    ' anyway.
                    Me.ListaChiamateAperte.Add(Indice.ToString, Me.OggettoChiamataAperta)
                Catch ex As Exception
                    ' The error is shown in a critical message box with the localized caption, and
                    ' processing of the current hardware item goes on.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Registrazione degli eventi di apertura chiamata.
                Testo = My.Resources.Ticket & " " & Me.NumeroChiamata & "/" & Me.AnnoRiferimento & " - " & My.Resources.Aperto_correttamente
                ' The text is the Ticket resource, then number/year, then the success resource.
                ' The row's Tag keeps the ticket pointer, so each log line stays linked to its
                ' ticket.
                Me.AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_INFO, Testo, Me.OggettoChiamataAperta)
                'La chiamata deve essere assegnata subito dopo la sua apertura?
                If Me.SwAssegnaChiamataDopoApertura Then
                    ' Assignment targets the ticket just opened, using its organization, year and
                    ' number together with the support group and operator shared by the whole run.
                    OggettoSP.SPChiamataAssegna(Me.NomeServer, _
                                                Me.NomeDataBase, _
                                                False, _
                                                OggettoHardware.SIDOrganizzazione, _
                                                ModuloInizio.GUID_NULLO, _
                                                Me.AnnoRiferimento, _
                                                Me.NumeroChiamata, _
                                                ModuloInizio.GUID_NULLO, _
                                                ModuloInizio.GUID_NULLO, _
                                                Me.SIDGruppoSupporto, _
                                                Me.SIDOperatoreDaAssegnare, _
                                                Nothing, _
                                                "", _
                                                False)
                    ' The leading arrow indents the assignment lines so they read as children of
                    ' the opening line just above them.
                    If Not OggettoSP.ErroreProcedura Then
                        'Registrazione degli eventi di assegnazione apertura chiamata.
                        Testo = " ---> " & My.Resources.Ticket & " " & Me.NumeroChiamata & "/" & Me.AnnoRiferimento & " - " & My.Resources.Assegnato_correttamente
                        ' Success is logged with the same ticket pointer as the opening line.
                        Me.AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_INFO, Testo, Me.OggettoChiamataAperta)
                    Else
                        'Registrazione degli eventi di assegnazione apertura chiamata.
                        Testo = " ---> " & My.Resources.Ticket & " " & Me.NumeroChiamata & "/" & Me.AnnoRiferimento & " - " & OggettoSP.DescrizioneErrore
                        ' A failed assignment is logged in red with the SP's error text; the
                        ' ticket stays open and stays in ListaChiamateAperte.
                        Me.AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_ERRORE, Testo, Me.OggettoChiamataAperta)
                    End If
                End If
            Else
                'Registrazione degli eventi di apertura chiamata.
                Testo = OggettoSP.DescrizioneErrore
                ' A failed open has no number, so the row is tagged with a pointer holding the
                ' hardware's organization, year 0 and number 0, and the text is only the SP's
                ' error description.
                Me.AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_ERRORE, Testo, New LanleRix.StoredProcedures.PuntatoreOggettoTicket(OggettoHardware.SIDOrganizzazione, ModuloInizio.GUID_NULLO, 0, 0))
            End If
        Next

        'Abilitazione dei buttoni necessari.
        '-----------------------------------
        If SwChiamateApertePresenti Then
            ' Enabled only when at least one ticket opened; otherwise this code leaves the
            ' button's state unchanged.
            Me.ButtonMostraChiamateAperte.Enabled = True
        End If
        ' Hidden again after the loop; the same bar is later handed to the ticket list window.
        Me.ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the window caption and the two button texts from the project's resources, so they
    ''' follow the resource culture in use.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Log_apertura_chiamate_multiple
        Me.ButtonMostraChiamateAperte.Text = My.Resources.Mostra_chiamate_aperte
        Me.ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub

    Public Overloads Sub OLD_LeggiChiaveGarbeVoFinestraLog(ByRef FinestraWidth As Short, ByRef FinestraHeight As Short)
    End Sub

    Private Sub OLD_ScriviChiaveGarbeVoFinestraLog()
    End Sub

    ' ******************************************************************************
    ' Recupera le informazioni del contatto associato al HW (qualora ci siano!).
    ' ******************************************************************************
    Public Function RecuperaValoriContattoDaPostazione(ByVal SIDOrganizzazione As System.Guid, _
                                                       ByVal SIDHardware As System.Guid, _
                                                       ByVal TipoTelefono As LanleRix.Forms.TipoTelefono, _
                                                       ByRef DescrizioneContatto As String, _
                                                       ByRef TelefonoContatto As String, _
                                                       ByRef EMailContatto As String) As Boolean

        ' Reads the contact for one hardware item from the workstation it is linked to and fills
        ' the three ByRef strings. It returns True only when a row was found and all three columns
        ' were read. It opens its own SqlConnection instead of going through SP, builds a select
        ' whose second column depends on TipoTelefono, and reads only the first row. Any error
        ' while opening, running or reading is caught and leaves the result False; by then the
        ' ByRef strings may hold partial values.
        Dim Sql As String = ""
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        ' Used here only to build the connection string from the server and database names.
        Dim OggettoSP As New StoredProcedures.SP(Me.ConnectionTimeOut)

        ' Stays False on every failure path and on an empty result; it is the only outcome the
        ' caller sees.
        Dim SwContattoTrovato As Boolean = False

        ' The connection string comes from the same SP helper that the stored procedure calls use,
        ' so the lookup reaches the same server and database.
        Connessione = New SqlClient.SqlConnection(OggettoSP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))

        ' If the open fails, the whole query is skipped, and so is the Close at the end of the
        ' block.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        If Not SwErrore Then

            ' Column 0 is the workstation description, column 1 the phone chosen below and column
            ' 2 the e-mail; these match the GetString indexes used when reading.
            Sql = "Select Postazioni.DescrizionePostazione,"

            'Informazioni specifiche.
            Select Case TipoTelefono
                ' Each TipoTelefono value picks one phone column. A value not listed adds none,
                ' which leaves only two columns, so GetString(2) throws and the result is False.
                Case Forms.TipoTelefono.TELEFONO
                    Sql &= " Postazioni.Telefono,"
                Case Forms.TipoTelefono.TELEFONO2
                    Sql &= " Postazioni.Telefono2,"
                Case Forms.TipoTelefono.TELEFONO_MOBILE
                    Sql &= " Postazioni.TelefonoMobile,"
                Case Forms.TipoTelefono.TELEFONO_FAX
                    Sql &= " Postazioni.TelefonoFax,"
                Case Forms.TipoTelefono.TELEFONO_ABITAZIONE
                    Sql &= " Postazioni.TelefonoAbitazione,"
                Case Forms.TipoTelefono.TELEFONO_ABITAZIONE2
                    Sql &= " Postazioni.TelefonoAbitazione2,"
            End Select
            ' No trailing comma, because EMail is the last column selected.
            Sql &= " Postazioni.EMail"

            ' The inner join keeps only hardware that has a workstation in the same organization;
            ' hardware with no workstation returns no row and a False result.
            Sql &= " from Hardware"
            Sql &= " inner join Postazioni"
            Sql &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Sql &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

            ' Both conditions pin the single hardware item within its organization, matching the
            ' join, which pairs rows on organization as well as on workstation.
            Sql &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Sql &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

            Comando = New SqlClient.SqlCommand(Sql, Connessione)
            ' A failure to run the query is caught here, and the reading block is then skipped.
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try
            ' Reading happens only if the reader was created; otherwise the result stays False.
            If Not SwErrore Then
                Try
                    With Reader
                        ' HasRows guards Read, so an empty result leaves every ByRef string
                        ' unchanged. Only the first row is read, even if the join returns several.
                        If .HasRows Then
                            .Read()
                            ' Values are trimmed. GetString throws on a NULL column, and the Catch
                            ' turns that into a False result, with any earlier strings of this row
                            ' already assigned.
                            DescrizioneContatto = Trim(.GetString(0))
                            TelefonoContatto = Trim(.GetString(1))
                            EMailContatto = Trim(.GetString(2))
                            ' Set only after all three reads have succeeded.
                            SwContattoTrovato = True
                            ' The reader is closed only on this branch, after a row was read.
                            .Close()
                        End If
                    End With
                Catch ex As Exception
                    SwErrore = True
                    DescrizioneErrore = ex.Message
                End Try
            End If
            ' Reached whenever the open succeeded, since every later error is caught inside the
            ' block.
            Connessione.Close()
        End If

        ' The caller uses only this flag; on False it clears the contact strings itself.
        Return SwContattoTrovato

    End Function

    ''' <summary>
    ''' Rebuilds the grid with a single image-and-text column that holds every log line. Existing
    ''' columns are cleared first, so a second call does not add another column. It must run before
    ''' AggiungiRigaTabellaMessaggi, which casts cell 0 of each new row to the image-and-text cell
    ''' type.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()
        'Colonna 1 - Descrizione.
        Me.ColonnaDescrizioneOperazione = New ImageControls.DataGridViewImageAndTextColumn
        '------------------------------------------------------------

        'Pulizia delle colonne presenti.
        Me.GrigliaDatiVB.Columns.Clear()

        'Impostazione delle colonne con le immagini.
        Me.ColonnaDescrizioneOperazione.ValueType = New String("").GetType
        ' FontStyle.Regular has the value 0, so the Or keeps the grid font's style unchanged. For
        ' example, Bold (1) Or Regular (0) is still 1, so the cell font copies the grid font.
        Me.ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, CInt(Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular))
        Me.ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ' Empty format and left alignment show the message text exactly as given.
        Me.ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ' The column name is fixed text, independent of the localized header.
        Me.ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        Me.ColonnaDescrizioneOperazione.Visible = True
        ' NotSet leaves sizing to the grid's own setting; AggiungiRigaTabellaMessaggi calls
        ' AutoResizeColumns while new rows are in view.
        Me.ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic lets a click on the header sort the rows by this column.
        Me.ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic
        ' This column becomes index 0, which every row added later is read from.
        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOperazione)

    End Sub

    ''' <summary>
    ''' Appends one log line: it adds a row, stores the ticket pointer in the row's Tag, then sets
    ''' the icon, color, text and font of cell 0. This form passes only RIGA_INFO and RIGA_ERRORE.
    ''' RIGA_WARNING has its own icon, and any other value leaves the cell with no icon and the
    ''' default color.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoRigaLog, _
                                ByVal StringaMessaggio As String, _
                                     ByRef Chiamata As StoredProcedures.PuntatoreOggettoTicket)

        Dim objImageCell As ImageControls.DataGridViewImageAndTextCell
        Dim IndiceRigaCorrente As Integer
        ' A new icon set is created on each call, and images are taken from its ImageListDinamica
        ' by the named index constants.
        Dim ElencoIcone As New IconeHardware.Icone

        'Aggiungo la riga.
        IndiceRigaCorrente = Me.GrigliaDatiVB.Rows.Add()

        'Inserisco il puntatore come "TAG" all'oggetto riga.
        Me.GrigliaDatiVB.Rows.Item(IndiceRigaCorrente).Tag = Chiamata

        'Coloro la riga in modo opportuno.
        objImageCell = CType(Me.GrigliaDatiVB.Item(0, IndiceRigaCorrente), ImageControls.DataGridViewImageAndTextCell)
        ' Info and warning lines are black and errors are red; each of the three cases has its own
        ' icon.
        Select Case TipoMessaggio
            Case TipoRigaLog.RIGA_INFO
                objImageCell.Style.ForeColor = Color.Black
                objImageCell.Immagine = ElencoIcone.ImageListDinamica.Images(ElencoIcone.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                objImageCell.Style.ForeColor = Color.Black
                objImageCell.Immagine = ElencoIcone.ImageListDinamica.Images(ElencoIcone.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                objImageCell.Style.ForeColor = Color.Red
                ' The red color is set on the cell style, so only this cell changes, not the whole
                ' row.
                objImageCell.Immagine = ElencoIcone.ImageListDinamica.Images(ElencoIcone.IMMAGINE_LOG_ERRORE)
        End Select
        'Inserisco il testo.
        objImageCell.Testo = StringaMessaggio

        'Imposto i parametri rentador della cella.
        Me.GrigliaDatiVB.Item(0, IndiceRigaCorrente).Style.Font = New Font(Me.GrigliaDatiVB.Font, CInt(Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular))

        'Riabilito l'adattamento delle colonne alla visualizzazione.
        If IndiceRigaCorrente <= Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex + Me.GrigliaDatiVB.DisplayedRowCount(False) Then
            ' Columns are resized only while the new row falls within the visible range. With the
            ' first displayed row at 0 and 20 rows shown, rows 0 to 20 trigger a resize and later
            ' rows do not, so long logs skip resizing for rows that are off screen.
            Me.GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, which saves the size, and ends the modal ShowDialog started in
    ''' ShowDialogConDati.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) _
                       Handles ButtonChiudi.Click

        Me.Close()

    End Sub

    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Builds three select statements and three matching count statements: one pair for the
    ''' StoricoChiamate table and one pair for each of two views, all filtered to the tickets this
    ''' form opened. It then opens a ticket list window with them. The three selects share the same
    ''' columns, computed columns and ordering and differ only in their source. Below database
    ''' version 3.0.0 the 250 list form is used, otherwise the 300 form; this form then closes.
    ''' </summary>
    Private Sub ButtonMostraChiamateAperte_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                             Handles ButtonMostraChiamateAperte.Click

        Dim Indice As Integer
        Dim OggettoChiamataAperta As StoredProcedures.PuntatoreOggettoTicket
        'Chiamate prese dalla tabella STORICO Chiamate.
        Dim SqlStoricoChiamate As String = ""
        ' Each source gets four strings: the select, its count query, the WHERE and the ORDER BY.
        ' The WHERE goes into both the select and the count, the ORDER BY only into the select.
        Dim SqlNumeroRecordStoricoChiamate As String = ""
        Dim SqlWhereStoricoChiamate As String = ""
        Dim SqlOrderByStoricoChiamate As String = ""
        'Chiamate prese dalla vista "non assegnate".
        Dim SqlVWNonAssegnateEAssegnateAMe As String = ""
        Dim SqlNumeroRecordVWNonAssegnateEAssegnateAMe As String = ""
        Dim SqlWhereVWNonAssegnateEAssegnateAMe As String = ""
        Dim SqlOrderByVWNonAssegnateEAssegnateAMe As String = ""
        'Chiamate prese dalla vista "assegnate a me".
        Dim SqlVWAssegnateAMe As String = ""
        Dim SqlNumeroRecordVWAssegnateAMe As String = ""
        Dim SqlWhereVWAssegnateAMe As String = ""
        Dim SqlOrderByVWAssegnateAMe As String = ""

        ' Localized title for the list window, set just before it is opened.
        Dim TitoloFinestraChiamate As String

        Dim ParametriChiamata_internal As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut)

        'Sistemazione del select verso la tabella fisica.
        'SELECT --- inizio.
        SqlStoricoChiamate = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento,"
        ' suser_sname turns each operator SID column into a login name, so the list shows logins
        ' instead of raw identifiers.
        SqlStoricoChiamate &= " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware,"
        SqlStoricoChiamate &= " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto,"
        SqlStoricoChiamate &= " StoricoChiamate.EMailContatto,"
        SqlStoricoChiamate &= " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura,"
        SqlStoricoChiamate &= " StoricoChiamate.DataApertura,"
        SqlStoricoChiamate &= " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SqlStoricoChiamate &= " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto,"
        SqlStoricoChiamate &= " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione,"
        SqlStoricoChiamate &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SqlStoricoChiamate &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SqlStoricoChiamate &= " StoricoChiamate.DataSospensione,"
        SqlStoricoChiamate &= " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SqlStoricoChiamate &= " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura,"
        SqlStoricoChiamate &= " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SqlStoricoChiamate &= " StoricoChiamate.SIDRiparazione,"
        SqlStoricoChiamate &= " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1,"
        SqlStoricoChiamate &= " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2,"
        SqlStoricoChiamate &= " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
        SqlStoricoChiamate &= " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
        ' DataModifica is followed by the two computed limit columns, which come from database
        ' functions.
        SqlStoricoChiamate &= " StoricoChiamate.DataModifica,"
        'Inserimento della colonna calcolata della data di SLA, presa dalla relativa FN DB.
        SqlStoricoChiamate &= " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
        ' From database version 3.0.0 the limit functions take year and number after the
        ' organization. Below 3.0.0 they get six arguments: organization, contract, coverage,
        ' priority, hardware and opening date. From 3.0.0 they get eight.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            SqlStoricoChiamate &= " StoricoChiamate.AnnoRiferimento,"
            SqlStoricoChiamate &= " StoricoChiamate.NumeroChiamata,"
        End If
        SqlStoricoChiamate &= "   StoricoChiamate.SIDContratto,"
        SqlStoricoChiamate &= "   StoricoChiamate.SIDCopertura,"
        SqlStoricoChiamate &= "   StoricoChiamate.SIDPriorità,"
        SqlStoricoChiamate &= "   StoricoChiamate.SIDHardware,"
        ' The trailing comma introduces the fix-limit column that follows.
        SqlStoricoChiamate &= "   StoricoChiamate.DataApertura) as DataResponseLimite,"
        'Inserimento della colonna calcolata della data di FIX, presa dalla relativa FN DB.
        SqlStoricoChiamate &= " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            SqlStoricoChiamate &= " StoricoChiamate.AnnoRiferimento,"
            SqlStoricoChiamate &= " StoricoChiamate.NumeroChiamata,"
        End If
        SqlStoricoChiamate &= "   StoricoChiamate.SIDContratto,"
        SqlStoricoChiamate &= "   StoricoChiamate.SIDCopertura,"
        SqlStoricoChiamate &= "   StoricoChiamate.SIDPriorità,"
        SqlStoricoChiamate &= "   StoricoChiamate.SIDHardware,"
        ' With a database at 3.0.0 or later, a leading comma then adds MinutiSospensioneTotali
        ' after this column; otherwise the column list ends here.
        SqlStoricoChiamate &= "   StoricoChiamate.DataApertura) as DataFixLimite"
        'Inserimento delle informazioni relative ai nuovi campi.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            ' Only from 3.0.0: the total suspension minutes for each ticket, identified by
            ' organization, year and number.
            SqlStoricoChiamate &= "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
            SqlStoricoChiamate &= "  StoricoChiamate.AnnoRiferimento,"
            SqlStoricoChiamate &= "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
        End If
        'SELECT --- fine.

        'WHERE --- inizio.
        '------------------
        'Inserimento della tabella e della vista.
        'STORICO chiamate --- inizio.
        SqlStoricoChiamate &= " from StoricoChiamate"
        'STORICO chiamate --- fine.

        'Inserimento delle pertinenze tra l'elenco chiamate la tabella delle organizzazioni.
        'COMUNE --- inizio.
        SqlStoricoChiamate &= " inner join Organizzazioni"
        ' The join is needed because the ORDER BY sorts on
        ' Organizzazioni.DescrizioneOrganizzazione. The count query leaves it out, since its WHERE
        ' uses only StoricoChiamate columns and a count needs no order.
        SqlStoricoChiamate &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        'COMUNE --- fine.

        'Inserimento della where nel select collegato e selection condition.
        SqlNumeroRecordStoricoChiamate = "Select count(*) as NumeroRecord"
        ' The count query gets the same WHERE later, but no ORDER BY.
        SqlNumeroRecordStoricoChiamate &= " from StoricoChiamate"

        'Inserimento di tutti i numeri di chiamata di possibile interesse.
        SqlVWNonAssegnateEAssegnateAMe = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ' Same column list and computed columns as the table select, read from the view of tickets
        ' that are unassigned or assigned to me.
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
        SqlVWNonAssegnateEAssegnateAMe &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
        SqlVWNonAssegnateEAssegnateAMe &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SqlVWNonAssegnateEAssegnateAMe &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
        SqlVWNonAssegnateEAssegnateAMe &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
        SqlVWNonAssegnateEAssegnateAMe &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
        SqlVWNonAssegnateEAssegnateAMe &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
        'Inserimento della colonna calcolata della data di SLA, presa dalla relativa FN DB.
        SqlVWNonAssegnateEAssegnateAMe &= " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ' Same version rule as in the table select: year and number are passed only from 3.0.0.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        End If
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
        'Inserimento della colonna calcolata della data di FIX, presa dalla relativa FN DB.
        SqlVWNonAssegnateEAssegnateAMe &= " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ' Same rule for the fix-limit function of this view.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            SqlVWNonAssegnateEAssegnateAMe &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        End If
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SqlVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
        'Inserimento delle informazioni relative ai nuovi campi.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            ' Suspension minutes are added only from 3.0.0, as in the table select.
            SqlVWNonAssegnateEAssegnateAMe &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
            SqlVWNonAssegnateEAssegnateAMe &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            SqlVWNonAssegnateEAssegnateAMe &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        End If
        'VW Non assegnate e assegnate a me --- inizio.
        SqlVWNonAssegnateEAssegnateAMe &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        'VW Non assegnate e assegnate a me --- fine.

        'COMUNE --- inizio.
        SqlVWNonAssegnateEAssegnateAMe &= " inner join Organizzazioni"
        ' Joined for the same reason as the table select: the ordering by organization
        ' description.
        SqlVWNonAssegnateEAssegnateAMe &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        'COMUNE --- fine.

        SqlNumeroRecordVWNonAssegnateEAssegnateAMe = "Select count(*) as NumeroRecord"
        ' The count for this view, with no join; its WHERE is appended further down.
        SqlNumeroRecordVWNonAssegnateEAssegnateAMe &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"

        ' Third select, identical in shape, read from the assigned-to-me view.
        SqlVWAssegnateAMe = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NomeContatto,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.EMailContatto,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.DataApertura,"
        SqlVWAssegnateAMe &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
        SqlVWAssegnateAMe &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SqlVWAssegnateAMe &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.DataSospensione,"
        SqlVWAssegnateAMe &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.DataChiusura,"
        SqlVWAssegnateAMe &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
        SqlVWAssegnateAMe &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.DataModifica,"
        'Inserimento della colonna calcolata della data di SLA, presa dalla relativa FN DB.
        SqlVWAssegnateAMe &= " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        ' Version rule for the response-limit function of this view.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        End If
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
        'Inserimento della colonna calcolata della data di FIX, presa dalla relativa FN DB.
        SqlVWAssegnateAMe &= " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        ' Version rule for the fix-limit function of this view.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            SqlVWAssegnateAMe &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        End If
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SqlVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
        'Inserimento delle informazioni relative ai nuovi campi.
        If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
            ' Suspension minutes for this view, only from 3.0.0.
            SqlVWAssegnateAMe &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
            SqlVWAssegnateAMe &= "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            SqlVWAssegnateAMe &= "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        End If
        'VW Assegnate a me --- inizio.
        SqlVWAssegnateAMe &= " from VWStoricoChiamateAssegnateAMe"
        'VW Assegnate a me --- fine.

        'COMUNE --- inizio.
        SqlVWAssegnateAMe &= " inner join Organizzazioni"
        ' The join serves the ordering by organization description here as well.
        SqlVWAssegnateAMe &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        'COMUNE --- fine.

        SqlNumeroRecordVWAssegnateAMe = "Select count(*) as NumeroRecord"
        ' The count for the assigned-to-me view; its WHERE is appended below.
        SqlNumeroRecordVWAssegnateAMe &= " from VWStoricoChiamateAssegnateAMe"

        'Inserimento di tutti i numeri di chiamata di possibile interesse.
        '-------------------------------------------------------------------
        For Indice = 0 To Me.ListaChiamateAperte.Count - 1
            ' Tickets are read by position, because the keys are hardware indexes and may have
            ' gaps when an open failed during load.
            OggettoChiamataAperta = CType(Me.ListaChiamateAperte.GetByIndex(Indice), StoredProcedures.PuntatoreOggettoTicket)
            ' The first ticket opens the clause with WHERE and each later one is appended with OR.
            ' Tickets 15/Y and 16/Y of one organization give: where (organization, year Y and
            ' number 15) or (organization, year Y and number 16). With an empty list no WHERE is
            ' built and the queries have no filter; Load enables the button only after a
            ' successful open.
            If Indice = 0 Then
                ' The organization GUID is quoted as text, while year and number are joined in as
                ' bare numbers.
                SqlWhereStoricoChiamate = " where (StoricoChiamate.SIDOrganizzazione = '" & OggettoChiamataAperta.SIDOrganizzazione.ToString & "'"
                SqlWhereStoricoChiamate &= "  and StoricoChiamate.AnnoRiferimento = " & OggettoChiamataAperta.AnnoRiferimento
                SqlWhereStoricoChiamate &= "  and StoricoChiamate.NumeroChiamata = " & OggettoChiamataAperta.NumeroChiamata & ")"
                'NIENTE SelectConditon nella vista le stored procedure prevedono possano esserci più record.
            Else
                ' Each ticket is a parenthesized AND group, so each OR joins whole tickets rather
                ' than single conditions.
                SqlWhereStoricoChiamate &= " or (StoricoChiamate.SIDOrganizzazione = '" & OggettoChiamataAperta.SIDOrganizzazione.ToString & "'"
                SqlWhereStoricoChiamate &= "  and StoricoChiamate.AnnoRiferimento = " & OggettoChiamataAperta.AnnoRiferimento
                SqlWhereStoricoChiamate &= "  and StoricoChiamate.NumeroChiamata = " & OggettoChiamataAperta.NumeroChiamata & ")"
            End If
        Next
        'ORDER BY --- inizio.
        '---------------------
        SqlOrderByStoricoChiamate = " order by Organizzazioni.DescrizioneOrganizzazione,"
        ' Results are sorted by organization description, then by year, then by number.
        SqlOrderByStoricoChiamate &= "   StoricoChiamate.AnnoRiferimento,"
        SqlOrderByStoricoChiamate &= "   StoricoChiamate.NumeroChiamata"

        'Attenzione per le tabelle fisice e temporanee è necessario avere il where ed il join, nelle viste ome VWOperatoriApplicativi no.
        SqlNumeroRecordStoricoChiamate &= SqlWhereStoricoChiamate

        ' The WHERE comes before the ORDER BY, since ORDER BY must close the statement.
        SqlStoricoChiamate &= SqlWhereStoricoChiamate & SqlOrderByStoricoChiamate

        ' Same ticket list in the same order as the table WHERE, so all three sources are filtered
        ' on the same tickets.
        For Indice = 0 To Me.ListaChiamateAperte.Count - 1
            OggettoChiamataAperta = CType(Me.ListaChiamateAperte.GetByIndex(Indice), StoredProcedures.PuntatoreOggettoTicket)
            If Indice = 0 Then
                ' The column prefix of the view replaces the table name; the values are those of
                ' the table filter.
                SqlWhereVWNonAssegnateEAssegnateAMe = " where (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & OggettoChiamataAperta.SIDOrganizzazione.ToString & "'"
                SqlWhereVWNonAssegnateEAssegnateAMe &= "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & OggettoChiamataAperta.AnnoRiferimento
                SqlWhereVWNonAssegnateEAssegnateAMe &= "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & OggettoChiamataAperta.NumeroChiamata & ")"
                'NIENTE SelectConditon nella vista le stored procedure prevedono possano esserci più record.
            Else
                ' Later tickets are added with OR, as in the table filter.
                SqlWhereVWNonAssegnateEAssegnateAMe &= " or (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & OggettoChiamataAperta.SIDOrganizzazione.ToString & "'"
                SqlWhereVWNonAssegnateEAssegnateAMe &= "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & OggettoChiamataAperta.AnnoRiferimento
                SqlWhereVWNonAssegnateEAssegnateAMe &= "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & OggettoChiamataAperta.NumeroChiamata & ")"
            End If
        Next
        'ORDER BY --- inizio.
        '---------------------
        SqlOrderByVWNonAssegnateEAssegnateAMe = " order by Organizzazioni.DescrizioneOrganizzazione,"
        ' Same ordering as the table select, using this view's columns.
        SqlOrderByVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        SqlOrderByVWNonAssegnateEAssegnateAMe &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"

        'Attenzione per le tabelle fisice e temporanee è necessario avere il where ed il join, nelle viste ome VWOperatoriApplicativi no.
        SqlNumeroRecordVWNonAssegnateEAssegnateAMe &= SqlWhereVWNonAssegnateEAssegnateAMe
        'ORDER BY --- fine.

        SqlVWNonAssegnateEAssegnateAMe &= SqlWhereVWNonAssegnateEAssegnateAMe & SqlOrderByVWNonAssegnateEAssegnateAMe

        ' The third WHERE is built the same way for the assigned-to-me view.
        For Indice = 0 To Me.ListaChiamateAperte.Count - 1
            OggettoChiamataAperta = CType(Me.ListaChiamateAperte.GetByIndex(Indice), StoredProcedures.PuntatoreOggettoTicket)
            If Indice = 0 Then
                ' The first ticket starts this view's WHERE.
                SqlWhereVWAssegnateAMe = " where (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & OggettoChiamataAperta.SIDOrganizzazione.ToString & "'"
                SqlWhereVWAssegnateAMe &= "  and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & OggettoChiamataAperta.AnnoRiferimento
                SqlWhereVWAssegnateAMe &= "  and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & OggettoChiamataAperta.NumeroChiamata & ")"
                'NIENTE SelectConditon nella vista le stored procedure prevedono possano esserci più record.
            Else
                ' Later tickets are joined with OR.
                SqlWhereVWAssegnateAMe &= " or (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & OggettoChiamataAperta.SIDOrganizzazione.ToString & "'"
                SqlWhereVWAssegnateAMe &= "  and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & OggettoChiamataAperta.AnnoRiferimento
                SqlWhereVWAssegnateAMe &= "  and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & OggettoChiamataAperta.NumeroChiamata & ")"
            End If
        Next
        'ORDER BY --- inizio.
        '---------------------
        SqlOrderByVWAssegnateAMe = " order by Organizzazioni.DescrizioneOrganizzazione,"
        ' Same ordering as the other two selects.
        SqlOrderByVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        SqlOrderByVWAssegnateAMe &= "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
        'Attenzione per le tabelle fisice e temporanee è necessario avere il where ed il join, nelle viste ome VWOperatoriApplicativi no.
        SqlNumeroRecordVWAssegnateAMe &= SqlWhereVWAssegnateAMe
        'ORDER BY --- fine.

        SqlVWAssegnateAMe &= SqlWhereVWAssegnateAMe & SqlOrderByVWAssegnateAMe

        ' Localized title passed to the list window.
        TitoloFinestraChiamate = My.Resources.Elenco_dei_ticket_aperti

        ' The version decides which list window gets the queries; both get the same arguments,
        ' including the caller's progress bar.
        If Me.VersioneDataBase < New System.Version(3, 0, 0) Then
            ' List window for databases below 3.0.0.
            Dim NuovaFinestraNuova As New FormElencoChiamateEreditato250
            ' The list window becomes an MDI child of the main window, so it stays open after this
            ' modal dialog closes.
            NuovaFinestraNuova.MdiParent = ModuloInizio.FinestraMDIMain_global
            ' Loading starts only when ShowNoDialogConDati returns True; the window's table is
            ' then filled through its asynchronous load and the window brought to front.
            If NuovaFinestraNuova.ShowNoDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.VersioneDataBase, _
                                                  SqlNumeroRecordStoricoChiamate, _
                                                  SqlNumeroRecordVWNonAssegnateEAssegnateAMe, _
                                                  SqlNumeroRecordVWAssegnateAMe, _
                                                  SqlStoricoChiamate, _
                                                  SqlVWNonAssegnateEAssegnateAMe, _
                                                  SqlVWAssegnateAMe, _
                                                  TipoElencoChiamate.CHIAMATE_APERTE, _
                                                  Me.ProgressBarCaricamentoDati, _
                                                  TitoloFinestraChiamate, _
                                                  False) Then
                NuovaFinestraNuova.CaricaTabellaStoricoChiamateAsincrona()
                NuovaFinestraNuova.Focus()
            End If
        Else
            ' List window for databases at 3.0.0 or later.
            Dim NuovaFinestraNuova As New FormElencoChiamateEreditato300
            ' Also made an MDI child of the main window.
            NuovaFinestraNuova.MdiParent = ModuloInizio.FinestraMDIMain_global
            ' Same arguments and the same True check as in the branch for older databases.
            If NuovaFinestraNuova.ShowNoDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.VersioneDataBase, _
                                                  SqlNumeroRecordStoricoChiamate, _
                                                  SqlNumeroRecordVWNonAssegnateEAssegnateAMe, _
                                                  SqlNumeroRecordVWAssegnateAMe, _
                                                  SqlStoricoChiamate, _
                                                  SqlVWNonAssegnateEAssegnateAMe, _
                                                  SqlVWAssegnateAMe, _
                                                  TipoElencoChiamate.CHIAMATE_APERTE, _
                                                  Me.ProgressBarCaricamentoDati, _
                                                  TitoloFinestraChiamate, _
                                                  False) Then
                NuovaFinestraNuova.CaricaTabellaStoricoChiamateAsincrona()
                NuovaFinestraNuova.Focus()
            End If
        End If


        ' Closing here ends the modal dialog and returns control to the caller of
        ' ShowDialogConDati, while the MDI list window stays open.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs on each resize, including the one from the size restored in ShowDialogConDati.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Resize(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) _
                                                Handles MyBase.Resize

        ' The height equals the panel's top coordinate, so with the grid at the top of the form
        ' its bottom edge meets the right-hand button panel.
        Me.GrigliaDatiVB.Height = Me.FlowLayoutPanelDestra.Top

    End Sub
End Class

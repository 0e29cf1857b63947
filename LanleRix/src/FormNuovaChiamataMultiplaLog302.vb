''' <summary>
''' Opens one support ticket per hardware item in a caller-supplied list, optionally assigns each
''' ticket to an operator, and logs every outcome as a row in a one-column grid. A caller fills the
''' form's fields through ShowDialogConDati. Its ShowDialog call raises Load, and the whole batch
''' runs there before the window is usable. Contact data comes either from the caller or, item by
''' item, from the workstation linked to the hardware. Opened tickets collect in
''' ListaChiamateAperte, and the show-tickets button turns them into filtered list queries for a
''' ticket list window chosen by database version.
''' </summary>
Public Class FormNuovaChiamataMultiplaLog302

    ''' <summary>
    ''' Server and database names used for every connection and stored procedure call the form
    ''' makes; ShowDialogConDati sets them before the dialog is shown.
    ''' </summary>
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""

    ''' <summary>
    ''' Connection timeout handed to the StoredProcedures.SP instances and the connection string
    ''' built in this form.
    ''' </summary>
    Dim ConnectionTimeOut As Short

    ''' <summary>
    ''' Database version; values at or above 3.0.0 change the SQL built for the ticket list and
    ''' which list form is opened.
    ''' </summary>
    Dim VersioneDataBase As Version

    ''' <summary>
    ''' Hardware items to process. Load looks each one up by the string keys "0" to Count-1, and
    ''' each entry holds a PuntatoreOggettoHardware with organization and hardware identifiers.
    ''' </summary>
    Dim ListaSIDHardware As SortedList

    ''' <summary>
    ''' When True, the three contact fields below are used for every ticket; when False, contact
    ''' data is read per hardware item from its workstation.
    ''' </summary>
    Dim SwUsaContattoSpecificatoManualmente As Boolean = True

    ''' <summary>
    ''' Chooses which workstation phone column RecuperaValoriContattoDaPostazione reads when
    ''' contacts are not given manually.
    ''' </summary>
    Dim TipoTelefonoPreferito As LanleRix.Forms.TipoTelefono

    ''' <summary>
    ''' Contact values supplied by the caller; Load reaches them through Me because its locals of
    ''' the same names shadow them.
    ''' </summary>
    Dim DescrizioneContatto As String = ""
    Dim TelefonoContatto As String = ""
    Dim EMailContatto As String = ""

    ''' <summary>
    ''' The fault, contract, coverage, priority, group and flag values below are copied unchanged
    ''' into every ticket of the batch.
    ''' </summary>
    Dim SIDGuasto As Guid
    Dim NoteGuasto As String = ""

    Dim SIDContratto As Guid
    Dim SIDCopertura As Guid
    Dim SIDPriorità As Guid

    ''' <summary>
    ''' The support group is used both when opening each ticket and when assigning it; the operator
    ''' is used only when SwAssegnaChiamataDopoApertura is True.
    ''' </summary>
    Dim SIDGruppoSupporto As Guid
    Dim SIDOperatoreDaAssegnare As Guid
    Dim SwAssegnaChiamataDopoApertura As Boolean

    Dim SIDFlag1 As Guid
    Dim NoteFlag1 As String = ""

    Dim SIDFlag2 As Guid
    Dim NoteFlag2 As String = ""

    Dim SIDFlag3 As Guid
    Dim NoteFlag3 As String = ""

    ''' <summary>
    ''' Number and year returned by the last successful opening; each successful item overwrites
    ''' them.
    ''' </summary>
    Dim NumeroChiamata As Long
    Dim AnnoRiferimento As Integer
    ''' <summary>
    ''' Tickets opened in this batch, keyed by the loop index (as text) of the hardware item each
    ''' was opened for; items that failed leave gaps in the keys.
    ''' </summary>
    Dim ListaChiamateAperte As New SortedList
    ''' <summary>
    ''' Pointer to the most recently opened ticket; the same object goes into the list and into the
    ''' Tag of that ticket's log rows.
    ''' </summary>
    Dim OggettoChiamataAperta As StoredProcedures.PuntatoreOggettoTicket

    ''' <summary>
    ''' The single grid column holding an icon and the message text; AggiungiTestataTabellaMessaggi
    ''' recreates it.
    ''' </summary>
    Dim ColonnaDescrizioneOperazione As ImageControls.DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Progress bar owned by the caller; Load drives it during the batch and the show-tickets
    ''' button passes it on to the list form.
    ''' </summary>
    Dim ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Holds the log window's width and height between openings; read when the form opens and
    ''' written when it closes.
    ''' </summary>
    Dim ChiaviRegistro_internal As New Registry.ChiaviRegistro

    ''' <summary>
    ''' Stores every argument in the form's fields and then shows the form modally. The order
    ''' matters because ShowDialog raises Load, which runs the batch from these fields. The call
    ''' returns only after the log window has been closed.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, _
                                 ByRef ListaHardware As SortedList, _
                                 ByVal SwUsaContSpecificatoManualmente As Boolean, ByVal TipoTelefono As Forms.TipoTelefono, _
                                 ByVal DescrizioneCont As String, ByVal TelefonoCont As String, ByVal EMailCont As String, _
                                 ByVal Guasto As Guid, ByVal StringaNoteGuasto As String, _
                                 ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, _
                                 ByVal GruppoSupporto As Guid, ByVal AssegnaChiamataDopoApertura As Boolean, ByVal OperatoreDaAssegnare As Guid, _
                                 ByVal Flag1 As Guid, ByVal StringaNoteFlag1 As String, _
                                 ByVal Flag2 As Guid, ByVal StringaNoteFlag2 As String, _
                                 ByVal Flag3 As Guid, ByVal StringaNoteFlag3 As String, _
                                 ByRef ProgressBarCaricamento As ProgressBar)

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        ' Restores the size saved by the FormClosing handler the last time a log window was
        ' closed.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        NomeServer = Server
        NomeDataBase = DataBase

        ConnectionTimeOut = ConnTimeOut

        VersioneDataBase = VersioneDB

        ' The list is kept by reference; Load only reads from it.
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

        ' The caller's bar is kept, so Load updates a bar that lives outside this form.
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Blocks until the form closes; the whole batch runs inside the Load event raised here.
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Saves the current size so the next ShowDialogConDati opens the log window at the same width
    ''' and height.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog300_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height

    End Sub


    ''' <summary>
    ''' Runs the whole batch. For each hardware item it resolves the contact data, opens a ticket
    ''' through SPChiamataCreaOModifica, records it, optionally assigns it, and writes one or two
    ''' log rows. A failure is logged in red and the loop moves on, so one bad item does not stop
    ''' the rest.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim SP As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim Indice As Integer
        Dim SwErrore As Boolean = False
        Dim Messaggio As String = ""

        Dim OggettoHardware As StoredProcedures.PuntatoreOggettoHardware
        ' These locals shadow the form fields of the same names. They carry the contact for the
        ' current item and keep their values from one iteration to the next.
        Dim DescrizioneContatto As String = ""
        Dim TelefonoContatto As String = ""
        Dim EMailContatto As String = ""

        ' Localized texts are set first so the title and button captions are right before anything
        ' is shown.
        GlobalizzaControlli()

        'Assegno index di `tab`
        Indice = 0
        ' Resulting tab order: grid 0, show-tickets button 1, close button 2.
        GrigliaDatiVB.TabIndex = Indice
        Indice += 1

        ButtonMostraChiamateAperte.TabIndex = Indice
        Indice += 1
        ButtonChiudi.TabIndex = Indice

        ' The message column must exist before any row is added, since AggiungiRigaTabellaMessaggi
        ' writes into cell 0 of each new row.
        AggiungiTestataTabellaMessaggi()

        ' The bar runs from 0 to Count-1 and takes the loop index after each call; with three
        ' items the maximum is 2 and the values set are 0, 1 and 2.
        ProgressBarCaricamentoDati.Maximum = ListaSIDHardware.Count - 1
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True

        ' Item i is fetched by the key i.ToString, so lookup does not depend on the SortedList's
        ' internal textual key order.
        For Indice = 0 To ListaSIDHardware.Count - 1

            OggettoHardware = ListaSIDHardware(Indice.ToString)

            ' Manual mode copies the form fields into the locals for every item, so all tickets
            ' share one contact.
            If SwUsaContattoSpecificatoManualmente = True Then
                DescrizioneContatto = Me.DescrizioneContatto
                TelefonoContatto = Me.TelefonoContatto
                EMailContatto = Me.EMailContatto
            Else
                ' When the workstation lookup fails, the locals are blanked. Without this they
                ' would still hold the previous item's contact, and that contact would go into
                ' this ticket.
                If RecuperaValoriContattoDaPostazione(OggettoHardware.SIDOrganizzazione, OggettoHardware.SIDHardware, TipoTelefonoPreferito, DescrizioneContatto, TelefonoContatto, EMailContatto) = False Then
                    DescrizioneContatto = ""
                    TelefonoContatto = ""
                    EMailContatto = ""
                End If
            End If

            ' Opens the ticket for this item with the shared values. Year and number are passed as
            ' 0, and the generated values are read back from SP.NumeroChiamata and
            ' SP.AnnoRiferimento. The outcome is reported through SP.ErroreProcedura and
            ' SP.DescrizioneErrore rather than by an exception.
            SP.SPChiamataCreaOModifica(NomeServer, NomeDataBase, _
                                       False, OggettoHardware.SIDOrganizzazione, 0, 0, _
                                       StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, OggettoHardware.SIDHardware, ModuloInizio.GUID_NULLO, _
                                       DescrizioneContatto, TelefonoContatto, EMailContatto, "", "", _
                                       SIDGuasto, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, NoteGuasto, _
                                       SIDContratto, SIDCopertura, SIDPriorità, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, _
                                       SIDGruppoSupporto, ModuloInizio.GUID_NULLO, "", ModuloInizio.DATA_DUMMY, 0D, _
                                       SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, Nothing, Nothing)

            ' Set whether or not the call succeeded, so the bar also advances on failures.
            ProgressBarCaricamentoDati.Value = Indice

            ' ErroreProcedura False means the ticket was opened.
            If SP.ErroreProcedura = False Then

                ' SwErrore is set on success here. After the loop it enables the show-tickets
                ' button, so the button works only once at least one ticket has opened.
                SwErrore = True

                NumeroChiamata = SP.NumeroChiamata
                AnnoRiferimento = SP.AnnoRiferimento

                ' Organization, year and number identify the new ticket both for the log row Tag
                ' and for the later list queries.
                OggettoChiamataAperta = New StoredProcedures.PuntatoreOggettoTicket(OggettoHardware.SIDOrganizzazione, ModuloInizio.GUID_NULLO, AnnoRiferimento, NumeroChiamata)

                ' Each index is added at most once per Load; an exception from Add is shown in a
                ' message box and the ticket is still logged below.
                Try
                    ListaChiamateAperte.Add(Indice.ToString, OggettoChiamataAperta)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                ' Text reads as the localized ticket word, then number/year, then the success
                ' text; ticket 57 of year Y shows as "57/Y".
                Messaggio = My.Resources.Ticket & " " & NumeroChiamata & "/" & AnnoRiferimento & " - " & My.Resources.Aperto_correttamente

                AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_INFO, Messaggio, OggettoChiamataAperta)

                ' Assignment is a second stored procedure call on the ticket just opened,
                ' identified by organization, year and number. Its own success or failure produces
                ' an indented second log row.
                If SwAssegnaChiamataDopoApertura = True Then

                    ' Only organization, year, number, group and operator vary between calls; the
                    ' GUID_NULLO arguments, Nothing and empty text are passed unchanged.
                    SP.SPChiamataAssegna(NomeServer, NomeDataBase, _
                                         False, OggettoHardware.SIDOrganizzazione, _
                                         ModuloInizio.GUID_NULLO, AnnoRiferimento, NumeroChiamata, _
                                         ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, SIDGruppoSupporto, SIDOperatoreDaAssegnare, _
                                         Nothing, "", False)

                    If SP.ErroreProcedura = False Then
                        Messaggio = " ---> " & My.Resources.Ticket & " " & NumeroChiamata & "/" & AnnoRiferimento & " - " & My.Resources.Assegnato_correttamente
                        AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_INFO, Messaggio, OggettoChiamataAperta)
                    Else
                        ' An assignment error is logged against the opened ticket's pointer, so
                        ' the row still refers to the ticket that was created.
                        Messaggio = " ---> " & My.Resources.Ticket & " " & NumeroChiamata & "/" & AnnoRiferimento & " - " & SP.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_ERRORE, Messaggio, OggettoChiamataAperta)
                    End If

                End If

            Else
                ' A failed opening gets a pointer with year 0 and number 0 because no ticket
                ' number exists; only the organization comes from the item.
                Messaggio = SP.DescrizioneErrore
                AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_ERRORE, Messaggio, _
                                            New StoredProcedures.PuntatoreOggettoTicket(OggettoHardware.SIDOrganizzazione, ModuloInizio.GUID_NULLO, 0, 0))
            End If

        Next Indice

        ' The button is enabled only if some ticket opened; otherwise ListaChiamateAperte would
        ' give an empty filter.
        If SwErrore = True Then
            ButtonMostraChiamateAperte.Enabled = True
        End If

        ' Hidden once every item has been processed.
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the window title and button captions from the localized resources; called at the start
    ''' of Load.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Log_apertura_chiamate_multiple

        ButtonMostraChiamateAperte.Text = My.Resources.Mostra_chiamate_aperte
        ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub

    Public Sub OLD_LeggiChiaveLogiXticaFinestraLog(ByRef FinestraWidth As Short, ByRef FinestraHeight As Short)

    End Sub

    Private Sub OLD_ScriviChiaveLogiXticaFinestraLog()

    End Sub

    ''' <summary>
    ''' Reads the description, one phone number and the e-mail of the workstation that the given
    ''' hardware belongs to, returning them through the ByRef arguments. Returns True only when a
    ''' row was read. If the connection, the query or the match fails, it returns False and leaves
    ''' the ByRef arguments as they were, so the caller decides what to put in them.
    ''' </summary>
    Public Function RecuperaValoriContattoDaPostazione(ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDHardware As Guid, ByVal TipoTelefono As Forms.TipoTelefono, _
                                                       ByRef DescrizioneContatto As String, ByRef TelefonoContatto As String, ByRef EMailContatto As String) As Boolean

        Dim SwTrovato As Boolean = False

        Dim RigaGenerica As String = ""

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        ' The connection string comes from SP.StringaConnessione, using the form's server and
        ' database names.
        Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Dim Comando As SqlClient.SqlCommand
        Dim DrDati As SqlClient.SqlDataReader

        Dim SwErrore As Boolean = False

        ' An open failure is not shown to the user; it only sets SwErrore, so the function returns
        ' False.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            Dim StringaErrore As String = ex.Message
        End Try

        If SwErrore = False Then

            RigaGenerica = "Select Postazioni.DescrizionePostazione,"

            ' For each of the six listed phone kinds, exactly one phone column goes between the
            ' description and the e-mail. This gives the three columns read below at positions 0,
            ' 1 and 2.
            Select Case TipoTelefono

                Case LanleRix.Forms.TipoTelefono.TELEFONO
                    RigaGenerica = RigaGenerica & " Postazioni.Telefono,"

                Case LanleRix.Forms.TipoTelefono.TELEFONO2
                    RigaGenerica = RigaGenerica & " Postazioni.Telefono2,"

                Case LanleRix.Forms.TipoTelefono.TELEFONO_MOBILE
                    RigaGenerica = RigaGenerica & " Postazioni.TelefonoMobile,"

                Case LanleRix.Forms.TipoTelefono.TELEFONO_FAX
                    RigaGenerica = RigaGenerica & " Postazioni.TelefonoFax,"

                Case LanleRix.Forms.TipoTelefono.TELEFONO_ABITAZIONE
                    RigaGenerica = RigaGenerica & " Postazioni.TelefonoAbitazione,"

                Case LanleRix.Forms.TipoTelefono.TELEFONO_ABITAZIONE2
                    RigaGenerica = RigaGenerica & " Postazioni.TelefonoAbitazione2,"

            End Select

            RigaGenerica = RigaGenerica & " Postazioni.EMail"

            RigaGenerica = RigaGenerica & " from Hardware"

            ' The join matches both organization and workstation identifiers, so a hardware row
            ' links to a workstation of its own organization.
            RigaGenerica = RigaGenerica & " inner join Postazioni"
            RigaGenerica = RigaGenerica & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            RigaGenerica = RigaGenerica & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

            RigaGenerica = RigaGenerica & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            RigaGenerica = RigaGenerica & "   and Hardware.SIDHardware = @SIDHardware"

            ' The identifiers are sent as parameters holding the GUIDs' text form rather than
            ' being concatenated into the SQL.
            Comando = New SqlClient.SqlCommand(RigaGenerica, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)

            ' Query failures are handled like open failures: no message, result False.
            Try
                DrDati = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message
            End Try

            If SwErrore = False Then

                With DrDati
                    ' Only the first row returned is read.
                    If .HasRows = True Then

                        .Read()

                        ' NULL columns become empty strings and other values are trimmed, so the
                        ' caller gets text in every case.
                        DescrizioneContatto = If(.IsDBNull(0), "", Trim(.GetString(0)))
                        TelefonoContatto = If(.IsDBNull(1), "", Trim(.GetString(1)))
                        EMailContatto = If(.IsDBNull(2), "", Trim(.GetString(2)))

                        SwTrovato = True

                        .Close()

                    End If
                End With

            End If

            ' Reached only on the path where the connection opened.
            Connessione.Close()

        End If

        ' SwTrovato stays False unless a row was read.
        RecuperaValoriContattoDaPostazione = SwTrovato

    End Function

    ''' <summary>
    ''' Rebuilds the grid with a single text-and-image column under the localized message header.
    ''' Existing columns are removed first, so calling it again drops the previous layout.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        ColonnaDescrizioneOperazione = New ImageControls.DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ' The value type is String and sorting is automatic, so clicking the header sorts log rows
        ' by their text.
        ColonnaDescrizioneOperazione.ValueType = "".GetType
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione.Visible = True
        ColonnaDescrizioneOperazione.AutoSizeMode = _
        DataGridViewAutoSizeColumnMode.NotSet

        ColonnaDescrizioneOperazione.SortMode = _
        DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)

    End Sub

    ''' <summary>
    ''' Appends one log row. The ticket pointer goes into the row Tag, and the first cell gets an
    ''' icon and a color chosen by TipoMessaggio plus the message text. Info and warning rows are
    ''' black; error rows are red.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoRigaLog, _
                                            ByVal StringaMessaggio As String, _
                                            ByRef Chiamata As StoredProcedures.PuntatoreOggettoTicket)

        ' A new icon set is created for each row, and the image is taken from its
        ' ImageListDinamica by the log constants.
        Dim IconeHardware As New IconeHardware.Icone
        Dim IndiceRiga As Integer
        Dim Cella As ImageControls.DataGridViewImageAndTextCell

        IndiceRiga = GrigliaDatiVB.Rows.Add()

        ' The Tag keeps the pointer with the row, including the year 0 and number 0 pointer used
        ' for failed openings.
        GrigliaDatiVB.Rows(IndiceRiga).Tag = Chiamata

        ' Cell 0 is cast to the custom cell type; this depends on the column that
        ' AggiungiTestataTabellaMessaggi added.
        Cella = CType(GrigliaDatiVB(0, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)

        'Imposto il colore della riga

        Select Case TipoMessaggio

            Case TipoRigaLog.RIGA_INFO
                Cella.Style.ForeColor = Color.Black
                Cella.Immagine = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_LOG_INFO)

            Case TipoRigaLog.RIGA_WARNING
                Cella.Style.ForeColor = Color.Black
                Cella.Immagine = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_LOG_WARNING)

            Case TipoRigaLog.RIGA_ERRORE
                Cella.Style.ForeColor = Color.Red
                Cella.Immagine = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_LOG_ERRORE)
        End Select

        Cella.Testo = StringaMessaggio
        Cella.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

        ' Columns are resized only when the new row falls within the shown range. With the first
        ' shown row at 0 and 10 rows fully shown, rows 0 to 10 cause a resize and later rows do
        ' not.
        If IndiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, which saves the window size.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        Me.Close()

    End Sub

    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Builds three pairs of SELECT strings, each a full row query plus a count query. They cover
    ''' StoricoChiamate, VWStoricoChiamateNonAssegnateEAssegnateAMe and
    ''' VWStoricoChiamateAssegnateAMe, all filtered to the tickets opened in this batch, and are
    ''' handed to a ticket list form. The three row queries select the same columns in the same
    ''' order. This log form closes once the hand-off is done.
    ''' </summary>
    Private Sub ButtonMostraChiamateAperte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMostraChiamateAperte.Click

        Dim Indice As Integer

        Dim OggettoTicketAperto As StoredProcedures.PuntatoreOggettoTicket

        Dim RigaProfessionistaTabella As String = ""
        Dim RigaProfessionistaNumero As String = ""
        Dim RigaProfessionistaClausoleWhere As String = ""
        Dim RigaProfessionistaSort As String = ""

        Dim RigaAssegnataProfessionistaTabella As String = ""
        Dim RigaAssegnataProfessionistaNumero As String = ""
        Dim RigaAssegnataProfessionistaClausoleWhere As String = ""
        Dim RigaAssegnataProfessionistaSort As String = ""

        Dim RigaAssegnateAMeTabella As String = ""
        Dim RigaAssegnateAMeNumero As String = ""
        Dim RigaAssegnateAMeClausoleWhere As String = ""
        Dim RigaAssegnateAMeSort As String = ""

        Dim Titolo As String

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        'Preparo la SELECT per la modalità PROFESSIONISTA

        RigaProfessionistaTabella = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.EMailContatto,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.DataApertura,"
        ' suser_sname turns each stored operator identifier into a login name in the result.
        RigaProfessionistaTabella = RigaProfessionistaTabella & " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.DataSospensione,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.SIDRiparazione,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.DataModifica,"

        ' The deadline functions get year and number as extra arguments only from database version
        ' 3.0.0. Below that they take organization, contract, coverage, priority, hardware and
        ' opening date alone.
        RigaProfessionistaTabella = RigaProfessionistaTabella & " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"

        If VersioneDataBase >= New Version(3, 0, 0) Then
            RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.AnnoRiferimento,"
            RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.NumeroChiamata,"
        End If

        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDContratto,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDCopertura,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDPriorità,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDHardware,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.DataApertura) as DataResponseLimite,"

        RigaProfessionistaTabella = RigaProfessionistaTabella & " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"

        If VersioneDataBase >= New Version(3, 0, 0) Then
            RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.AnnoRiferimento,"
            RigaProfessionistaTabella = RigaProfessionistaTabella & " StoricoChiamate.NumeroChiamata,"
        End If

        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDContratto,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDCopertura,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDPriorità,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.SIDHardware,"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   StoricoChiamate.DataApertura) as DataFixLimite"

        ' Version 3.0.0 and above also gets a total suspension minutes column; the leading comma
        ' continues the select list after DataFixLimite.
        If VersioneDataBase >= New Version(3, 0, 0) Then

            RigaProfessionistaTabella = RigaProfessionistaTabella & "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
            RigaProfessionistaTabella = RigaProfessionistaTabella & "  StoricoChiamate.AnnoRiferimento,"
            RigaProfessionistaTabella = RigaProfessionistaTabella & "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
        End If

        ' Organizzazioni is joined so rows can be sorted by organization description.
        RigaProfessionistaTabella = RigaProfessionistaTabella & " from StoricoChiamate"
        RigaProfessionistaTabella = RigaProfessionistaTabella & " inner join Organizzazioni"
        RigaProfessionistaTabella = RigaProfessionistaTabella & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        'Preparo la SELECT di conteggio record per la modalità PROFESSIONISTA
        'CONTEGGIO

        RigaProfessionistaNumero = "Select count(*) as NumeroRecord"
        ' The count query has no join and no order by; later it receives only the same where
        ' clause.
        RigaProfessionistaNumero = RigaProfessionistaNumero & " from StoricoChiamate"

        'Preparo la SELECT per la modalità PROFESSIONISTA (assegnate a NON professionisti)

        RigaAssegnataProfessionistaTabella = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"

        ' As in the table query, year and number are passed only from version 3.0.0.
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"

        If VersioneDataBase >= New Version(3, 0, 0) Then
            RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        End If

        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"

        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"

        If VersioneDataBase >= New Version(3, 0, 0) Then
            RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        End If

        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"

        If VersioneDataBase >= New Version(3, 0, 0) Then

            RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
            RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
            RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        End If

        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & " inner join Organizzazioni"
        RigaAssegnataProfessionistaTabella = RigaAssegnataProfessionistaTabella & "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        'Preparo la SELECT di conteggio record per la modalità PROFESSIONISTA 
        'CONTEGGIO

        RigaAssegnataProfessionistaNumero = "Select count(*) as NumeroRecord"
        RigaAssegnataProfessionistaNumero = RigaAssegnataProfessionistaNumero & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"

        'Preparo la SELECT per la modalità PROFESSIONISTA (assegnate ad un professionista specifico; nella fattispecie, il professionista che lavora)

        RigaAssegnateAMeTabella = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDHardware,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NomeContatto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.EMailContatto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDContratto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.DataApertura,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.DataSospensione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.DataChiusura,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.DataModifica,"

        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"

        If VersioneDataBase >= New Version(3, 0, 0) Then
            RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        End If

        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"

        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"

        If VersioneDataBase >= New Version(3, 0, 0) Then
            RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        End If

        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"

        If VersioneDataBase >= New Version(3, 0, 0) Then

            RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
            RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
            RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        End If

        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " from VWStoricoChiamateAssegnateAMe"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & " inner join Organizzazioni"
        RigaAssegnateAMeTabella = RigaAssegnateAMeTabella & "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        'Preparo la SELECT di conteggio record per la modalità PROFESSIONISTA  
        'CONTEGGIO

        RigaAssegnateAMeNumero = "Select count(*) as NumeroRecord"
        RigaAssegnateAMeNumero = RigaAssegnateAMeNumero & " from VWStoricoChiamateAssegnateAMe"

        ' Builds one parenthesized condition per opened ticket, joined by or. For two tickets the
        ' result is " where (org = 'A' and year = Y and number = 12) or (org = 'B' and year = Y
        ' and number = 13)". The organization goes in quoted as GUID text, while year and number
        ' go in as numbers. With an empty list the string stays empty and the queries carry no
        ' filter.
        For Indice = 0 To ListaChiamateAperte.Count - 1

            ' GetByIndex walks keys in textual order ('0', '1', '10', '2'). The or terms follow
            ' that order, but the final order by decides the row order.
            OggettoTicketAperto = ListaChiamateAperte.GetByIndex(Indice)

            If Indice = 0 Then
                RigaProfessionistaClausoleWhere = " where (StoricoChiamate.SIDOrganizzazione = '" & OggettoTicketAperto.SIDOrganizzazione.ToString() & "'"
                RigaProfessionistaClausoleWhere = RigaProfessionistaClausoleWhere & "  and StoricoChiamate.AnnoRiferimento = " & OggettoTicketAperto.AnnoRiferimento()
                RigaProfessionistaClausoleWhere = RigaProfessionistaClausoleWhere & "  and StoricoChiamate.NumeroChiamata = " & OggettoTicketAperto.NumeroChiamata() & ")"
            Else
                RigaProfessionistaClausoleWhere = RigaProfessionistaClausoleWhere & " or (StoricoChiamate.SIDOrganizzazione = '" & OggettoTicketAperto.SIDOrganizzazione.ToString() & "'"
                RigaProfessionistaClausoleWhere = RigaProfessionistaClausoleWhere & "  and StoricoChiamate.AnnoRiferimento = " & OggettoTicketAperto.AnnoRiferimento()
                RigaProfessionistaClausoleWhere = RigaProfessionistaClausoleWhere & "  and StoricoChiamate.NumeroChiamata = " & OggettoTicketAperto.NumeroChiamata() & ")"
            End If

        Next Indice

        ' Sort by organization description, then year, then number.
        RigaProfessionistaSort = RigaProfessionistaSort & " order by Organizzazioni.DescrizioneOrganizzazione,"
        RigaProfessionistaSort = RigaProfessionistaSort & "   StoricoChiamate.AnnoRiferimento,"
        RigaProfessionistaSort = RigaProfessionistaSort & "   StoricoChiamate.NumeroChiamata"

        ' Row query is select + where + order by; the count query reuses the same where.
        Dim RigaProfessionista As String = RigaProfessionistaTabella & RigaProfessionistaClausoleWhere & RigaProfessionistaSort

        RigaProfessionistaNumero = RigaProfessionistaNumero & RigaProfessionistaClausoleWhere

        'Preparo la SELECT per la modalità PROFESSIONISTA (assegnate a NON professionisti) 
        'FILTRO CHIAMATE TICKET MULTIPLI

        For Indice = 0 To ListaChiamateAperte.Count - 1

            ' Same filter rebuilt with this view's name as the column prefix, since each query
            ' qualifies its columns with its own source.
            OggettoTicketAperto = ListaChiamateAperte.GetByIndex(Indice)

            If Indice = 0 Then
                RigaAssegnataProfessionistaClausoleWhere = " where (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & OggettoTicketAperto.SIDOrganizzazione.ToString() & "'"
                RigaAssegnataProfessionistaClausoleWhere = RigaAssegnataProfessionistaClausoleWhere & "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & OggettoTicketAperto.AnnoRiferimento()
                RigaAssegnataProfessionistaClausoleWhere = RigaAssegnataProfessionistaClausoleWhere & "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & OggettoTicketAperto.NumeroChiamata() & ")"
            Else
                RigaAssegnataProfessionistaClausoleWhere = RigaAssegnataProfessionistaClausoleWhere & " or (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & OggettoTicketAperto.SIDOrganizzazione.ToString() & "'"
                RigaAssegnataProfessionistaClausoleWhere = RigaAssegnataProfessionistaClausoleWhere & "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & OggettoTicketAperto.AnnoRiferimento()
                RigaAssegnataProfessionistaClausoleWhere = RigaAssegnataProfessionistaClausoleWhere & "  and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & OggettoTicketAperto.NumeroChiamata() & ")"
            End If

        Next Indice

        RigaAssegnataProfessionistaSort = RigaAssegnataProfessionistaSort & " order by Organizzazioni.DescrizioneOrganizzazione,"
        RigaAssegnataProfessionistaSort = RigaAssegnataProfessionistaSort & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        RigaAssegnataProfessionistaSort = RigaAssegnataProfessionistaSort & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"

        Dim RigaAssegnataProfessionista As String = RigaAssegnataProfessionistaTabella & RigaAssegnataProfessionistaClausoleWhere & RigaAssegnataProfessionistaSort

        RigaAssegnataProfessionistaNumero = RigaAssegnataProfessionistaNumero & RigaAssegnataProfessionistaClausoleWhere

        'Preparo la SELECT per la modalità PROFESSIONISTA (assegnate ad un professionista specifico; nella fattispecie, il professionista che lavora)

        For Indice = 0 To ListaChiamateAperte.Count - 1

            ' Third copy of the filter, qualified with the assigned-to-me view's name.
            OggettoTicketAperto = ListaChiamateAperte.GetByIndex(Indice)

            If Indice = 0 Then
                RigaAssegnateAMeClausoleWhere = " where (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & OggettoTicketAperto.SIDOrganizzazione.ToString() & "'"
                RigaAssegnateAMeClausoleWhere = RigaAssegnateAMeClausoleWhere & "  and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & OggettoTicketAperto.AnnoRiferimento()
                RigaAssegnateAMeClausoleWhere = RigaAssegnateAMeClausoleWhere & "  and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & OggettoTicketAperto.NumeroChiamata() & ")"
            Else
                RigaAssegnateAMeClausoleWhere = RigaAssegnateAMeClausoleWhere & " or (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & OggettoTicketAperto.SIDOrganizzazione.ToString() & "'"
                RigaAssegnateAMeClausoleWhere = RigaAssegnateAMeClausoleWhere & "  and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & OggettoTicketAperto.AnnoRiferimento()
                RigaAssegnateAMeClausoleWhere = RigaAssegnateAMeClausoleWhere & "  and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & OggettoTicketAperto.NumeroChiamata() & ")"
            End If

        Next Indice

        RigaAssegnateAMeSort = RigaAssegnateAMeSort & " order by Organizzazioni.DescrizioneOrganizzazione,"
        RigaAssegnateAMeSort = RigaAssegnateAMeSort & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        RigaAssegnateAMeSort = RigaAssegnateAMeSort & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

        Dim RigaAssegnateAMe As String = RigaAssegnateAMeTabella & RigaAssegnateAMeClausoleWhere & RigaAssegnateAMeSort

        RigaAssegnateAMeNumero = RigaAssegnateAMeNumero & RigaAssegnateAMeClausoleWhere

        'Preparo il titolo che apparirà in alto della finestra dei risultati

        Titolo = My.Resources.Elenco_dei_ticket_aperti

        ' Databases below 3.0.0 get FormElencoChiamateEreditato250 and others get
        ' FormElencoChiamateEreditato300. Both receive the same six queries, the open-tickets list
        ' type, the progress bar and the title.
        If VersioneDataBase < New Version(3, 0, 0) Then
            'Creiamo e visualizziamo la finestra che conterrà il risultato della query lanciata

            Dim FormDaAprire As New FormElencoChiamateEreditato250

            ' The list opens as a child of the main MDI window rather than as a dialog, so it
            ' stays open after this form closes.
            FormDaAprire.MdiParent = ModuloInizio.FinestraMDIMain_global

            ' Loading starts only when ShowNoDialogConDati returns True; the rows are then loaded
            ' asynchronously and the window takes focus.
            If FormDaAprire.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDataBase, RigaProfessionistaNumero, RigaAssegnataProfessionistaNumero, RigaAssegnateAMeNumero, RigaProfessionista, RigaAssegnataProfessionista, RigaAssegnateAMe, LanleRix.TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, Titolo, False) = True Then

                FormDaAprire.CaricaTabellaStoricoChiamateAsincrona()
                FormDaAprire.Focus()

            End If
        Else
            Dim FormDaAprire As New FormElencoChiamateEreditato300

            FormDaAprire.MdiParent = ModuloInizio.FinestraMDIMain_global

            If FormDaAprire.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDataBase, RigaProfessionistaNumero, RigaAssegnataProfessionistaNumero, RigaAssegnateAMeNumero, RigaProfessionista, RigaAssegnataProfessionista, RigaAssegnateAMe, LanleRix.TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, Titolo, False) = True Then

                FormDaAprire.CaricaTabellaStoricoChiamateAsincrona()
                FormDaAprire.Focus()

            End If
        End If

        ' Closes this log form after the hand-off, which also saves its size in FormClosing.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The grid height is set to the top of the right-hand flow panel, so on every resize the grid
    ''' ends where that panel begins.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top

    End Sub

End Class

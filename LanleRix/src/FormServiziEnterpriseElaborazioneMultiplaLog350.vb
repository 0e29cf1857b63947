''' <summary>
''' Modal log window that deletes a batch of enterprise services and writes one grid row per service
''' with its outcome. A caller invokes ShowDialogConDati, which sets up the connection settings and
''' helper objects, stores the list and then blocks in ShowDialog. The Shown event runs
''' EseguiEliminazioneMultipla, which reads each service's description, looks up its position, calls
''' the delete procedure and appends a row through AggiungiRigaTabellaMessaggi. The deletion loop
''' and FormClosing share a running flag and a stop flag, so the user can interrupt the batch; the
''' window size is loaded from and saved to registry keys. Separate private functions query
''' StoricoChiamate for a ticket's assignment, processing, suspension and approval state, each on
''' its own connection.
''' </summary>
Public Class FormServiziEnterpriseElaborazioneMultiplaLog350

#Region "Proprietà"
    ''' <summary>
    ''' Set on the first call to InizializzaFinestra, so the connection settings and helper objects
    ''' are created only once; later calls to ShowDialogConDati keep the first server, database and
    ''' timeout and ignore new ones.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False
    ''' <summary>
    ''' True only while EseguiEliminazioneMultipla is running; FormClosing reads it to decide
    ''' whether to ask for confirmation before the window closes.
    ''' </summary>
    Private SwElaborazioneInCorso_internal As Boolean = False
    ''' <summary>
    ''' Set by FormClosing when the user confirms the stop; the deletion loop checks it at the top
    ''' of each pass, so the item already under way finishes before the loop exits.
    ''' </summary>
    Private SwRichiestaStopElaborazione_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Keyed by object ID; a SortedList enumerates in key order, so the grid rows follow the IDs
    ''' sorted, not the order in which the caller added them.
    ''' </summary>
    Private ListaServiziEnterprise_internal As SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise)

    ''' <summary>
    ''' Selects the batch that the Shown handler runs; LOG_ELIMINAZIONE is the only case handled,
    ''' and any other value runs nothing and leaves the grid without columns.
    ''' </summary>
    Private TipoElaborazioneMultiplaServiziEnterprise_internal As TipoLogElaborazioneMultiplaServiziEnterprise = TipoLogElaborazioneMultiplaServiziEnterprise.LOG_ELIMINAZIONE

    ''' <summary>
    ''' Both columns are recreated on every run by AggiungiTestataTabellaMessaggi; rows find their
    ''' cells by the column Name, not through these references.
    ''' </summary>
    Private ColonnaDescrizioneOggetto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOperazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn

    ''' <summary>
    ''' SP both runs the procedures and reports their outcome through ErroreProcedura and
    ''' DescrizioneErrore, so that state has to be read right after the call it belongs to.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
#End Region

#Region "Metodi"

    ''' <summary>
    ''' Must run before any handler uses the helper fields; ShowDialogConDati calls it before
    ''' ShowDialog, so Load and Shown always find them set. The guard turns every later call into a
    ''' no-op.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwFinestraInizializzata_internal Then Exit Sub
        SwFinestraInizializzata_internal = True
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Icone_internal = New LanleRix.IconeHardware.Icone
        ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
    End Sub

    ''' <param name="ListaServiziEnterprise">(IDOggetto - Puntatore)</param>
    Friend Sub ShowDialogConDati( _
    ByVal NomeServer As String, _
    ByVal NomeDataBase As String, _
    ByVal ConnectionTimeOut As Short, _
    ByVal TipoElaborazioneMultiplaServiziEnterprise As TipoLogElaborazioneMultiplaServiziEnterprise, _
    ByRef ListaServiziEnterprise As SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise))

        ' ShowDialog raises Load and then Shown, and Shown runs the whole batch, so control
        ' returns here only after the batch has finished or been stopped and the window has
        ' closed.
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Restores the size that FormClosing wrote to the registry when the window was last
        ' closed.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        TipoElaborazioneMultiplaServiziEnterprise_internal = TipoElaborazioneMultiplaServiziEnterprise
        ListaServiziEnterprise_internal = ListaServiziEnterprise

        ' The close button stays disabled until Shown turns it back on after the batch. Closing
        ' from the title bar still goes through FormClosing and its confirmation.
        Me.ButtonChiudi.Enabled = False
        Me.ShowDialog()
        Me.ButtonChiudi.Enabled = True
        Me.ButtonChiudi.Select()
    End Sub

#End Region

#Region "Gestione Eventi"

    ''' <summary>
    ''' When a batch is running it asks for confirmation. Yes raises the stop flag and saves the
    ''' size, and No cancels the close. With no batch running, the size is saved every time.
    ''' </summary>
    Private Sub FormPostazioniElaborazioneMultiplaLog350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwElaborazioneInCorso_internal Then
            If MsgBox(My.Resources.L_esecuzione_del_comando_è_in_corso & ". " & My.Resources.Resources.Confermi_l_interruzione_dell_esecuzione, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwRichiestaStopElaborazione_internal = True
                MsgBox(My.Resources.L_esecuzione_del_comando_è_stata_interrotta, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ChiaviRegistro_internal.FinestraLog_Width = Me.Width
                ChiaviRegistro_internal.FinestraLog_Height = Me.Height
            Else
                ' The window stays open and the loop carries on with the next item.
                e.Cancel = True
            End If
        Else
            ChiaviRegistro_internal.FinestraLog_Width = Me.Width
            ChiaviRegistro_internal.FinestraLog_Height = Me.Height
        End If
    End Sub
    ''' <summary>
    ''' Keeps the grid's bottom edge at the top of the right-hand flow panel, so the grid fills the
    ''' space above the panel as the window is resized.
    ''' </summary>
    Private Sub FormPostazioniElaborazioneMultiplaLog350_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub
    ''' <summary>
    ''' Sets the localized text first, then the tab order: the grid gets index 0 and the close
    ''' button index 1.
    ''' </summary>
    Private Sub FormPostazioniElaborazioneMultiplaLog350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        Dim i As Integer = 0

        GrigliaDatiVB.TabIndex = i : i += 1
        ButtonChiudi.TabIndex = i
    End Sub
    ''' <summary>
    ''' Runs once the form is on screen, so the grid and the progress bar can be seen while the
    ''' batch runs; the close button is enabled only after the batch returns.
    ''' </summary>
    Private Sub FormPostazioniElaborazioneMultiplaLog350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Select Case TipoElaborazioneMultiplaServiziEnterprise_internal
            Case TipoLogElaborazioneMultiplaServiziEnterprise.LOG_ELIMINAZIONE
                Me.Text = My.Resources.Resources.Eliminazione_servizi_enterprise

                EseguiEliminazioneMultipla()
        End Select

        ' One final resize also covers the rows that AggiungiRigaTabellaMessaggi added below the
        ' visible area, where it does not resize.
        GrigliaDatiVB.AutoResizeColumns()

        ButtonChiudi.Enabled = True
    End Sub
    Public Sub GlobalizzaControlli()
        ButtonChiudi.Text = My.Resources.Resources.Chiudi_finestra
    End Sub
    ''' <summary>
    ''' Clears any existing columns and adds two image-and-text columns. Their Names, ColonnaOggetto
    ''' and ColonnaMessaggio, are the keys AggiungiRigaTabellaMessaggi uses to find cells, so
    ''' renaming them here would break row insertion. It must run before any row is added.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        ColonnaDescrizioneOggetto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ColonnaDescrizioneOggetto_internal.ValueType = "".GetType
        ' Regular has the value zero, so OR-ing it in keeps the grid font's own style unchanged.
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Resources.Oggetto
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)

        ColonnaDescrizioneOperazione_internal.ValueType = "".GetType
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione_internal.HeaderText = My.Resources.Resources.Messaggio
        ColonnaDescrizioneOperazione_internal.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione_internal.Visible = True
        ColonnaDescrizioneOperazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione_internal)
    End Sub
    ''' <summary>
    ''' Appends one row. The object cell shows the image keyed by TipoIconaAzione and the
    ''' description followed by the action, so description "A" with action "B" gives "A B". The
    ''' message cell takes its colour and icon from the outcome type.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi( _
    ByVal DescrizioneEstesaOggetto As String, _
    ByVal TipoIconaAzione As String, _
    ByVal TipoMessaggioEsito As TipoRigaLog, _
    ByVal DescrizioneAzione As String, _
    ByVal StringaMessaggio As String)

        Dim IndiceRiga As Integer
        Dim Cella As LanleRix.ImageControls.DataGridViewImageAndTextCell

        IndiceRiga = GrigliaDatiVB.Rows.Add()

        Dim riga As DataGridViewRow = GrigliaDatiVB.Rows(IndiceRiga)

        ' The indexer result is assigned to the image-and-text cell type, which holds only because
        ' the columns were created by AggiungiTestataTabellaMessaggi.
        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns("ColonnaOggetto").Index, IndiceRiga)
        Cella.Immagine = Icone_internal.ImageListDinamica.Images(TipoIconaAzione)
        Cella.Testo = DescrizioneEstesaOggetto & " " & DescrizioneAzione

        Cella = GrigliaDatiVB(GrigliaDatiVB.Columns("ColonnaMessaggio").Index, IndiceRiga)
        ' An outcome value outside these three cases keeps the default colour and no image, but
        ' the message text is still written.
        Select Case TipoMessaggioEsito
            Case TipoRigaLog.RIGA_INFO
                Cella.Style.ForeColor = Color.Black
                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                Cella.Style.ForeColor = Color.Black
                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                Cella.Style.ForeColor = Color.Red
                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select
        Cella.Testo = StringaMessaggio
        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ' Resizes only while the new row is inside the visible block or one past it. For example,
        ' with the first displayed row at 0 and 20 rows visible, rows 0 to 20 trigger a resize and
        ' row 21 onward do not, so a long log is not autosized on every add.
        If IndiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

    ''' <summary>
    ''' Sets the running flag, the wait cursor and a progress bar sized to the list. It rebuilds the
    ''' columns and then deletes each entry in key order, logging a row for each one. At the end it
    ''' restores the cursor, hides the bar, clears the flag and shows the completion message, also
    ''' when the batch was stopped.
    ''' </summary>
    Private Sub EseguiEliminazioneMultipla()
        Dim CarDescrizioneEstesoOggetto As String
        Dim CarErrore As String = ""
        Dim CarSIDPosizione As Guid
        Dim CarIDOggetto_ServizioEnterprise As String
        Dim CarPuntatore As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise

        ' Counts only the entries whose position lookup succeeded, so a failed lookup does not
        ' move the bar. For example, with 5 entries and 1 failed lookup the bar stops at 4 of 5.
        Dim t As Integer = 0
        SwElaborazioneInCorso_internal = True

        Me.Cursor = Cursors.WaitCursor

        ' With an empty list the Maximum is 0, the loop body never runs, and the completion
        ' message still appears.
        ProgressBarEsecuzioneOperazioni.Maximum = ListaServiziEnterprise_internal.Count
        ProgressBarEsecuzioneOperazioni.Value = 0
        ProgressBarEsecuzioneOperazioni.Visible = True

        AggiungiTestataTabellaMessaggi()

        For Each Riga As KeyValuePair(Of String, LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise) In ListaServiziEnterprise_internal
            ' This is checked before any work on the entry, so the stop takes effect between items
            ' and never partway through one.
            If SwRichiestaStopElaborazione_internal Then Exit For

            ' Lets the window repaint and handle input between items. FormClosing can run here, so
            ' the stop flag can change while the loop is in progress.
            Application.DoEvents()

            CarIDOggetto_ServizioEnterprise = Riga.Key
            CarPuntatore = Riga.Value

            ' The description is read before the lookup, so even the rows for failed lookups name
            ' their object.
            CarDescrizioneEstesoOggetto = LogiXSP_internal.LeggiDescrizioneServizioEnterpriseEstesa( _
            NomeServer_internal, NomeDataBase_internal, _
            CarPuntatore.SIDOrganizzazione, CarPuntatore.SIDServizioEnterprise)

            ' On True, CarSIDPosizione goes to the delete call; on False, the current content of
            ' CarErrore becomes the logged error message.
            If ModuliComuni_internal.LeggiPosizioneServizioEnterprise( _
            NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
            CarPuntatore.SIDOrganizzazione, CarPuntatore.SIDServizioEnterprise, CarSIDPosizione, CarErrore) Then

                ' Failures are read from ErroreProcedura right after the call rather than caught
                ' as exceptions; both outcomes write a row with the same action icon and label.
                LogiXSP_internal.SPServiziEnterpriseServizioEnterpriseElimina( _
                NomeServer_internal, NomeDataBase_internal, _
                False, _
                CarPuntatore.SIDOrganizzazione, CarSIDPosizione, CarPuntatore.SIDServizioEnterprise)
                If LogiXSP_internal.ErroreProcedura Then
                    CarErrore = LogiXSP_internal.DescrizioneErrore
                    AggiungiRigaTabellaMessaggi( _
                    CarDescrizioneEstesoOggetto, Icone_internal.MASCHERA_VIETATO, _
                    TipoRigaLog.RIGA_ERRORE, My.Resources.Resources.Eliminazione_oggetto, _
                    CarErrore)
                Else
                    ' The success text goes through the same variable as the error text, so a
                    ' single row call shape serves both outcomes.
                    CarErrore = My.Resources.Resources.Comando_eseguito_correttamente
                    AggiungiRigaTabellaMessaggi( _
                    CarDescrizioneEstesoOggetto, Icone_internal.MASCHERA_VIETATO, _
                    TipoRigaLog.RIGA_INFO, My.Resources.Resources.Eliminazione_oggetto, _
                    CarErrore)
                End If
                ' The bar advances only here, after a delete attempt, whether that attempt
                ' succeeded or failed.
                t += 1
                ProgressBarEsecuzioneOperazioni.Value = t
            Else
                ' A failed position lookup skips the delete and logs an error row.
                AggiungiRigaTabellaMessaggi( _
                CarDescrizioneEstesoOggetto, Icone_internal.MASCHERA_VIETATO, _
                TipoRigaLog.RIGA_ERRORE, My.Resources.Resources.Eliminazione_oggetto, _
                CarErrore)
            End If
        Next

        Me.Cursor = Cursors.Default

        ProgressBarEsecuzioneOperazioni.Visible = False

        ' The flag is cleared before the message box, so closing the window afterwards does not
        ' ask for confirmation.
        SwElaborazioneInCorso_internal = False
        MsgBox(My.Resources.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
    End Sub

    ''' <summary>
    ''' This button is reachable only after Shown has enabled it, which happens once the batch has
    ''' returned.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' True when StoricoChiamate has a row for the ticket's type, year and number whose assigned
    ''' operator equals the current SQL Server login's SID from suser_sid(). A connection or query
    ''' failure shows the exception text and returns False. A NULL SIDOrganizzazione makes GetGuid
    ''' throw; that exception is swallowed, which also gives False.
    ''' </summary>
    Private Function TicketAssegnatoAllOperatoreCorrente(ByVal PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket) As Boolean
        Dim SwTrovato As Boolean = False
        Dim CarSIDOrganizzazione As Guid = ModuloInizio.GUID_NULLO
        Dim CnTicket As SqlClient.SqlConnection
        Dim CmTicket As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim CarStringaSql As String

        ' The connection string comes from SP for the stored server and database, and a new
        ' connection is opened on every call.
        CnTicket = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnTicket.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreConnessione Then
            CarStringaSql = "Select SIDOrganizzazione"
            CarStringaSql = CarStringaSql & " from StoricoChiamate"
            CarStringaSql = CarStringaSql & " where SIDTipoChiamata = @SIDTipoChiamata"
            CarStringaSql = CarStringaSql & "   and AnnoRiferimento = @AnnoRiferimento"
            CarStringaSql = CarStringaSql & "   and NumeroChiamata = @NumeroChiamata"
            CarStringaSql = CarStringaSql & "   and SIDOperatoreAssegnato = suser_sid()"
            CmTicket = New SqlClient.SqlCommand(CarStringaSql, CnTicket)
            CmTicket.Parameters.AddWithValue("@SIDTipoChiamata", PuntatoreTicket.SIDTipoChiamata)
            ' AnnoRiferimento is converted to Integer, so AddWithValue infers an int parameter.
            CmTicket.Parameters.AddWithValue("@AnnoRiferimento", CInt(PuntatoreTicket.AnnoRiferimento))
            CmTicket.Parameters.AddWithValue("@NumeroChiamata", PuntatoreTicket.NumeroChiamata)
            Try
                Lettore = CmTicket.ExecuteReader()
            Catch ex As Exception
                ErroreConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreConnessione Then
                With Lettore
                    ' Only the first returned row is read; SwTrovato becomes True only when its
                    ' GUID can be read.
                    If .HasRows() Then
                        .Read()
                        Try
                            CarSIDOrganizzazione = .GetGuid(0)
                            SwTrovato = True
                        Catch ex As Exception
                        End Try
                    End If
                    .Close()
                End With
            End If
            ' The connection is closed only on the path where it opened.
            CnTicket.Close()
        End If
        Return SwTrovato
    End Function

    ''' <summary>
    ''' Same shape as TicketAssegnatoAllOperatoreCorrente, but it matches when
    ''' DataLavorazioneCorrente differs from DATA_DUMMY, formatted by TimeToString and placed
    ''' straight into the SQL text. No matching row, a NULL organization or a failure gives False.
    ''' </summary>
    Private Function TicketInLavorazione(ByVal PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket) As Boolean
        Dim SwTrovato As Boolean = False
        Dim CarSIDOrganizzazione As Guid = ModuloInizio.GUID_NULLO
        Dim CnTicket As SqlClient.SqlConnection
        Dim CmTicket As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim CarStringaSql As String

        CnTicket = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnTicket.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreConnessione Then
            CarStringaSql = "Select SIDOrganizzazione"
            CarStringaSql = CarStringaSql & " from StoricoChiamate"
            CarStringaSql = CarStringaSql & " where SIDTipoChiamata = @SIDTipoChiamata"
            CarStringaSql = CarStringaSql & "   and AnnoRiferimento = @AnnoRiferimento"
            CarStringaSql = CarStringaSql & "   and NumeroChiamata = @NumeroChiamata"
            ' The value is concatenated as text, not passed as a parameter, so its form depends on
            ' what TimeToString returns.
            CarStringaSql = CarStringaSql & "   and DataLavorazioneCorrente <> " & LogiXSP_internal.TimeToString(ModuloInizio.DATA_DUMMY)
            CmTicket = New SqlClient.SqlCommand(CarStringaSql, CnTicket)
            CmTicket.Parameters.AddWithValue("@SIDTipoChiamata", PuntatoreTicket.SIDTipoChiamata)
            CmTicket.Parameters.AddWithValue("@AnnoRiferimento", CInt(PuntatoreTicket.AnnoRiferimento))
            CmTicket.Parameters.AddWithValue("@NumeroChiamata", PuntatoreTicket.NumeroChiamata)
            Try
                Lettore = CmTicket.ExecuteReader()
            Catch ex As Exception
                ErroreConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreConnessione Then
                With Lettore
                    If .HasRows() Then
                        .Read()
                        Try
                            CarSIDOrganizzazione = .GetGuid(0)
                            SwTrovato = True
                        Catch ex As Exception
                        End Try
                    End If
                    .Close()
                End With
            End If
            CnTicket.Close()
        End If
        Return SwTrovato
    End Function

    ''' <summary>
    ''' Same shape again, but it matches on DataSospensione differing from DATA_DUMMY. The
    ''' organization GUID only has to be readable for the result to be True.
    ''' </summary>
    Private Function TicketSospeso(ByVal PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket) As Boolean
        Dim SwTrovato As Boolean = False
        Dim CarSIDOrganizzazione As Guid = ModuloInizio.GUID_NULLO
        Dim CnTicket As SqlClient.SqlConnection
        Dim CmTicket As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim CarStringaSql As String

        CnTicket = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnTicket.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreConnessione Then
            CarStringaSql = "Select SIDOrganizzazione"
            CarStringaSql = CarStringaSql & " from StoricoChiamate"
            CarStringaSql = CarStringaSql & " where SIDTipoChiamata = @SIDTipoChiamata"
            CarStringaSql = CarStringaSql & "   and AnnoRiferimento = @AnnoRiferimento"
            CarStringaSql = CarStringaSql & "   and NumeroChiamata = @NumeroChiamata"
            CarStringaSql = CarStringaSql & "   and DataSospensione <> " & LogiXSP_internal.TimeToString(ModuloInizio.DATA_DUMMY)
            CmTicket = New SqlClient.SqlCommand(CarStringaSql, CnTicket)
            CmTicket.Parameters.AddWithValue("@SIDTipoChiamata", PuntatoreTicket.SIDTipoChiamata)
            CmTicket.Parameters.AddWithValue("@AnnoRiferimento", CInt(PuntatoreTicket.AnnoRiferimento))
            CmTicket.Parameters.AddWithValue("@NumeroChiamata", PuntatoreTicket.NumeroChiamata)
            Try
                Lettore = CmTicket.ExecuteReader()
            Catch ex As Exception
                ErroreConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreConnessione Then
                With Lettore
                    If .HasRows() Then
                        .Read()
                        Try
                            CarSIDOrganizzazione = .GetGuid(0)
                            SwTrovato = True
                        Catch ex As Exception
                        End Try
                    End If
                    .Close()
                End With
            End If
            CnTicket.Close()
        End If
        Return SwTrovato
    End Function

    ''' <summary>
    ''' Reads DataApprovazione for the ticket. The result is True only when a row exists and its
    ''' date differs from DATA_DUMMY, so approval and rejection both count. No row, a NULL date
    ''' (GetDateTime throws and the catch restores DATA_DUMMY) or a connection failure all give
    ''' False.
    ''' </summary>
    Private Function TicketApprovatoODisapprovato(ByVal PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket) As Boolean
        Dim SwTrovato As Boolean = False
        Dim CnTicket As SqlClient.SqlConnection
        Dim CmTicket As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim CarStringaSql As String
        Dim CarDataApprovazione As Date = ModuloInizio.DATA_DUMMY

        CnTicket = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnTicket.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreConnessione Then
            CarStringaSql = "Select DataApprovazione"
            CarStringaSql = CarStringaSql & " from StoricoChiamate"
            CarStringaSql = CarStringaSql & " where SIDTipoChiamata = @SIDTipoChiamata"
            CarStringaSql = CarStringaSql & "   and AnnoRiferimento = @AnnoRiferimento"
            CarStringaSql = CarStringaSql & "   and NumeroChiamata = @NumeroChiamata"
            CmTicket = New SqlClient.SqlCommand(CarStringaSql, CnTicket)
            CmTicket.Parameters.AddWithValue("@SIDTipoChiamata", PuntatoreTicket.SIDTipoChiamata)
            CmTicket.Parameters.AddWithValue("@AnnoRiferimento", CInt(PuntatoreTicket.AnnoRiferimento))
            CmTicket.Parameters.AddWithValue("@NumeroChiamata", PuntatoreTicket.NumeroChiamata)
            Try
                Lettore = CmTicket.ExecuteReader()
            Catch ex As Exception
                ErroreConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreConnessione Then
                With Lettore
                    If .HasRows() Then
                        .Read()
                        Try
                            CarDataApprovazione = .GetDateTime(0)
                        Catch ex As Exception
                            CarDataApprovazione = ModuloInizio.DATA_DUMMY
                        End Try
                    End If
                    .Close()
                End With
            End If
            CnTicket.Close()
        End If
        ' Any path that never read a date leaves the initial DATA_DUMMY, which maps to False.
        If CarDataApprovazione <> ModuloInizio.DATA_DUMMY Then
            SwTrovato = True
        Else
            SwTrovato = False
        End If
        Return SwTrovato
    End Function

    ''' <summary>
    ''' Needs both a date other than DATA_DUMMY and SwChiamataApprovata true. A date with the flag 0
    ''' gives False, a date with the flag 1 gives True, and no date gives False whatever the flag. A
    ''' NULL flag is caught and read as False.
    ''' </summary>
    Private Function TicketApprovato(ByVal PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket) As Boolean
        Dim SwTrovato As Boolean = False
        Dim CnTicket As SqlClient.SqlConnection
        Dim CmTicket As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim CarStringaSql As String
        Dim CarDataApprovazione As Date = ModuloInizio.DATA_DUMMY
        Dim SwChiamataApprovata As Boolean = False

        CnTicket = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnTicket.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreConnessione Then
            CarStringaSql = "Select DataApprovazione, SwChiamataApprovata"
            CarStringaSql = CarStringaSql & " from StoricoChiamate"
            CarStringaSql = CarStringaSql & " where SIDTipoChiamata = @SIDTipoChiamata"
            CarStringaSql = CarStringaSql & "   and AnnoRiferimento = @AnnoRiferimento"
            CarStringaSql = CarStringaSql & "   and NumeroChiamata = @NumeroChiamata"
            CmTicket = New SqlClient.SqlCommand(CarStringaSql, CnTicket)
            CmTicket.Parameters.AddWithValue("@SIDTipoChiamata", PuntatoreTicket.SIDTipoChiamata)
            CmTicket.Parameters.AddWithValue("@AnnoRiferimento", CInt(PuntatoreTicket.AnnoRiferimento))
            CmTicket.Parameters.AddWithValue("@NumeroChiamata", PuntatoreTicket.NumeroChiamata)
            Try
                Lettore = CmTicket.ExecuteReader()
            Catch ex As Exception
                ErroreConnessione = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreConnessione Then
                With Lettore
                    If .HasRows() Then
                        .Read()
                        Try
                            CarDataApprovazione = .GetDateTime(0)
                        Catch ex As Exception
                            CarDataApprovazione = ModuloInizio.DATA_DUMMY
                        End Try
                        ' The flag is read in its own Try, so a NULL flag does not discard a valid
                        ' date, and the reverse is also true.
                        Try
                            SwChiamataApprovata = .GetBoolean(1)
                        Catch ex As Exception
                            SwChiamataApprovata = False
                        End Try
                    End If
                    .Close()
                End With
            End If
            CnTicket.Close()
        End If
        ' The date test comes first, so the flag matters only once a decision date exists.
        If CarDataApprovazione = ModuloInizio.DATA_DUMMY Then
            SwTrovato = False
        Else
            SwTrovato = SwChiamataApprovata
        End If
        Return SwTrovato
    End Function

#End Region

End Class

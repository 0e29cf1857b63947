' Runs one bulk operation over a list of hardware objects (move to a chosen destination, move to
' an unload position, or delete) in a modal window, and logs one grid row per object with its
' outcome. A caller uses ShowDialogConDati, which initialises the helpers once, restores the saved
' window size, and stores the operation type and list before opening the dialog. The Shown handler
' then picks one of the three Esegui methods, and each loops over the list, calls stored
' procedures and writes rows through AggiungiRigaTabellaMessaggi. The running flag and the stop
' flag are shared with FormClosing, so closing during a run becomes a request that the loop
' honours at its next item, and the window size is saved whenever the form closes.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls

Public Class FormOggettiHardwareElaborazioneMultiplaLog350

#Region " Dichiarazioni variabili e costanti "

    ''' <summary>
    ''' Set on the first InizializzaFinestra call so that server, database, timeout and helper
    ''' objects are assigned once for the life of this instance.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False
    ''' <summary>
    ''' True only while one of the Esegui loops is running, and FormClosing reads it to decide
    ''' whether to ask for confirmation before closing.
    ''' </summary>
    Private SwElaborazioneInCorso_internal As Boolean = False
    ''' <summary>
    ''' Set by FormClosing when the user confirms an interruption, and checked at the top of each
    ''' loop iteration, so the item already in progress finishes before the loop exits;
    ''' ShowDialogConDati resets it for each new run.
    ''' </summary>
    Private SwRichiestaStopElaborazione_internal As Boolean = False

    ''' <summary>
    ''' Connection settings given to every stored procedure and position lookup; they keep the
    ''' values from the first InizializzaFinestra call.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Keyed list of objects to process, held by reference to the caller's list, and processed in
    ''' key order because a SortedList enumerates sorted by key.
    ''' </summary>
    Private ListaOggettiHardware_internal As SortedList(Of String, PuntatoreOggettoHardware)
    ''' <summary>
    ''' Decides in the Shown handler which bulk operation runs; it is overwritten by every
    ''' ShowDialogConDati call, so this default matters only if the form is shown another way.
    ''' </summary>
    Private TipoElaborazioneMultiplaOggettiHardware_internal As TipoLogElaborazioneMultiplaOggettiHardware = TipoLogElaborazioneMultiplaOggettiHardware.LOG_TRASFERIMENTO

    'Dimensioni delle colonne calcolate automaticamente
    Private ColonnaDescrizioneOggetto_internal As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Rebuilt by AggiungiTestataTabellaMessaggi before every run.
    ''' </summary>
    Private ColonnaDescrizioneOperazione_internal As DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Helpers created once in InizializzaFinestra; every method below assumes they exist, so
    ''' InizializzaFinestra must run before the form is shown.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

#End Region

#Region " Metodi "

    ''' <summary>
    ''' The guard makes later calls with a different server or database change nothing, because the
    ''' first values and helper objects are kept.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        'Solo al primo avvio inizializzo le proprietà della form
        If (Not SwFinestraInizializzata_internal) Then
            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' SP and ModuliComuni get the timeout here, yet the position lookup in the loops is
            ' also passed ConnectionTimeOut_internal explicitly.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ChiaviRegistro_internal = New ChiaviRegistro
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

        End If

    End Sub

    ''' <summary>
    ''' Entry point for callers: the registry must be readable before the size is set, which is why
    ''' InizializzaFinestra comes first; the list is stored by reference, so the loops see the
    ''' caller's own collection.
    ''' </summary>
    Friend Shadows Sub ShowDialogConDati(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal ConnectionTimeOut As Short, _
                                         ByVal TipoElaborazioneMultiplaOggettoHardware As TipoLogElaborazioneMultiplaOggettiHardware, _
                                         ByRef ListaOggettiHardware As SortedList(Of String, PuntatoreOggettoHardware))

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        TipoElaborazioneMultiplaOggettiHardware_internal = TipoElaborazioneMultiplaOggettoHardware
        ListaOggettiHardware_internal = ListaOggettiHardware
        ' Clears any stop request left from an earlier run on this same instance, because
        ' otherwise the new loop would exit before its first item.
        SwRichiestaStopElaborazione_internal = False

        ' Keeps the close button disabled until the Shown handler has finished the work;
        ' ShowDialog blocks until the form closes, and the button is then re-enabled and focused
        ' for the next showing.
        Me.ButtonChiudi.Enabled = False
        ShowDialog()
        Me.ButtonChiudi.Enabled = True
        Me.ButtonChiudi.Select()

    End Sub

    ''' <summary>
    ''' Closing while a run is active needs confirmation; a Yes only sets the stop flag, and a No
    ''' cancels the close. In both accepted branches the current size is written back to the
    ''' registry, and ShowDialogConDati reads it back on the next showing.
    ''' </summary>
    Private Sub FormOggettiHardwareElaborazioneMultiplaLog350_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The loops call DoEvents on every item, so a close request can arrive in the middle of a
        ' run and land here with the running flag still true.
        If (SwElaborazioneInCorso_internal) Then
            If (MsgBox(My.Resources.L_esecuzione_del_comando_è_in_corso & ". " & My.Resources.Confermi_l_interruzione_dell_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes) Then
                SwRichiestaStopElaborazione_internal = True
                MsgBox(My.Resources.L_esecuzione_del_comando_è_stata_interrotta, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                ChiaviRegistro_internal.FinestraLog_Width = Me.Width
                ChiaviRegistro_internal.FinestraLog_Height = Me.Height
            Else
                e.Cancel = True
            End If

        Else
            ChiaviRegistro_internal.FinestraLog_Width = Me.Width
            ChiaviRegistro_internal.FinestraLog_Height = Me.Height
        End If

    End Sub

    ''' <summary>
    ''' The grid height is set to the panel's top coordinate, so a grid that starts at the top of
    ''' the client area ends exactly where the right-hand panel begins.
    ''' </summary>
    Private Sub FormOggettiHardwareElaborazioneMultiplaLog350_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Me.GrigliaDatiVB.Height = Me.FlowLayoutPanelDestra.Top

    End Sub

    ''' <summary>
    ''' Sets the localised caption, then puts the grid first and the close button second in the tab
    ''' order.
    ''' </summary>
    Private Sub FormOggettiHardwareElaborazioneMultiplaLog350_Load(sender As Object, e As EventArgs) Handles Me.Load

        GlobalizzaControlli()

        Dim TabIndexGriglia As Integer = 0
        Me.GrigliaDatiVB.TabIndex = TabIndexGriglia

        TabIndexGriglia += 1
        Me.ButtonChiudi.TabIndex = TabIndexGriglia

    End Sub

    ''' <summary>
    ''' The work runs synchronously inside Shown, so the window is already visible while rows are
    ''' added; the close button is enabled only after the selected operation returns.
    ''' </summary>
    Private Sub FormOggettiHardwareElaborazioneMultiplaLog350_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' A type outside these three cases runs nothing, and the grid keeps whatever columns it
        ' already had.
        Select Case TipoElaborazioneMultiplaOggettiHardware_internal

            Case TipoLogElaborazioneMultiplaOggettiHardware.LOG_TRASFERIMENTO

                Me.Text = My.Resources.Trasferimento_oggetti
                EseguiSpostamentoMultiplo()

            Case TipoLogElaborazioneMultiplaOggettiHardware.LOG_SCARICO

                Me.Text = My.Resources.Scaricamento_oggetti
                EseguiScaricamentoMultiplo()

            Case TipoLogElaborazioneMultiplaOggettiHardware.LOG_ELIMINAZIONE

                Me.Text = My.Resources.Eliminazione_oggetti
                EseguiEliminazioneMultipla()

        End Select

        ' Final pass so that columns fit rows added below the visible area, because
        ' AggiungiRigaTabellaMessaggi resizes only for rows inside the visible range.
        Me.GrigliaDatiVB.AutoResizeColumns()

        Me.ButtonChiudi.Enabled = True

    End Sub

    ''' <summary>
    ''' Only the close button caption is localised here; the window title and column headers are set
    ''' by the Shown handler and AggiungiTestataTabellaMessaggi.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub

    ''' <summary>
    ''' Recreates the two log columns before each run. The names "ColonnaOggetto" and
    ''' "ColonnaMessaggio" are the keys AggiungiRigaTabellaMessaggi uses to find cells, so renaming
    ''' one breaks row insertion.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione_internal = New DataGridViewImageAndTextColumn

        Me.GrigliaDatiVB.Columns.Clear()

        ColonnaDescrizioneOggetto_internal.ValueType = "".GetType
        ' FontStyle.Regular is zero, so OR-ing it keeps the grid's own style; for example Bold Or
        ' Regular is still Bold, and the column font is simply a copy of the grid font.
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, (Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular))
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Oggetto
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)

        ColonnaDescrizioneOperazione_internal.ValueType = "".GetType
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, (Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular))
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione_internal.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione_internal.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione_internal.Visible = True
        ColonnaDescrizioneOperazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        Me.GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione_internal)

    End Sub

    ''' <summary>
    ''' Appends one log row: the first cell shows the action icon with the object description and
    ''' action name, and the second shows an outcome icon, colour and message text. Both cells are
    ''' cast to DataGridViewImageAndTextCell, so the columns must be the ones built by
    ''' AggiungiTestataTabellaMessaggi.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal DescrizioneEstesaOggetto As String, _
                                            ByVal TipoIconaAzione As String, _
                                            ByVal TipoMessaggioEsito As TipoRigaLog, _
                                            ByVal DescrizioneAzione As String, _
                                            ByVal StringaMessaggio As String)

        Dim NuovaRiga As DataGridViewRow

        Dim NuovaCella As DataGridViewImageAndTextCell

        Dim IndiceRigaAggiunta As Integer

        IndiceRigaAggiunta = Me.GrigliaDatiVB.Rows.Add
        NuovaRiga = GrigliaDatiVB.Rows(IndiceRigaAggiunta)
        NuovaCella = DirectCast(GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns("ColonnaOggetto").Index, IndiceRigaAggiunta), DataGridViewImageAndTextCell)
        ' TipoIconaAzione is a key into ImageListDinamica, and the text joins description and
        ' action with one space, so "X" and "Y" become "X Y".
        NuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(TipoIconaAzione)
        NuovaCella.Testo = DescrizioneEstesaOggetto & " " & DescrizioneAzione

        NuovaCella = DirectCast(GrigliaDatiVB.Item(Me.GrigliaDatiVB.Columns("ColonnaMessaggio").Index, IndiceRigaAggiunta), DataGridViewImageAndTextCell)

        ' Errors show in red with the error icon, while info and warning rows stay black and
        ' differ only by icon; any other value leaves the cell without an outcome icon and with
        ' the default colour.
        Select Case TipoMessaggioEsito

            Case TipoRigaLog.RIGA_INFO

                NuovaCella.Style.ForeColor = Color.Black
                NuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)

            Case TipoRigaLog.RIGA_WARNING

                NuovaCella.Style.ForeColor = Color.Black
                NuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)

            Case TipoRigaLog.RIGA_ERRORE

                NuovaCella.Style.ForeColor = Color.Red
                NuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)

        End Select

        NuovaCella.Testo = StringaMessaggio
        NuovaCella.Style.Font = New Font(Me.GrigliaDatiVB.Font, (Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular))

        ' Resizes only when the new row falls inside the visible range; for example, with the
        ' first visible row at index 10 and 15 rows shown, rows up to index 25 trigger a resize,
        ' and rows further down wait for the final resize in the Shown handler.
        If (IndiceRigaAggiunta <= Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex + Me.GrigliaDatiVB.DisplayedRowCount(False)) Then
            'Come da quote Microsoft, consultare: msdn.microsoft.com/en-us/library/ms158350.aspx
            'per sopperire al bug della propriet NeedsRedraw nel momento in cui ho più colonne ma la larghezza dell'ultima
            'viene sparata e il ridimensionamento va in base alla formattazione condizionata delle altre colonne
            'il bug è dovuto al fatto che viene fatta la prima ridistribuzione dello spazio disponibile e le celle vuote
            'rimangono irrimediabilmente vuote, senza forzare il refresh per tool qualsiasi tentativo è totalmente inutile
            Me.GrigliaDatiVB.AutoResizeColumns()
        End If

        ' Scrolls to the new row and selects it, so the latest outcome stays in view as the log
        ' grows.
        Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex = IndiceRigaAggiunta
        Me.GrigliaDatiVB.Rows.Item(IndiceRigaAggiunta).Selected = True

    End Sub

    ''' <summary>
    ''' Asks for a destination and a reason, then moves each object from its current position to
    ''' that destination and logs every result. The end-of-process message appears even when the
    ''' user cancels either dialog and nothing was moved.
    ''' </summary>
    Private Sub EseguiSpostamentoMultiplo()

        Dim IdAssegnatarioAzienda As Guid
        Dim IdAssegnatarioPersona As Guid
        Dim IdAssegnatarioUbicazione As Guid
        Dim IdAssegnatarioSpecifica1 As Guid
        Dim IdAssegnatarioSpecifica2 As Guid
        Dim IdAssegnatarioSpecifica3 As Guid
        ' These IdAssegnatario variables are filled again for every object by
        ' LeggiPosizioneOggettoHardware, so they always hold the position of the item currently
        ' being processed.
        Dim FormTrasferisciCausale As New FormTrasferisciHardwareCausale
        Dim FormSfogliaStrutturaAcquisizione As New FormSfogliaStruttura
        Dim Contatore As Integer = 0
        Dim StringaDescrizioneLog As String
        Dim DescrizioneLog As String = ""
        Dim StringaEsito As String = ""
        Dim StringaCausale As String = ""

        ' Start as GUID_NULLO so that the check after the browse dialog can tell whether a
        ' destination was chosen.
        Dim NuovoIdAssegnatarioAzienda As Guid = GUID_NULLO
        Dim NuovoIdAssegnatarioPersona As Guid = GUID_NULLO
        Dim NuovoIdAssegnatarioUbicazione As Guid = GUID_NULLO
        Dim NuovoIdAssegnatarioSpecifica1 As Guid = GUID_NULLO
        Dim NuovoIdAssegnatarioSpecifica2 As Guid = GUID_NULLO
        Dim NuovoIdAssegnatarioSpecifica3 As Guid = GUID_NULLO

        ' The organisation of the first list entry scopes the destination browser, so the list
        ' must hold at least one entry, and all entries are moved to a destination chosen within
        ' that organisation.
        FormSfogliaStrutturaAcquisizione.ShowDialogConDati(NomeServer_internal, _
                                                           NomeDataBase_internal, _
                                                           ConnectionTimeOut_internal, _
                                                           LanleRix.Forms.TipoRicerca.TRASFERISCI_HARDWARE, _
                                                           Me.ListaOggettiHardware_internal.Values.Item(0).SIDOrganizzazione, _
                                                           True, _
                                                           NuovoIdAssegnatarioAzienda, _
                                                           NuovoIdAssegnatarioPersona, _
                                                           NuovoIdAssegnatarioUbicazione, _
                                                           NuovoIdAssegnatarioSpecifica1, _
                                                           NuovoIdAssegnatarioSpecifica2, _
                                                           NuovoIdAssegnatarioSpecifica3)

        ' Processing starts only when the deepest destination level was filled, and any other
        ' outcome of the browse dialog skips straight to the final message.
        If (Not NuovoIdAssegnatarioSpecifica3 = GUID_NULLO) Then

            ' The reason typed in this dialog is passed with every move, and Cancel skips
            ' processing.
            If (FormTrasferisciCausale.ShowDialogConDati(StringaCausale) = Windows.Forms.DialogResult.OK) Then
                SwElaborazioneInCorso_internal = True
                Me.Cursor = Cursors.WaitCursor
                ' The maximum is the full list count, and the value grows by one per object
                ' handled.
                Me.ProgressBarEsecuzioneOperazioni.Maximum = Me.ListaOggettiHardware_internal.Count
                Me.ProgressBarEsecuzioneOperazioni.Value = 0
                Me.ProgressBarEsecuzioneOperazioni.Visible = True

                AggiungiTestataTabellaMessaggi()

                For Each ElementoOggettoHardware As KeyValuePair(Of String, PuntatoreOggettoHardware) In Me.ListaOggettiHardware_internal

                    ' Checked before any database work, so a confirmed close stops the loop
                    ' between items and never during a procedure call.
                    If (SwRichiestaStopElaborazione_internal) Then
                        Exit For
                    End If

                    ' Lets the window repaint and handle the close button or window close while
                    ' the loop runs on the UI thread; this is the only point where FormClosing can
                    ' set the stop flag.
                    System.Windows.Forms.Application.DoEvents()

                    StringaDescrizioneLog = LogiXSP_internal.LeggiDescrizioneHardwareEstesa(NomeServer_internal, _
                                                                                            NomeDataBase_internal, _
                                                                                            ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                                                                            ElementoOggettoHardware.Value.SIDHardware)

                    ' Reads the object's current position into the six IdAssegnatario variables;
                    ' when the read fails, DescrizioneLog carries the reason, which is logged
                    ' instead of attempting the move.
                    If (ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, _
                                                                            NomeDataBase_internal, _
                                                                            ConnectionTimeOut_internal, _
                                                                            ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                                                            ElementoOggettoHardware.Value.SIDHardware, _
                                                                            IdAssegnatarioAzienda, _
                                                                            IdAssegnatarioPersona, _
                                                                            IdAssegnatarioUbicazione, _
                                                                            IdAssegnatarioSpecifica1, _
                                                                            IdAssegnatarioSpecifica2, _
                                                                            IdAssegnatarioSpecifica3, _
                                                                            DescrizioneLog)) Then

                        LogiXSP_internal.SPHardwareSposta(NomeServer_internal, _
                                                          NomeDataBase_internal, _
                                                          False, _
                                                          ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                                          IdAssegnatarioAzienda, _
                                                          IdAssegnatarioPersona, _
                                                          IdAssegnatarioUbicazione, _
                                                          IdAssegnatarioSpecifica1, _
                                                          IdAssegnatarioSpecifica2, _
                                                          IdAssegnatarioSpecifica3, _
                                                          NuovoIdAssegnatarioAzienda, _
                                                          NuovoIdAssegnatarioPersona, _
                                                          NuovoIdAssegnatarioUbicazione, _
                                                          NuovoIdAssegnatarioSpecifica1, _
                                                          NuovoIdAssegnatarioSpecifica2, _
                                                          NuovoIdAssegnatarioSpecifica3, _
                                                          ElementoOggettoHardware.Value.SIDHardware, _
                                                          StringaCausale, _
                                                          False)

                        ' Success or failure is read from the SP object's state after the call and
                        ' not from a return value, so this check must follow the call directly.
                        If (LogiXSP_internal.ErroreProcedura) Then

                            StringaEsito = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.IMMAGINE_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Trasferimento_oggetto, StringaEsito)

                        Else

                            StringaEsito = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.IMMAGINE_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Trasferimento_oggetto, StringaEsito)

                        End If

                        ' The progress bar advances only on this branch, so objects whose position
                        ' could not be read are logged but leave the bar short of its maximum.
                        Contatore += 1
                        Me.ProgressBarEsecuzioneOperazioni.Value = Contatore

                    Else

                        AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.IMMAGINE_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Trasferimento_oggetto, DescrizioneLog)

                    End If

                Next

                ' Restores cursor, hides the bar and clears the running flag, so that a close
                ' after this point is accepted without confirmation.
                Me.Cursor = Cursors.Default
                Me.ProgressBarEsecuzioneOperazioni.Visible = False
                SwElaborazioneInCorso_internal = False

            End If
        End If

        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End Sub

    ''' <summary>
    ''' Moves each object to a fixed unload position and needs only a reason from the user, with no
    ''' destination browsing; the rest of the flow matches EseguiSpostamentoMultiplo.
    ''' </summary>
    Private Sub EseguiScaricamentoMultiplo()

        Dim IdAssegnatarioAzienda As Guid
        Dim IdAssegnatarioPersona As Guid
        Dim IdAssegnatarioUbicazione As Guid
        Dim IdAssegnatarioSpecifica1 As Guid
        Dim IdAssegnatarioSpecifica2 As Guid
        Dim IdAssegnatarioSpecifica3 As Guid
        Dim FormTrasferisciCausale As New FormTrasferisciHardwareCausale
        Dim Contatore As Integer = 0
        Dim StringaDescrizioneLog As String
        Dim DescrizioneLog As String = ""
        Dim StringaEsito As String = ""
        Dim StringaCausale As String = ""

        ' Cancelling the reason dialog skips all processing, but the end-of-process message still
        ' appears.
        If (FormTrasferisciCausale.ShowDialogConDati(StringaCausale) = Windows.Forms.DialogResult.OK) Then

            SwElaborazioneInCorso_internal = True
            Me.Cursor = Cursors.WaitCursor
            Me.ProgressBarEsecuzioneOperazioni.Maximum = Me.ListaOggettiHardware_internal.Count
            Me.ProgressBarEsecuzioneOperazioni.Value = 0
            Me.ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()

            For Each ElementoOggettoHardware As KeyValuePair(Of String, PuntatoreOggettoHardware) In Me.ListaOggettiHardware_internal

                If (SwRichiestaStopElaborazione_internal) Then
                    Exit For
                End If

                System.Windows.Forms.Application.DoEvents()

                StringaDescrizioneLog = LogiXSP_internal.LeggiDescrizioneHardwareEstesa(NomeServer_internal, _
                                                                                        NomeDataBase_internal, _
                                                                                        ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                                                                        ElementoOggettoHardware.Value.SIDHardware)

                If (ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, _
                                                                        NomeDataBase_internal, _
                                                                        ConnectionTimeOut_internal, _
                                                                        ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                                                        ElementoOggettoHardware.Value.SIDHardware, _
                                                                        IdAssegnatarioAzienda, _
                                                                        IdAssegnatarioPersona, _
                                                                        IdAssegnatarioUbicazione, _
                                                                        IdAssegnatarioSpecifica1, _
                                                                        IdAssegnatarioSpecifica2, _
                                                                        IdAssegnatarioSpecifica3, _
                                                                        DescrizioneLog)) Then

                    ' The destination is fixed and the same for every object: GUID_SISTEMA for the
                    ' first five levels and GUID_POSTAZIONE_SCARICO_250 for the last one, while
                    ' the source is the position just read for the object.
                    LogiXSP_internal.SPHardwareSposta(NomeServer_internal, _
                                                      NomeDataBase_internal, _
                                                      False, _
                                                      ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                                      IdAssegnatarioAzienda, _
                                                      IdAssegnatarioPersona, _
                                                      IdAssegnatarioUbicazione, _
                                                      IdAssegnatarioSpecifica1, _
                                                      IdAssegnatarioSpecifica2, _
                                                      IdAssegnatarioSpecifica3, _
                                                      ModuloInizio.GUID_SISTEMA, _
                                                      ModuloInizio.GUID_SISTEMA, _
                                                      ModuloInizio.GUID_SISTEMA, _
                                                      ModuloInizio.GUID_SISTEMA, _
                                                      ModuloInizio.GUID_SISTEMA, _
                                                      ModuloInizio.GUID_POSTAZIONE_SCARICO_250, _
                                                      ElementoOggettoHardware.Value.SIDHardware, _
                                                      StringaCausale, _
                                                      False)

                    If (LogiXSP_internal.ErroreProcedura) Then

                        StringaEsito = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.IMMAGINE_SCARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Scaricamento_oggetto, StringaEsito)

                    Else

                        StringaEsito = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.IMMAGINE_SCARICO, TipoRigaLog.RIGA_INFO, My.Resources.Scaricamento_oggetto, StringaEsito)

                    End If

                    ' As with the move, only objects whose position was read count towards the
                    ' progress bar.
                    Contatore += 1
                    Me.ProgressBarEsecuzioneOperazioni.Value = Contatore

                Else

                    ' Uses the lookup's own description of the failure as the message, because no
                    ' procedure was called for this object.
                    AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.IMMAGINE_SCARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Scaricamento_oggetto, DescrizioneLog)

                End If

            Next

            Me.Cursor = Cursors.Default
            Me.ProgressBarEsecuzioneOperazioni.Visible = False
            SwElaborazioneInCorso_internal = False

        End If

        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End Sub

    ''' <summary>
    ''' Deletes every object in the list with no further dialog, logging one row per object; the
    ''' caller must have obtained confirmation before opening this form.
    ''' </summary>
    Private Sub EseguiEliminazioneMultipla()

        Dim StringaDescrizioneLog As String
        Dim StringaEsito As String
        Dim Contatore As Integer = 0

        SwElaborazioneInCorso_internal = True
        Me.Cursor = Cursors.WaitCursor
        Me.ProgressBarEsecuzioneOperazioni.Maximum = Me.ListaOggettiHardware_internal.Count
        Me.ProgressBarEsecuzioneOperazioni.Value = 0
        Me.ProgressBarEsecuzioneOperazioni.Visible = True

        AggiungiTestataTabellaMessaggi()

        For Each ElementoOggettoHardware As KeyValuePair(Of String, PuntatoreOggettoHardware) In Me.ListaOggettiHardware_internal

            If (SwRichiestaStopElaborazione_internal) Then
                Exit For
            End If

            ' Same responsiveness point as in the other loops: a confirmed close sets the stop
            ' flag, which is checked on the next iteration.
            System.Windows.Forms.Application.DoEvents()

            StringaDescrizioneLog = LogiXSP_internal.LeggiDescrizioneHardwareEstesa(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                                                                ElementoOggettoHardware.Value.SIDHardware)

            ' Deletes by organisation and hardware identifier only; the outcome is again read from
            ' ErroreProcedura and DescrizioneErrore straight after the call.
            LogiXSP_internal.SPHardwareElimina(NomeServer_internal, _
                                               NomeDataBase_internal, _
                                               False, _
                                               ElementoOggettoHardware.Value.SIDOrganizzazione, _
                                               ElementoOggettoHardware.Value.SIDHardware)

            If (LogiXSP_internal.ErroreProcedura) Then
                StringaEsito = LogiXSP_internal.DescrizioneErrore
                AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_ERRORE, My.Resources.Eliminazione_oggetto, StringaEsito)
            Else
                StringaEsito = My.Resources.Comando_eseguito_correttamente
                AggiungiRigaTabellaMessaggi(StringaDescrizioneLog, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_INFO, My.Resources.Eliminazione_oggetto, StringaEsito)
            End If

            ' Unlike the move and the unload, every processed object advances the bar whatever the
            ' outcome, so it reaches the maximum unless the run is stopped.
            Contatore += 1
            Me.ProgressBarEsecuzioneOperazioni.Value = Contatore

        Next

        Me.Cursor = Cursors.Default
        Me.ProgressBarEsecuzioneOperazioni.Visible = False
        SwElaborazioneInCorso_internal = False

        ' Shown whether or not the loop was interrupted, and only after the running flag is
        ' cleared.
        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, which saves the window size and, during a run, asks for
    ''' confirmation first.
    ''' </summary>
    Private Sub ButtonChiudi_Click(sender As Object, e As EventArgs) Handles ButtonChiudi.Click

        Me.Close()

    End Sub


#End Region

End Class

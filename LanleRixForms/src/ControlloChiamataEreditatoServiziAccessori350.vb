' A user control that shows and edits the accessory services attached to one call, identified by
' organization, call type, year and number. CaricaDati stores these keys, marks the control for
' refresh, builds the grid columns once and renders it. RenderizzaControllo, when the control is
' visible, initialized and flagged, sets the enabled state from the call status and then reloads
' the combo (all services of the organization) and the grid (services recorded on the call, with
' quantity) from SQL Server. The add and delete handlers first show a FormInserimentoWorkinfo350
' dialog and then call a stored-procedure wrapper on LogiXSP_inherited. On success they reload the
' grid and raise the base-class notes-changed event, so the key fields set in CaricaDati are
' shared state every step depends on.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.ModuloFunzioni
Imports LanleRix.IconeFunzioni

Public Class ControlloChiamataEreditatoServiziAccessori350

#Region "Proprietà"
    ''' <summary>
    ''' Column names are used both when the columns are created and when cells are addressed by name
    ''' while loading rows, so a name changed here stays consistent in both places.
    ''' </summary>
    Private COLONNA_DESCRIZIONE_SERVIZIO As String = "ColonnaDescrizioneServizio"
    Private COLONNA_QUANTITA_SERVIZIO As String = "ColonnaQuantitàServizio"

    ''' <summary>
    ''' Both columns are created once by CaricaIntestazioneTabellaServiziAccessori and added to
    ''' GridServiziAccessori.
    ''' </summary>
    Private ColonnaDescrizioneServizio_internal As DataGridViewTextBoxColumn
    Private ColonnaQuantità_internal As DataGridViewTextBoxColumn
#End Region


    'se il renderizzatore Live Preview dà errore all'apertutra di una maschera contentente
    'questo controllo è perchè manca il Costruttore senza parametri
    'Creandolo il problema sparisce ma il controllo è inutilizzabile
    Public Sub New()
        'chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Routine chiamata durante la fase di creazione della form,
    ''' con la quale vengono trasferiti al controllo i parametri connessi all'uso
    ''' e le variabili di ambiente
    ''' </summary>
    ''' <remarks>Chiameremo questa Routine 'Carica Dati'</remarks>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                         ByVal NomeDatabase As String, _
                         ByVal ConnectionTimeOut As Short, _
                         ByVal SIDOrganizzazione As System.Guid, _
                         ByVal SIDTipoChiamata As System.Guid, _
                         ByVal AnnoRiferimento As Short, _
                         ByVal NumeroChiamata As Integer, _
                         ByVal StatusChiamata As StatusChiamata)

        ' Connection parameters go to the base class first, because both loading routines later
        ' build their connection strings from NomeServer_inherited and NomeDatabase_inherited.
        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Forces the render below to requery combo and grid; RenderizzaControllo clears the flag
        ' after a full reload, so later renders without new data skip the database.
        Me.SwControlloDaAggiornare = True

        ' These keys identify the call; every query and both stored-procedure calls filter on
        ' them, so they must be assigned before RenderizzaControllo runs.
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata
        Me.StatusChiamata_inherited = StatusChiamata

        '// 20090916 - Genera una chiamata interna per inizializzare la griglia dei servizi accessori
        '// se e solo se la griglia non è già stata inizializzata
        If Me.GridServiziAccessori.Columns.Count = 0 Then
            Me.CaricaIntestazioneTabellaServiziAccessori()
        End If

        ' With the keys stored and the columns in place, the render performs the first data load.
        Me.RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' On load the texts are localized and the tab order is set in sequence: combo 0, add button 1,
    ''' grid 2.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoServiziAccessori350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()

        Me.LabelServizioAccessorio.BackColor = Color.Transparent

        Dim OrdineDiTabulazione As Integer = 0

        Me.ImageComboServiziAccessori.TabIndex = OrdineDiTabulazione
        OrdineDiTabulazione += 1

        Me.ButtonAggiungiServizio.TabIndex = OrdineDiTabulazione
        OrdineDiTabulazione += 1

        Me.GridServiziAccessori.TabIndex = OrdineDiTabulazione

    End Sub

    ''' <summary>
    ''' Takes the menu, label and button captions from the localized resources.
    ''' </summary>
    Sub GlobalizzaControlli()

        'Men/File
        Me.ToolStripMenuItemElimina.Text = My.Resources.Resources.Elimina

        Me.LabelServizioAccessorio.Text = My.Resources.Resources.Descrizione_servizio
        Me.ButtonAggiungiServizio.Text = My.Resources.Resources.Aggiungi

    End Sub

    ''' <summary>
    ''' Ridisegna o inizializza il controllo in tutti i suoi
    ''' elementi.
    ''' Questa routine risulta necessaria ad esempio nel caso
    ''' una procedura intervenga per cambiare le dimensioni
    ''' di un componente (ad es. la data grid) dopo l'inizializzazione
    ''' del controllo
    ''' Chiameremo questa Routine 'Renderizza Controllo'</summary>
    Public Overrides Sub RenderizzaControllo()

        ' The base render runs first; the rest depends on the flags it and CaricaDati leave
        ' behind.
        MyBase.RenderizzaControllo()

        ' A hidden control returns early with SwControlloDaAggiornare still set, so the reload
        ' happens on the first render after it becomes visible.
        If Not Me.SwControlloVisibile Then Exit Sub

        ' The loading flag is raised for the whole reload and lowered at the end of the method.
        Me.SwControlloInCaricamento_inherited = True

        ' Until the base class marks the control initialized, only the "not initialized" label is
        ' shown and no data is read.
        If Not Me.SwControlloInizializzato_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False
            If Me.SwControlloDaAggiornare Then
                If Me.SwDebug_inherited Then MsgBox("Render! " & Me.Name)

                '// Render Variabili modificate
                '// Render Dati caricati da DB

                '// Render Abilitazioni
                Select Case Me.StatusChiamata_inherited
                    ' Only the status listed here enables combo, add button and grid; any other
                    ' status leaves the control read-only.
                    Case StatusChiamata.INDEFINITO, _
                         StatusChiamata.INDEFINITO, _
                         StatusChiamata.INDEFINITO

                        Me.ImageComboServiziAccessori.Enabled = True
                        Me.ButtonAggiungiServizio.Enabled = True
                        Me.GridServiziAccessori.Enabled = True

                    Case Else

                        Me.ImageComboServiziAccessori.Enabled = False
                        Me.ButtonAggiungiServizio.Enabled = False
                        Me.GridServiziAccessori.Enabled = False

                End Select

                ' The combo is loaded after the enabled state is set, so its failure branch, which
                ' disables combo and button, overrides the choice made just above.
                Me.CaricaComboBoxServiziAccessori()

                Me.CaricaTabellaServiziAccessori()

                ' Cleared only after both loads, so the next render without new data does nothing.
                Me.SwControlloDaAggiornare = False

            End If

        End If

        Me.SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Adds the service selected in the combo to the call; the dialog comes first, and the
    ''' selection is checked only if the dialog returns True.
    ''' </summary>
    Private Sub ButtonAggiungiServizio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiServizio.Click

        Dim FormInserimentoWorkinfoPerServizioAccessorio As New FormInserimentoWorkinfo350

        Dim SIDServizioAccessorio As System.Guid
        Dim DescrizioneTestoLibero As String
        Dim SwDescrizioneTestoLibero As Boolean = False

        ' DescrizioneTestoLibero and SwDescrizioneTestoLibero go into the dialog, and the values
        ' they hold afterwards are passed unchanged to the stored procedure.
        If FormInserimentoWorkinfoPerServizioAccessorio.ShowDialogConDati(DescrizioneTestoLibero, SwDescrizioneTestoLibero, False) Then

            If Me.ImageComboServiziAccessori.SelectedIndex >= 0 Then

                ' The Tag holds the service GUID stored by CaricaComboBoxServiziAccessori; the
                ' access-denied placeholder carries GUID_NULLO, but that branch also disables this
                ' button.
                SIDServizioAccessorio = CType(Me.ImageComboServiziAccessori.SelectedItem.Tag, System.Guid)
                ' The hourglass is shown only around the stored-procedure call.
                Me.EseguiEventoClasseBaseMostraClessidra()

                Me.LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataAggiungiServizioAccessorio_ASYNC(Me.NomeServer_inherited, _
                                                                                             Me.NomeDatabase_inherited, _
                                                                                             Me.SIDOrganizzazione_inherited, _
                                                                                             Me.SIDTipoChiamata_inherited, _
                                                                                             Me.AnnoRiferimento_inherited, _
                                                                                             Me.NumeroChiamata_inherited, _
                                                                                             SIDServizioAccessorio, _
                                                                                             DescrizioneTestoLibero, _
                                                                                             SwDescrizioneTestoLibero)

                Me.EseguiEventoClasseBaseNascondiClessidra()

                ' ErroreProcedura is read right after the call; on success the grid is reloaded
                ' from the database, not patched locally, and the notes-changed event is raised.
                If Not Me.LogiXSP_inherited.ErroreProcedura Then
                    Me.CaricaTabellaServiziAccessori()
                    Me.EseguiEventoClasseBaseListaNoteModificata()
                Else
                    MsgBox(Me.LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If

            Else

                MsgBox(My.Resources.Resources.Selezionare_prima_un_servizio, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the combo with every service of the organization, or with one disabled access-denied
    ''' entry when the query fails.
    ''' </summary>
    Private Sub CaricaComboBoxServiziAccessori()

        Dim SQLString As String = ""
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim SwErrore As Boolean = False

        '// Cancella tutti gli elementi precaricati
        Me.ImageComboServiziAccessori.Clear()

        ' A fresh connection is opened for each load and closed at the end of the method.
        Connessione = New SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            ' If opening fails, neither the service list nor the access-denied placeholder is
            ' added, and the combo stays empty.
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            Dim DescrizioneErrore As String
            DescrizioneErrore = ex.Message
        End Try

        If Not SwErrore Then

            ' Column order matters: GUID at index 0 and description at index 1 match the
            ' GetGuid(0) and GetString(1) reads below.
            SQLString = "Select SIDServizioAccessorio, DescrizioneServizioAccessorio"
            SQLString &= " from ServiziAccessori"
            SQLString &= " where SIDOrganizzazione = @SIDOrganizzazione"

            SQLString &= " order by DescrizioneServizioAccessorio"

            Comando = New SqlCommand(SQLString, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_inherited)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim DescrizioneErrore As String
                DescrizioneErrore = ex.Message
            End Try

            If Not SwErrore Then

                With Reader
                    If .HasRows Then

                        Dim SIDServizioAccessorio As System.Guid
                        Dim DescrizioneServizioAccessorio As String

                        Dim NuovoElementoImageCombo As ImageControls.ImageControlItem

                        '// Scorre tutti i risultati della query
                        While .Read

                            ' The description is trimmed, so padded values in the database show
                            ' without trailing spaces.
                            SIDServizioAccessorio = .GetGuid(0)
                            DescrizioneServizioAccessorio = Trim(.GetString(1))

                            NuovoElementoImageCombo = New ImageControls.ImageControlItem
                            ' Every service gets the same icon; the placeholder below uses a
                            ' different one.
                            NuovoElementoImageCombo.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_SERVIZIOACCESSORIO)
                            NuovoElementoImageCombo.Text = DescrizioneServizioAccessorio
                            NuovoElementoImageCombo.Tag = SIDServizioAccessorio
                            Me.ImageComboServiziAccessori.AddItem(NuovoElementoImageCombo)

                        End While

                    End If

                    .Close()

                End With

            Else
                '// La Query non è andata a buon fine
                Dim DescrizioneDatiNonDisponibili As String = My.Resources.Resources.ACCESSO_NEGATO

                ' A single entry with the access-denied text and GUID_NULLO as Tag, then combo and
                ' add button are disabled so that GUID cannot reach the stored procedure.
                Dim NuovoElementoImageCombo As ImageControls.ImageControlItem
                NuovoElementoImageCombo = New ImageControls.ImageControlItem
                NuovoElementoImageCombo.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                NuovoElementoImageCombo.Text = DescrizioneDatiNonDisponibili
                NuovoElementoImageCombo.Tag = GUID_NULLO
                Me.ImageComboServiziAccessori.AddItem(NuovoElementoImageCombo)

                Me.ImageComboServiziAccessori.SelectedIndex = 0
                Me.ImageComboServiziAccessori.Enabled = False
                Me.ButtonAggiungiServizio.Enabled = False

            End If

        End If

        ' Selects the first entry; when the query succeeded, that is the service whose description
        ' sorts first.
        Me.ImageComboServiziAccessori.SelectedIndex = 0

        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Builds the two text columns; CaricaDati calls it only while the grid has no columns, which
    ''' keeps the column names unique for the lookups by name.
    ''' </summary>
    Private Sub CaricaIntestazioneTabellaServiziAccessori()

        Me.ColonnaDescrizioneServizio_internal = New DataGridViewTextBoxColumn
        Me.ColonnaQuantità_internal = New DataGridViewTextBoxColumn

        ' Selection colours follow the system highlight colours.
        Me.GridServiziAccessori.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
        Me.GridServiziAccessori.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText

        ColonnaDescrizioneServizio_internal.ValueType = GetType(String)
        ' FontStyle.Regular is 0, so OR-ing it keeps the grid's own style: Bold (1) Or Regular (0)
        ' gives Bold.
        ColonnaDescrizioneServizio_internal.DefaultCellStyle.Font = New Font(Me.GridServiziAccessori.Font, Me.GridServiziAccessori.Font.Style Or FontStyle.Regular)

        ColonnaDescrizioneServizio_internal.HeaderText = My.Resources.Resources.Descrizione_servizio
        ' This name is the key used by Columns(...) and Cells(...) when rows are filled.
        ColonnaDescrizioneServizio_internal.Name = COLONNA_DESCRIZIONE_SERVIZIO
        ColonnaDescrizioneServizio_internal.Visible = True
        ' AllCells sizes the column to the widest of header and cell contents.
        ColonnaDescrizioneServizio_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.GridServiziAccessori.Columns.Add(ColonnaDescrizioneServizio_internal)

        ColonnaQuantità_internal.ValueType = GetType(String)
        ColonnaQuantità_internal.DefaultCellStyle.Font = New Font(Me.GridServiziAccessori.Font, Me.GridServiziAccessori.Font.Style Or FontStyle.Regular)
        ColonnaQuantità_internal.HeaderText = My.Resources.Resources.Quantità
        ColonnaQuantità_internal.Name = COLONNA_QUANTITA_SERVIZIO
        ColonnaQuantità_internal.Visible = True
        ColonnaQuantità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.GridServiziAccessori.Columns.Add(ColonnaQuantità_internal)

    End Sub

    ''' <summary>
    ''' Reloads the grid with the services recorded on the call, or with one access-denied row
    ''' showing the error message when the query fails.
    ''' </summary>
    Private Sub CaricaTabellaServiziAccessori()

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SQLString As String = ""
        Dim NumeroRiga As Integer = 0

        Connessione = New SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not SwErrore Then

            '// Altrimenti stampa due volte i servizi
            Me.GridServiziAccessori.Rows.Clear()

            ' The call history is joined to the service catalog on organization and service GUID;
            ' the selected columns in order GUID, description, quantity match the reader indexes
            ' 0, 1, 2 used below.
            SQLString = "Select ServiziAccessori.SIDServizioAccessorio, ServiziAccessori.DescrizioneServizioAccessorio,"
            SQLString &= " StoricoChiamateServiziAccessori.ServizioAccessorioQuantità"
            SQLString &= " from StoricoChiamateServiziAccessori"
            SQLString &= " inner join ServiziAccessori"
            SQLString &= "   on (StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione"
            SQLString &= "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio)"

            SQLString &= " where StoricoChiamateServiziAccessori.SIDOrganizzazione = @SIDOrganizzazione"
            SQLString &= "   and StoricoChiamateServiziAccessori.SIDTipoChiamata = @SIDTipoChiamata"
            SQLString &= "   and StoricoChiamateServiziAccessori.AnnoRiferimento = @AnnoRiferimento"
            SQLString &= "   and StoricoChiamateServiziAccessori.NumeroChiamata = @NumeroChiamata"

            SQLString &= " order by DescrizioneServizioAccessorio"

            Comando = New SqlCommand(SQLString, Connessione)
            ' Parameters carry the four call keys stored by CaricaDati.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", Me.SIDTipoChiamata_inherited)
            Comando.Parameters.AddWithValue("@AnnoRiferimento", Me.AnnoRiferimento_inherited)
            Comando.Parameters.AddWithValue("@NumeroChiamata", Me.NumeroChiamata_inherited)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            If Not SwErrore Then

                With Reader
                    ' The Finally block closes reader and connection even when a read throws; the
                    ' exception still leaves the method afterwards.
                    Try

                    If .HasRows Then
                        Dim SIDServizioAccessorio As System.Guid
                        Dim DescrizioneServizioAccessorio As String
                        Dim QuantitaServizioAccessorio As Short
                        Dim ColonnaAttuale As Integer

                        While .Read

                            ColonnaAttuale = 0

                            ' ColonnaAttuale walks the columns 0, 1, 2 in the order of the select
                            ' list.
                            SIDServizioAccessorio = .GetGuid(ColonnaAttuale)
                            ColonnaAttuale += 1

                            DescrizioneServizioAccessorio = .GetString(ColonnaAttuale).Trim
                            ColonnaAttuale += 1

                            ' GetInt16 needs the quantity column to be a smallint; any other SQL
                            ' type makes the read throw.
                            QuantitaServizioAccessorio = .GetInt16(ColonnaAttuale)

                            ' Rows.Add returns the index of the new row, used to address its
                            ' cells.
                            NumeroRiga = Me.GridServiziAccessori.Rows.Add

                            ' The row Tag keeps the service GUID, which the delete handler reads
                            ' from the current row.
                            Me.GridServiziAccessori.Rows(NumeroRiga).Tag = SIDServizioAccessorio
                            ' Cells are reached through the column index found by name, so the
                            ' layout does not depend on column position.
                            Me.GridServiziAccessori.Item(Me.GridServiziAccessori.Columns(COLONNA_DESCRIZIONE_SERVIZIO).Index, NumeroRiga).Value = DescrizioneServizioAccessorio
                            Me.GridServiziAccessori.Item(Me.GridServiziAccessori.Columns(COLONNA_QUANTITA_SERVIZIO).Index, NumeroRiga).Value = QuantitaServizioAccessorio

                        End While

                    End If

                    Finally
                        .Close()
                        Connessione.Close()
                    End Try

                End With

            Else
                '// La Query non è andata a buon fine
                '// Locka le righe e stampa il messaggio di accesso negato
                Me.GridServiziAccessori.Rows.Clear()
                ' A white selection background together with the per-cell foreground colours below
                ' keeps the error row readable when it is selected.
                Me.GridServiziAccessori.DefaultCellStyle.SelectionBackColor = Color.White

                ' The failure state is a single row.
                NumeroRiga = Me.GridServiziAccessori.Rows.Add

                Dim RigaCorrente As DataGridViewRow = Me.GridServiziAccessori.Rows(NumeroRiga)
                ' NOTA: Usare la proprietà SelectionForeColor piuttosto di quella ForeColor del DataGridView
                ' e del DataGridTableStyle altrimenti non si vedrà il colore per la cella selezionata.

                '// Cella Descrizione
                Dim CellaCorrente As DataGridViewCell
                ' Lookup by name requires the columns already created by
                ' CaricaIntestazioneTabellaServiziAccessori.
                CellaCorrente = RigaCorrente.Cells(COLONNA_DESCRIZIONE_SERVIZIO)
                CellaCorrente.Value = My.Resources.Resources.ACCESSO_NEGATO
                CellaCorrente.Style.Font = New Font(Me.GridServiziAccessori.Font, FontStyle.Bold)
                CellaCorrente.Style.SelectionForeColor = Color.Red
                '// #fineblocco

                '// Cella Quantità
                CellaCorrente = RigaCorrente.Cells(COLONNA_QUANTITA_SERVIZIO)
                ' The quantity cell shows the exception message instead of a number.
                CellaCorrente.Value = DescrizioneErrore
                CellaCorrente.Style.SelectionForeColor = Color.Black
                '// #fineblocco

                Connessione.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the service in the grid's current row from the call, following the same dialog,
    ''' stored procedure and reload sequence as the add handler.
    ''' </summary>
    Private Sub ToolStripMenuItemElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemElimina.Click

        ' With no current row there is no service GUID to read, so the handler stops before
        ' showing the dialog.
        If Me.GridServiziAccessori.CurrentRow Is Nothing Then Exit Sub

        Dim FormInserimentoWorkinfoPerServizioAccessorio As New FormInserimentoWorkinfo350

        Dim SIDServizioAccessorio As System.Guid
        Dim DescrizioneTestoLibero As String
        Dim SwDescrizioneTestoLibero As Boolean = False

        If FormInserimentoWorkinfoPerServizioAccessorio.ShowDialogConDati(DescrizioneTestoLibero, SwDescrizioneTestoLibero, False) Then

            '// Ci sono dei dati da cancellare
            SIDServizioAccessorio = CType(Me.GridServiziAccessori.CurrentRow.Tag, System.Guid)

            ' The hourglass is shown only around the stored-procedure call.
            Me.EseguiEventoClasseBaseMostraClessidra()

            ' The same call keys and dialog values as in the add handler go to the removal
            ' procedure, together with the GUID from the row Tag.
            Me.LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataRimuoviServizioAccessorio_ASYNC(Me.NomeServer_inherited, _
                                                                                        Me.NomeDatabase_inherited, _
                                                                                        Me.SIDOrganizzazione_inherited, _
                                                                                        Me.SIDTipoChiamata_inherited, _
                                                                                        Me.AnnoRiferimento_inherited, _
                                                                                        Me.NumeroChiamata_inherited, _
                                                                                        SIDServizioAccessorio, _
                                                                                        DescrizioneTestoLibero, _
                                                                                        SwDescrizioneTestoLibero)

            Me.EseguiEventoClasseBaseNascondiClessidra()

            ' On success the grid is requeried so the removed row disappears and the notes list is
            ' notified; on failure the procedure's error text is shown.
            If Not Me.LogiXSP_inherited.ErroreProcedura Then
                Me.CaricaTabellaServiziAccessori()
                Me.EseguiEventoClasseBaseListaNoteModificata()
            Else
                MsgBox(Me.LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If

        End If

    End Sub

End Class

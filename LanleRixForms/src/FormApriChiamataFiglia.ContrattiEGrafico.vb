' Reloads the contract-dependent parts of the form whenever a different contract is picked in
' ImageComboContratti. Over one SQL Server connection it reads, in a fixed order, the contract
' row, the system priority row, the other priorities, the system coverage row and the other
' coverages, and it fills the priority and coverage image combos from them. A query that fails to
' execute puts the form into a denied state: the contract, priority and coverage IDs go back to
' their initial values, each dependent combo gets one disabled placeholder, and the contract combo
' is disabled. The flag SwFinestraInCaricamento is raised around every programmatic change of the
' contract selection so that the handler does not run again. CaricaLabelTipoContratto turns the
' contract fields into the status label's text and colour. DisegnaGrafico redraws the weekly
' coverage chart on a fresh copy of a hidden template image, and DisegnaRettangolo paints one
' rectangle pixel by pixel for each stored period.
Imports LanleRix.Registry
Imports LanleRix.ImageControls

Partial Public Class FormApriChiamataFiglia
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#Region " Dichiarazioni "
#End Region


#End Region

#Region " Variabili globali "

    'Variabili per gestione formato data/ora

    'Gestione Contratti

#End Region



#Region " Gestione degli eventi "
    ''' <summary>
    ''' Does nothing while SwFinestraInCaricamento is True. The denied branches below set that flag
    ''' around their own selection changes so that this handler does not re-enter itself. Each block
    ''' of work runs only while Continua is still False, so the first failure decides which denied
    ''' state the form ends in and what the combos show.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        Dim CNDati As SqlClient.SqlConnection
        Dim CMDDati As SqlClient.SqlCommand
        Dim DRDati As SqlClient.SqlDataReader = Nothing
        ' False means carry on. It is set to True by a failing Open or ExecuteReader and is never
        ' reset inside the handler, so once a step fails it keeps all the later result handling on
        ' the failure path.
        Dim Continua As Boolean
        Dim Indice As Integer
        Dim IMGCItem As ImageControlItem
        Dim SQLDati As String

        ' These locals hold the GUIDs of the non-system rows, so the form-level SIDPriorità and
        ' SIDCopertura keep the values read from the system rows while the lists are filled.
        Dim SIDCoperturaLetto As System.Guid
        Dim SIDPrioritàLetto As System.Guid

        'true=disattiva, false=attiva gestore eventi
        If SwFinestraInCaricamento = True Then Return

        'Leggo l'identificativo del contratto prescelto
        Me.SIDContratto = Me.ImageComboContratti.SelectedItem.Tag

        'Pulisco le combobox collegate a ImageComboContratti
        Me.ImageComboTipiPriorità.Clear()
        ' Items are only ever appended further down, so the lists of the previously selected
        ' contract must be removed first or they would mix with the new ones.
        Me.ImageComboTipiCopertura.Clear()

        'Abilito per sicurezza la combobox
        Me.ImageComboTipiPriorità.Enabled = True
        ' A previous denied state leaves both combos disabled, so they are switched back on before
        ' the new contract is loaded.
        Me.ImageComboTipiCopertura.Enabled = True

        'Apro la connessione per i dati
        CNDati = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        'Apro la connessione
        Try
            ' If the connection cannot be opened, the exception text is shown in red in the
            ' contract label and every query is skipped. The two combos stay empty because they
            ' were cleared above.
            CNDati.Open()
        Catch Errore As Exception
            Continua = True
            Dim Messaggio As String
            Messaggio = Errore.Message
            Me.LabelTipoContratto.Text = Messaggio
            Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        End Try
        ' The Finally below closes the connection on every path through this block, including an
        ' exception raised by one of the typed getters.
        If Continua = False Then
            Try
            '
            '   Leggo i dati del contratto
            '
            SQLDati = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            SQLDati = SQLDati & " from Contratti"
            SQLDati = SQLDati & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLDati = SQLDati & "   and SIDContratto = @SIDContratto"
            'Dim comando
            CMDDati = New SqlClient.SqlCommand(SQLDati, CNDati)
            ' The lookup is filtered by organization as well as by contract. A contract ID that
            ' has no row for this organization returns nothing and leaves the label text
            ' unchanged.
            CMDDati.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            CMDDati.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            'Reperisco lista contratti
            Try
                ' Any exception from running the query is handled as a refusal of access, and
                ' execution goes to the denied branch further down instead of reading the reader.
                DRDati = CMDDati.ExecuteReader
            Catch Errore As Exception
                Continua = True
                Dim Messaggio As String
                Messaggio = Errore.Message
            End Try
            If Continua = False Then
                With DRDati
                    ' With no rows, none of the four contract fields is updated and the label
                    ' keeps its previous text. The queries below still run with the new
                    ' SIDContratto.
                    If .HasRows = True Then
                        .Read()
                        ' GetByte expects a tinyint column. A NULL in any of these four columns
                        ' makes the typed getter throw, and that exception leaves the handler
                        ' after the Finally has closed the connection.
                        Me.TipoContratto = .GetByte(0)
                        Me.DataScadenzaContratto = .GetDateTime(1)
                        Me.NumeroTicketUsati = .GetInt32(2)
                        Me.NumeroTicketMax = .GetInt32(3)
                        'Scrivo in LabelTipoContratto
                        Me.CaricaLabelTipoContratto(CType(Me.TipoContratto, TipoContrattoAssistenza), Me.DataScadenzaContratto, Me.NumeroTicketUsati, Me.NumeroTicketMax)
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, because a SqlConnection without MARS allows only one open reader
                    ' at a time.
                    .Close()
                End With
            Else
                '
                '   Accesso al contratto negato
                '
                Me.SIDContratto = Me.SIDContrattoIniziale
                ' Together with the line above, this puts all three IDs back to the values held in
                ' the ...Iniziale fields, so the rest of the form works with the starting contract
                ' rather than the refused one.
                Me.SIDPriorità = Me.SIDPrioritàIniziale
                Me.SIDCopertura = Me.SIDCoperturaIniziale
                'Scrivo in LabelTipoContratto
                Me.LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
                'Scrivo in ImageComboContratti
                IMGCItem = New ImageControlItem
                ' The placeholder's Tag carries the restored contract ID, so any code that reads
                ' the selected item's Tag gets that ID rather than the refused one.
                IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                IMGCItem.Tag = Me.SIDContratto
                Me.ImageComboContratti.AddItem(IMGCItem)
                ' Selecting the placeholder raises SelectedIndexChanged again. The flag makes that
                ' nested call return at once, and it is lowered straight after the selection is
                ' made.
                Me.SwFinestraInCaricamento = True
                Me.ImageComboContratti.SelectedIndex = Me.ImageComboContratti.Items.Count - 1
                Me.SwFinestraInCaricamento = False
                ' The contract combo stays disabled in this state, so the user cannot pick another
                ' contract from here.
                Me.ImageComboContratti.Enabled = False
                'Scrivo in ImageComboTipiPriorità
                Me.ImageComboTipiPriorità.Clear()
                IMGCItem = New ImageControlItem
                IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                IMGCItem.Tag = Me.SIDPriorità
                Me.ImageComboTipiPriorità.AddItem(IMGCItem)
                ' Item 0 is the only item, so the priority combo shows the refusal text.
                Me.ImageComboTipiPriorità.SelectedIndex = 0
                Me.ImageComboTipiPriorità.Enabled = False
                'Scrivo in ImageComboTipiCopertura
                Me.ImageComboTipiCopertura.Clear()
                IMGCItem = New ImageControlItem
                IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                IMGCItem.Tag = Me.SIDCopertura
                Me.ImageComboTipiCopertura.AddItem(IMGCItem)
                Me.ImageComboTipiCopertura.SelectedIndex = 0
                Me.ImageComboTipiCopertura.Enabled = False
            End If

            '
            '   Reperisco la priorità di risoluzione della chiamata legata al contratto
            '   ed aggiorno ImageComboTipiPriorità
            '
            If Continua = False Then
                '
                'Visualizzo le casistiche senza priorità
                '
                'Dim SQL
                SQLDati = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                SQLDati = SQLDati & " from ContrattiTipiPriorità"
                SQLDati = SQLDati & " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLDati = SQLDati & "   and SIDContratto = @SIDContratto"
                SQLDati = SQLDati & "   and SIDPriorità = @SIDSistema"
                'Dim command
                CMDDati = New SqlClient.SqlCommand(SQLDati, CNDati)
                CMDDati.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                CMDDati.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                CMDDati.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                'Reperisco lista contratti
                Try
                    DRDati = CMDDati.ExecuteReader
                Catch Errore As Exception
                    Continua = True
                    Dim Messaggio As String
                    Messaggio = Errore.Message
                End Try
                If Continua = False Then
                    With DRDati
                        If .HasRows = True Then
                            .Read()
                            ' The system row's GUID is kept in the form-level field. The rows read
                            ' in the loop below go into SIDPrioritàLetto and do not change it.
                            Me.SIDPriorità = .GetGuid(0)
                            Me.DescrizionePriorità = Trim(.GetString(1))
                            ' The columns are read as 16-bit integers. If the GUID_SISTEMA row is
                            ' missing, the minutes are set to zero.
                            Me.MinutiResponse = .GetInt16(2)
                            Me.MinutiFix = .GetInt16(3)

                            'Scrivo in ImageComboTipiPriorità
                            IMGCItem = New ImageControlItem
                            IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA)
                            IMGCItem.Text = Me.DescrizionePriorità
                            IMGCItem.Tag = Me.SIDPriorità
                            ' Because this item is added before any other priority, it sits at
                            ' index 0 and is the one selected at the end of the handler.
                            Me.ImageComboTipiPriorità.AddItem(IMGCItem)

                        Else
                            ' With no system row, no item is added. Index 0 then falls to the
                            ' first remaining priority in alphabetical order, while SIDPriorità
                            ' stays Guid.Empty.
                            Me.SIDPriorità = System.Guid.Empty
                            Me.MinutiResponse = 0
                            Me.MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    '
                    '   Accesso al contratto negato
                    '
                    Me.SIDContratto = Me.SIDContrattoIniziale
                    ' This follows the contract-level denial but adds no placeholder to the
                    ' contract combo. Instead it moves the selection back to the existing item
                    ' that belongs to the initial contract.
                    Me.SIDPriorità = Me.SIDPrioritàIniziale
                    Me.SIDCopertura = Me.SIDCoperturaIniziale
                    'Scrivo in LabelTipoContratto
                    Me.SwFinestraInCaricamento = True
                    ' Tags are compared as text against the restored ID. If several items match,
                    ' the last one wins. If none match, the selection is left as it is.
                    For Indice = 0 To Me.ImageComboContratti.Items.Count - 1
                        If Me.ImageComboContratti.Items(Indice).Tag.ToString = Me.SIDContratto.ToString Then Me.ImageComboContratti.SelectedIndex = Indice
                    Next
                    Me.SwFinestraInCaricamento = False
                    'Scrivo in ImageComboTipiPriorità
                    Me.ImageComboTipiPriorità.Clear()
                    IMGCItem = New ImageControlItem
                    IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                    IMGCItem.Tag = Me.SIDPriorità
                    Me.ImageComboTipiPriorità.AddItem(IMGCItem)
                    ' The placeholder is not selected here. The final SelectedIndex = 0 at the end
                    ' of the handler selects it, because it is the only item.
                    Me.ImageComboTipiPriorità.Enabled = False
                    'Azzero tempi fixed e response
                    Me.MinutiResponse = 0
                    Me.MinutiFix = 0
                    'Scrivo in ImageComboTipiCopertura
                    Me.ImageComboTipiCopertura.Clear()
                    IMGCItem = New ImageControlItem
                    IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                    IMGCItem.Tag = Me.SIDCopertura
                    Me.ImageComboTipiCopertura.AddItem(IMGCItem)
                    Me.ImageComboTipiCopertura.Enabled = False
                    'Scrivo in ImageComboContratti
                    Me.ImageComboContratti.Enabled = False
                End If

                '
                'Visualizzo le casistiche con priorità
                '
                'Dim SQL
                SQLDati = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                ' Every priority except the system one is appended after it, in
                ' DescrizionePriorità order. The <> filter keeps the system row from appearing
                ' twice.
                SQLDati = SQLDati & " from ContrattiTipiPriorità"
                SQLDati = SQLDati & " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLDati = SQLDati & "   and SIDContratto = @SIDContratto"
                SQLDati = SQLDati & "   and SIDPriorità <> @SIDSistema"
                SQLDati = SQLDati & " order by DescrizionePriorità"
                'Dim command
                CMDDati = New SqlClient.SqlCommand(SQLDati, CNDati)
                CMDDati.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                CMDDati.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                CMDDati.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                'Reperisco lista contratti
                Try
                    DRDati = CMDDati.ExecuteReader
                Catch Errore As Exception
                    Continua = True
                    Dim Messaggio As String
                    Messaggio = Errore.Message
                End Try
                If Continua = False Then
                    With DRDati
                        If .HasRows = True Then
                            ' DescrizionePriorità is overwritten by each row. After the loop it
                            ' holds the last description read, not the system priority's
                            ' description.
                            Do While .Read
                                SIDPrioritàLetto = .GetGuid(0)
                                Me.DescrizionePriorità = Trim(.GetString(1))
                                'Scrivo in ImageComboTipiPriorità
                                IMGCItem = New ImageControlItem
                                IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA)
                                IMGCItem.Text = Me.DescrizionePriorità
                                IMGCItem.Tag = SIDPrioritàLetto
                                Me.ImageComboTipiPriorità.AddItem(IMGCItem)
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    '
                    '   Accesso al contratto negato
                    '
                    Me.SIDContratto = Me.SIDContrattoIniziale
                    ' This is the same recovery as the priority denial above. It is reached
                    ' whenever Continua is already True when this query's result is checked.
                    Me.SIDPriorità = Me.SIDPrioritàIniziale
                    Me.SIDCopertura = Me.SIDCoperturaIniziale
                    'Scrivo in LabelTipoContratto
                    Me.SwFinestraInCaricamento = True
                    For Indice = 0 To Me.ImageComboContratti.Items.Count - 1
                        If Me.ImageComboContratti.Items(Indice).Tag.ToString = Me.SIDContratto.ToString Then Me.ImageComboContratti.SelectedIndex = Indice
                    Next
                    Me.SwFinestraInCaricamento = False
                    'Scrivo in ImageComboTipiPriorità
                    Me.ImageComboTipiPriorità.Clear()
                    IMGCItem = New ImageControlItem
                    IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                    IMGCItem.Tag = Me.SIDPriorità
                    Me.ImageComboTipiPriorità.AddItem(IMGCItem)
                    Me.ImageComboTipiPriorità.Enabled = False
                    'Azzero tempi fixed e response
                    Me.MinutiResponse = 0
                    Me.MinutiFix = 0
                    'Scrivo in ImageComboTipiCopertura
                    Me.ImageComboTipiCopertura.Clear()
                    IMGCItem = New ImageControlItem
                    IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                    IMGCItem.Tag = Me.SIDCopertura
                    Me.ImageComboTipiCopertura.AddItem(IMGCItem)
                    Me.ImageComboTipiCopertura.Enabled = False
                    'Scrivo in ImageComboContratti
                    Me.ImageComboContratti.Enabled = False
                End If

                '
                'Aggiorno LabelMinutiResponse1 e LabelMinutiFix1
                '
                If Continua = False Then
                    ' The minute values come only from the system priority row, or are 0 when it
                    ' is missing or refused. The Short values are converted implicitly to the
                    ' label text.
                    Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                    Me.LabelMinutiFix1.Text = Me.MinutiFix

                    '
                    'Aggiorno ImageComboTipiCopertura
                    '
                    'Dim SQL
                    SQLDati = "Select SIDCopertura, DescrizioneCopertura"
                    ' This follows the priority pattern. Only the GUID_SISTEMA coverage row is
                    ' fetched first, and it alone sets SIDCopertura and DescrizioneCopertura.
                    SQLDati = SQLDati & " from ContrattiTipiCopertura"
                    SQLDati = SQLDati & " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQLDati = SQLDati & "   and SIDContratto = @SIDContratto"
                    SQLDati = SQLDati & "   and SIDCopertura = @SIDSistema"
                    'Dim command
                    CMDDati = New SqlClient.SqlCommand(SQLDati, CNDati)
                    CMDDati.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                    CMDDati.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                    CMDDati.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                    'Reperisco lista contratti
                    Try
                        DRDati = CMDDati.ExecuteReader
                    Catch Errore As Exception
                        Continua = True
                        Dim Messaggio As String
                        Messaggio = Errore.Message
                    End Try
                    If Continua = False Then
                        With DRDati
                            If .HasRows = True Then
                                .Read()
                                ' The chart is drawn only here, for the system coverage. If that
                                ' row is missing, DisegnaGrafico is not called and the picture box
                                ' keeps its previous image.
                                Me.SIDCopertura = .GetGuid(0)
                                Me.DescrizioneCopertura = Trim(.GetString(1))

                                'Scrivo in ImageComboTipiCopertura
                                IMGCItem = New ImageControlItem
                                IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA)
                                IMGCItem.Text = Me.DescrizioneCopertura
                                IMGCItem.Tag = Me.SIDCopertura
                                Me.ImageComboTipiCopertura.AddItem(IMGCItem)

                                'Disegno il grafico della copertura
                                Me.DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)

                            End If
                            .Close()
                        End With
                    Else
                        '
                        '   Accesso al contratto negato
                        '
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale
                        'Scrivo in LabelTipoContratto
                        Me.SwFinestraInCaricamento = True
                        ' The contract combo goes back to the item whose Tag text matches the
                        ' restored initial contract ID. The flag stops the handler from
                        ' re-entering itself.
                        For Indice = 0 To Me.ImageComboContratti.Items.Count - 1
                            If Me.ImageComboContratti.Items(Indice).Tag.ToString = Me.SIDContratto.ToString Then Me.ImageComboContratti.SelectedIndex = Indice
                        Next
                        Me.SwFinestraInCaricamento = False
                        'Scrivo in ImageComboTipiPriorità
                        Me.ImageComboTipiPriorità.Clear()
                        IMGCItem = New ImageControlItem
                        IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                        IMGCItem.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(IMGCItem)
                        Me.ImageComboTipiPriorità.Enabled = False
                        'Azzero tempi fixed e response
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0
                        'Scrivo in ImageComboTipiCopertura
                        Me.ImageComboTipiCopertura.Clear()
                        IMGCItem = New ImageControlItem
                        IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                        IMGCItem.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(IMGCItem)
                        Me.ImageComboTipiCopertura.Enabled = False
                        'Scrivo in ImageComboContratti
                        Me.ImageComboContratti.Enabled = False
                    End If

                    '
                    'Visualizzo le casistiche senza copertura
                    '
                    'Dim SQL
                    SQLDati = "Select SIDCopertura, DescrizioneCopertura"
                    ' The other coverages are appended after the system one in
                    ' DescrizioneCopertura order, so the system coverage, when present, stays at
                    ' index 0.
                    SQLDati = SQLDati & " from ContrattiTipiCopertura"
                    SQLDati = SQLDati & " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQLDati = SQLDati & "   and SIDContratto = @SIDContratto"
                    SQLDati = SQLDati & "   and SIDCopertura <> @SIDSistema"
                    SQLDati = SQLDati & " order by DescrizioneCopertura"
                    'Dim command
                    CMDDati = New SqlClient.SqlCommand(SQLDati, CNDati)
                    CMDDati.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                    CMDDati.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                    CMDDati.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                    'Reperisco lista contratti
                    Try
                        DRDati = CMDDati.ExecuteReader
                    Catch Errore As Exception
                        Continua = True
                        Dim Messaggio As String
                        Messaggio = Errore.Message
                    End Try
                    If Continua = False Then
                        With DRDati
                            If .HasRows = True Then
                                Do While .Read
                                    ' The row GUID goes into a local, so SIDCopertura keeps the
                                    ' system coverage used for the chart.
                                    SIDCoperturaLetto = .GetGuid(0)
                                    Me.DescrizioneCopertura = Trim(.GetString(1))
                                    'Scrivo in ImageComboTipiCopertura
                                    IMGCItem = New ImageControlItem
                                    IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA)
                                    IMGCItem.Text = Me.DescrizioneCopertura
                                    IMGCItem.Tag = SIDCoperturaLetto
                                    Me.ImageComboTipiCopertura.AddItem(IMGCItem)
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        '
                        '   Accesso al contratto negato
                        '
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale
                        'Scrivo in LabelTipoContratto
                        Me.SwFinestraInCaricamento = True
                        For Indice = 0 To Me.ImageComboContratti.Items.Count - 1
                            ' This is the same restore loop as in the earlier denial branches.
                            ' With several matching Tags the last one is selected.
                            If Me.ImageComboContratti.Items(Indice).Tag.ToString = Me.SIDContratto.ToString Then Me.ImageComboContratti.SelectedIndex = Indice
                        Next
                        Me.SwFinestraInCaricamento = False
                        'Scrivo in ImageComboTipiPriorità
                        Me.ImageComboTipiPriorità.Clear()
                        IMGCItem = New ImageControlItem
                        IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                        IMGCItem.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(IMGCItem)
                        Me.ImageComboTipiPriorità.Enabled = False
                        'Azzero tempi fixed e response
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0
                        'Scrivo in ImageComboTipiCopertura
                        Me.ImageComboTipiCopertura.Clear()
                        IMGCItem = New ImageControlItem
                        IMGCItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        IMGCItem.Text = My.Resources.ACCESSO_NEGATO
                        IMGCItem.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(IMGCItem)
                        Me.ImageComboTipiCopertura.Enabled = False
                        'Scrivo in ImageComboContratti
                        Me.ImageComboContratti.Enabled = False
                    End If
                End If

            End If

            Finally
                'Chiudo la connessione
                CNDati.Close()
            End Try
        End If

        ' Both combos end with their first item selected on every path: the system row, the first
        ' alphabetical entry, or the single refusal placeholder.
        Me.ImageComboTipiPriorità.SelectedIndex = 0
        Me.ImageComboTipiCopertura.SelectedIndex = 0

    End Sub
#End Region

#Region " Gestione della connessione "


#End Region

#Region " Gestione del grafico "
    ''' <summary>
    ''' Sets LabelTipoContratto's text and colour from the contract type, expiry date and ticket
    ''' counters. The three checks are made one after another, so when none of them matches, the
    ''' label keeps its previous text and colour.
    ''' </summary>
    Public Sub CaricaLabelTipoContratto(ByVal TipoContratto As TipoContrattoAssistenza, ByVal DataScadenzaContratto As Date, ByVal NumeroTicketUsati As Integer, ByVal NumeroTicketMax As Integer)

        'Scrivo completo in Me.LabelTipoContratto
        If TipoContratto = 0 Then
            ' A type value of 0 gets the "no expiry" text in black. The date and the ticket
            ' counters are not looked at.
            Me.LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
            Me.LabelTipoContratto.ForeColor = Drawing.Color.Black
        End If
        If TipoContratto = LanleRix.StoredProcedures.TipoContrattoAssistenza.A_SCADENZA Then
            ' Only the date part of the expiry is compared. An expiry of yesterday at 23:59 gives
            ' the red expired text, while an expiry of today at 00:00 still counts as active.
            If DataScadenzaContratto.Date < Date.Today Then
                Me.LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, Me.FormatoDataOraLunga)
                Me.LabelTipoContratto.ForeColor = Drawing.Color.Red
            Else
                Me.LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, Me.FormatoDataOraLunga)
                Me.LabelTipoContratto.ForeColor = Drawing.Color.Black
            End If
        End If
        If TipoContratto = LanleRix.StoredProcedures.TipoContrattoAssistenza.A_CONSUMO Then
            ' When the used count reaches the maximum, the contract counts as exhausted. Used 5 of
            ' max 5 gives the red text, and used 4 of max 5 gives the black text built from both
            ' numbers.
            If NumeroTicketUsati >= NumeroTicketMax Then
                Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                Me.LabelTipoContratto.ForeColor = Drawing.Color.Red
            Else
                Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                Me.LabelTipoContratto.ForeColor = Drawing.Color.Black
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws one rectangle for each period stored for the given coverage onto a fresh copy of
    ''' PictureBoxGraficoNascosto's image. It uses its own connection, separate from the caller's,
    ''' which may still have a reader open on its own connection.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As System.Guid, ByVal Contratto As System.Guid, ByVal Copertura As System.Guid)
        'Dichiarazioni varie
        Dim SQLDati As String
        Dim CNDati As SqlClient.SqlConnection
        Dim CMDDati As SqlClient.SqlCommand
        Dim DRDati As SqlClient.SqlDataReader = Nothing
        ' If the connection fails to open, the chart and the combos are left untouched and no
        ' message is shown.
        Dim Continua As Boolean

        Dim t_DayOfWeek As Byte
        Dim t_OraInizio As Date
        Dim t_OraFine As Date

        Dim p_GiornoInizio As Long 'Giorno (per 10 minuti di rappresentazione) inizio esima cifra
        Dim p_GiornoFine As Long 'Giorno (per 10 minuti di rappresentazione) fine esima cifra
        Dim p_Minuti As Double

        Dim p_OraInizioJ As Single 'Ora rappresentata in fase di inserimento con jolly (1440 minuti)
        Dim p_OraFineJ As Single 'Ora rappresentata in fase di inserimento con jolly (1440 minuti)

        ' These are the horizontal geometry values. Each weekday is a column 22 pixels apart from
        ' the next, with its left edge at 43 + (day - 1) * 22 and its right edge 11 pixels further
        ' on.
        Dim g_xTL As Integer
        Dim g_xBR As Integer
        Dim g_yBRT As Integer

        '
        'Apro la connessione per i dati
        '
        CNDati = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        Try
            CNDati.Open()
        Catch Errore As Exception
            Continua = True
            Dim Messaggio As String
            Messaggio = Errore.Message
        End Try

        If Continua = False Then
            Try
            'Scrivo in p_GiornoInizio e p_GiornoFine variabili comuni.
            p_GiornoInizio = 15
            ' Times are mapped to rows 15 to 83, which is 68 pixels for 1440 minutes. The p_Minuti
            ' computed below is therefore 68 / 1440, about 0.0472 pixels per minute. The VB /
            ' operator gives a floating-point result, so the fraction is not truncated to zero.
            p_GiornoFine = 83

            g_xTL = 43
            g_yBRT = 22
            g_xBR = 11

            'Faccio 1440=24*60, ovvero rapporto il numero totale di minuti di un giorno (1440) sul numero di pixel verticali
            'a mia disposizione.
            p_Minuti = (p_GiornoFine - p_GiornoInizio) / 1440

            '
            'Leggo i periodi nn previsti dalla copertura.
            '
            'Dim SQL
            SQLDati = "Select GiornoDellaSettimana, OraInizio, OraFine"
            ' Rows come back by day and then by start time, and they are drawn in that order.
            ' Where periods overlap, a later rectangle paints over an earlier one.
            SQLDati = SQLDati & " from ContrattiTipiCoperturaPeriodi"
            SQLDati = SQLDati & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLDati = SQLDati & "   and SIDContratto = @SIDContratto"
            SQLDati = SQLDati & "   and SIDCopertura = @SIDCopertura"
            SQLDati = SQLDati & " order by GiornoDellaSettimana, OraInizio"
            'Dim comando
            CMDDati = New SqlClient.SqlCommand(SQLDati, CNDati)
            CMDDati.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CMDDati.Parameters.AddWithValue("@SIDContratto", Contratto)
            CMDDati.Parameters.AddWithValue("@SIDCopertura", Copertura)
            'Reperisco lista copertura
            Try
                ' If this query fails, the Else branch below disables the coverage combo and shows
                ' the alternative template image instead of the chart.
                DRDati = CMDDati.ExecuteReader
            Catch Errore As Exception
                Continua = True
                Dim Messaggio As String
                Messaggio = Errore.Message
            End Try
            If Continua = False Then
                'Aggiorno ciotola grafica
                Dim ImmaginePrecedente As Image = Me.PictureBoxGrafico.Image
                ' Every call starts from a clean clone of the hidden template, so rectangles drawn
                ' for an earlier coverage do not build up on the chart.
                Me.PictureBoxGrafico.Image = CType(Me.PictureBoxGraficoNascosto.Image.Clone, Image)
                ' The old image is disposed only after the picture box points at the new one, so
                ' the control never holds a disposed image.
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                'Lettura dati periodi vietati
                With DRDati
                    If .HasRows = True Then
                        Do While .Read
                            ' Day 1 maps to the leftmost column. Only the hour and minute of the
                            ' two DateTime values are used; the date part and the seconds are
                            ' ignored.
                            t_DayOfWeek = .GetByte(0)
                            t_OraInizio = .GetDateTime(1)
                            t_OraFine = .GetDateTime(2)

                            'Calcolo in 'p_OraInizioJ e 'p_OraFineJ i valori dell'ora inizio e fine per il jolly
                            'calcolati su 1440 minuti (ovvero 24 ore)
                            p_OraInizioJ = t_OraInizio.Hour * 60 + t_OraInizio.Minute
                            ' An end of 00:00 with a different start means midnight at the end of
                            ' the day. For example, 22:00–00:00 becomes 1320 to 1440 minutes. A
                            ' period from 00:00 to 00:00 keeps its end at 0 and is drawn as a
                            ' single line at y = 15.
                            p_OraFineJ = t_OraFine.Hour * 60 + t_OraFine.Minute
                            'Correggo LO SCARTO delle 23:50 --> 00:00
                            If t_OraFine <> t_OraInizio And p_OraFineJ = 0 Then p_OraFineJ = 1440

                            'Calcolo Le coordinate x1,y1,x2,y2
                            'Moltiplico ogni cifra x il valore (in quanti sottomultipli di giorno stanno
                            'i minuti per esprimerli in pixel su stampante)
                            p_OraInizioJ = (p_OraInizioJ * p_Minuti) + p_GiornoInizio
                            ' Worked example: 08:30 is 510 minutes, and 510 * 0.0472 + 15 gives
                            ' about 39.08. 18:00 is 1080 minutes and gives 66. An end of 1440
                            ' gives exactly 83.
                            p_OraFineJ = (p_OraFineJ * p_Minuti) + p_GiornoInizio

                            Dim g_x1 As Long
                            Dim g_y1 As Long
                            Dim g_x2 As Long
                            Dim g_y2 As Long
                            ' For day 3 the column runs from x = 43 + 2 * 22 = 87 to x = 98.
                            g_x1 = g_xTL + ((t_DayOfWeek - 1) * g_yBRT)
                            ' CLng rounds to the nearest whole number and sends .5 to the even
                            ' neighbour, so 39.08 becomes row 39.
                            g_y1 = CLng(p_OraInizioJ)
                            g_x2 = g_xTL + ((t_DayOfWeek - 1) * g_yBRT) + g_xBR
                            g_y2 = CLng(p_OraFineJ)

                            'Coloro il rettangolo per evidenziare l'ora rappresentata
                            Me.DisegnaRettangolo(Me.PictureBoxGrafico.Image, g_x1, g_y1, g_x2, g_y2, Drawing.Color.Magenta, Drawing.Color.Black)

                        Loop
                    End If
                    'Chiudo il datareader
                    .Close()
                End With
            Else
                ' The alternative template is assigned here without disposing the image it
                ' replaces.
                Me.ImageComboTipiCopertura.Enabled = False
                'Aggiorno ciotola grafica
                Me.PictureBoxGrafico.Image = CType(Me.PictureBoxGraficoNascostoVietato.Image.Clone, Image)
            End If

            Finally
                'Chiudo la connessione
                CNDati.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Fills the rectangle between the two corners, with both ends included. Pixels on columns x1
    ''' and x2 or rows y1 and y2 get ColoreEsterno, and all the others get ColoreInterno. Every
    ''' coordinate must lie inside the bitmap, because SetPixel throws ArgumentOutOfRangeException
    ''' for a point outside it.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Drawing.Color, ByRef ColoreEsterno As Drawing.Color)

        Dim op_i As Long 'Passo esimale lungo l'asse X.
        Dim op_j As Long 'Passo esimale lungo l'asse Y.

        ' The four branches only pick the loop direction, so the corners may be given in any
        ' order. For (43,39)-(54,66), 12 columns by 28 rows are painted, with a 10 by 26 block of
        ' interior colour inside the border.
        If y1 < y2 Then
            For op_j = y1 To y2
                If x1 < x2 Then
                    For op_i = x1 To x2
                        ' The side columns are checked first, so the four corner pixels always
                        ' take the border colour.
                        If op_i = x1 Or op_i = x2 Then 'Creo il bordo SX/DX
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        ElseIf op_j = y1 Or op_j = y2 Then 'Creo il bordo TOP/BOTTOM
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreInterno)
                        End If
                    Next
                Else
                    For op_i = x2 To x1
                        If op_i = x1 Or op_i = x2 Then 'Creo il bordo SX/DX
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        ElseIf op_j = y1 Or op_j = y2 Then 'Creo il bordo TOP/BOTTOM
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            ' This branch also handles y1 = y2, which paints a single row entirely in the border
            ' colour. When x1 = x2 as well, only one pixel is painted.
            For op_j = y2 To y1
                If x1 < x2 Then
                    For op_i = x1 To x2
                        If op_i = x1 Or op_i = x2 Then 'Creo il bordo SX/DX
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        ElseIf op_j = y1 Or op_j = y2 Then 'Creo il bordo TOP/BOTTOM
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreInterno)
                        End If
                    Next
                Else
                    For op_i = x2 To x1
                        If op_i = x1 Or op_i = x2 Then 'Creo il bordo SX/DX
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        ElseIf op_j = y1 Or op_j = y2 Then 'Creo il bordo TOP/BOTTOM
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(op_i, op_j, ColoreInterno)
                        End If
                    Next
                End If
            Next
        End If

    End Sub
#End Region

#Region " Gestione delle combobox di scelta "

    Private Sub ImageComboTipiPriorità_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.Load

    End Sub
#End Region


End Class

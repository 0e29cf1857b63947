' Questo file contiene :
' - Proprietà del controllo
' - Funzioni per il caricamento dei dati nel controllo
'
' ************************************************************************
Imports System.Data.SqlClient

Partial Public Class ModificaPostazione302
    Inherits UserControl
#Region " Proprietà del Controllo "
#End Region
#Region " Proprietà Pubbliche "
#End Region
#Region " Controlli "
#End Region
#Region " Carica Propietà dalle ImageCombo "
    ''' <summary>
    ''' Fills the three cost-center combos from the database. Each level is filtered by the
    ''' identifiers already held in SIDCentroCosto and SIDCentroSubCosto, not by what is selected in
    ''' the combos, so those properties must be set before the call. The loads are nested: a lower
    ''' level is queried only after the level above was read without error. If the connection cannot
    ''' be opened, the method returns without touching any combo.
    ''' </summary>
    Public Sub CaricaCentriDiCosto()
        ' Riempie le Liste dei Centri di Costo
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ReadRecord As SqlDataReader
        Dim Stringa As String = ""
        Dim Errore As Boolean
        ' These hold the identifier of the row being read; comparing each one with the stored
        ' property decides which combo item gets selected.
        Dim SIDCentroCostoLetto As Guid
        Dim SIDCentroSubCostoLetto As Guid
        Dim SIDCentroSubSubCostoLetto As Guid
        Dim DescrCentroDiCosto As String = ""
        Dim DescrCentroSubCosto As String = ""
        Dim DescrCentroSubSubCosto As String = ""
        ' Controllo se ci sono i privilegi
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed Open only sets Errore. The message is copied into a local and never shown, so
        ' the control stays exactly as it was and no query runs.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Dim _descrizioneErrore As String = ex.Message
        End Try
        If Not Errore Then
            ' i is the index the next added item will get. SelectedIndex can therefore be set on
            ' the matching item while the list is still being built, with no second search
            ' afterwards.
            Dim i As Integer = 0
            ' ****************************************
            ' COMBO DEI CENTRI DI COSTO
            ' ****************************************
            ImageComboCentriCosto.Clear()
            ' A fixed first-level "not defined" entry tagged with GUID_SISTEMA is added before any
            ' database row, so it always sits at index 0. It is selected when SIDCentroCosto
            ' equals GUID_SISTEMA.
            Dim _centrocosto As New LanleRix.ImageControls.ImageControlItem()
            _centrocosto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
            _centrocosto.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
            _centrocosto.Tag = GUID_SISTEMA
            ImageComboCentriCosto.AddItem(_centrocosto)
            If SIDCentroCosto = GUID_SISTEMA Then ImageComboCentriCosto.SelectedIndex = i
            i += 1
            ' The query excludes GUID_SISTEMA because the fixed entry at index 0 already stands
            ' for it. Sorting by description sets the combo order after index 0.
            Stringa = "Select SIDCentroCosto, DescrizioneCentroCosto"
            Stringa = Stringa & " from CentriCosto"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDCentroCosto <> @SIDSistema"
            Stringa = Stringa & " order by DescrizioneCentroCosto"
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            ' Organization and system identifiers are passed as parameters. Only fixed SQL text is
            ' built in Stringa.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            ' Any exception from ExecuteReader, such as a refused SELECT on the table, is caught
            ' here. It leads to the access-denied branch of this level instead of the loop.
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizionErrore As String = ex.Message
            End Try
            If Not Errore Then
                ' The reader is closed before the next command is run on the same connection. A
                ' SqlConnection without multiple active result sets allows only one open reader at
                ' a time, so the next ExecuteReader would fail while this one is open.
                With ReadRecord
                    If .HasRows Then
                        Do While .Read
                            ' GetGuid and GetString need non-NULL uniqueidentifier and character
                            ' values. Trim removes padding around the description before it is
                            ' shown.
                            SIDCentroCostoLetto = .GetGuid(0)
                            DescrCentroDiCosto = Trim(.GetString(1))
                            _centrocosto = New LanleRix.ImageControls.ImageControlItem()
                            _centrocosto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
                            _centrocosto.Text = DescrCentroDiCosto
                            _centrocosto.Tag = SIDCentroCostoLetto
                            ImageComboCentriCosto.AddItem(_centrocosto)
                            ' Worked example: the fixed entry took index 0, so rows get indexes 1,
                            ' 2, 3 in read order. If the third row read matches SIDCentroCosto, i
                            ' is 3 at that moment and that entry is selected. If no row matches,
                            ' this loop sets no selection.
                            If SIDCentroCostoLetto = SIDCentroCosto Then ImageComboCentriCosto.SelectedIndex = i
                            i += 1
                        Loop
                    End If
                    .Close()
                End With
                ' ****************************************
                ' COMBO DEI CENTRI SUBCOSTO
                ' ****************************************
                i = 0
                ' The subcost combo is cleared only after the first level loaded without error.
                ' The query restricts rows to children of the stored SIDCentroCosto.
                ImageComboCentriSubCosto.Clear()
                Stringa = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                Stringa = Stringa & " from CentriSubCosto"
                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa & "   and SIDCentroCosto = @SIDCentroCosto"
                Stringa = Stringa & "  order by DescrizioneCentroSubCosto"
                Errore = False
                Comando = New SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                Try
                    ReadRecord = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Dim _descrizionErrore As String = ex.Message
                End Try
                If Not Errore Then
                    With ReadRecord
                        If .HasRows Then
                            Do While .Read
                                SIDCentroSubCostoLetto = .GetGuid(0)
                                DescrCentroSubCosto = Trim(.GetString(1))
                                _centrocosto = New LanleRix.ImageControls.ImageControlItem()
                                ' A second-level row with the GUID_SISTEMA identifier is not
                                ' filtered out here. It is shown with the localized "second level
                                ' not defined" text and keeps its place in the description sort,
                                ' so it is not necessarily at index 0.
                                _centrocosto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                If SIDCentroSubCostoLetto = GUID_SISTEMA Then
                                    _centrocosto.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    _centrocosto.Tag = GUID_SISTEMA
                                Else
                                    _centrocosto.Text = DescrCentroSubCosto
                                    _centrocosto.Tag = SIDCentroSubCostoLetto
                                End If
                                ImageComboCentriSubCosto.AddItem(_centrocosto)
                                ' Example: if the rows read are X, then the GUID_SISTEMA row, then
                                ' Y, and SIDCentroSubCosto is the GUID_SISTEMA value, index 1 is
                                ' selected and shows the "not defined" text.
                                If SIDCentroSubCostoLetto = SIDCentroSubCosto Then ImageComboCentriSubCosto.SelectedIndex = i
                                i += 1
                            Loop
                        End If
                        .Close()
                    End With
                    ' ****************************************
                    ' COMBO DEI CENTRI SUBSUBCOSTO
                    ' ****************************************
                    i = 0
                    ' The third-level combo is cleared only here. If the second-level query fails,
                    ' this combo keeps whatever items it already held.
                    ImageComboCentriSubSubCosto.Clear()
                    Stringa = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                    Stringa = Stringa & " from CentriSubSubCosto"
                    Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Stringa = Stringa & "   and SIDCentroCosto = @SIDCentroCosto"
                    ' The third level is keyed by organization, first level and second level
                    ' together, using the stored properties, so it lists children of that exact
                    ' pair.
                    Stringa = Stringa & "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                    Stringa = Stringa & "  order by DescrizioneCentroSubSubCosto"
                    Errore = False
                    Comando = New SqlCommand(Stringa, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                    Comando.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)
                    Try
                        ReadRecord = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        Dim _descrizionErrore As String = ex.Message
                    End Try
                    If Not Errore Then
                        With ReadRecord
                            If .HasRows Then
                                Do While .Read
                                    SIDCentroSubSubCostoLetto = .GetGuid(0)
                                    DescrCentroSubSubCosto = Trim(.GetString(1))
                                    _centrocosto = New LanleRix.ImageControls.ImageControlItem()
                                    _centrocosto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                    ' As at the second level, the GUID_SISTEMA row is relabelled
                                    ' with the localized "third level not defined" text and not
                                    ' excluded.
                                    If SIDCentroSubSubCostoLetto = GUID_SISTEMA Then
                                        _centrocosto.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                        _centrocosto.Tag = GUID_SISTEMA
                                    Else
                                        _centrocosto.Text = DescrCentroSubSubCosto
                                        _centrocosto.Tag = SIDCentroSubSubCostoLetto
                                    End If
                                    ImageComboCentriSubSubCosto.AddItem(_centrocosto)
                                    If SIDCentroSubSubCostoLetto = SIDCentroSubSubCosto Then ImageComboCentriSubSubCosto.SelectedIndex = i
                                    i += 1
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        ' Third-level failure: a single access-denied item with no Tag is added at
                        ' index 0 and selected, and all three combos are disabled.
                        _centrocosto = New LanleRix.ImageControls.ImageControlItem()
                        _centrocosto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                        _centrocosto.Text = My.Resources.ACCESSO_NEGATO
                        ImageComboCentriSubSubCosto.AddItem(_centrocosto)
                        ImageComboCentriSubSubCosto.SelectedIndex = 0
                        ImageComboCentriCosto.Enabled = False
                        ImageComboCentriSubCosto.Enabled = False
                        ImageComboCentriSubSubCosto.Enabled = False
                    End If
                Else
                    ' Second-level failure: the just-cleared subcost combo gets one access-denied
                    ' item at index 0. The first two combos are disabled. The third combo is
                    ' neither cleared, reloaded nor disabled in this branch.
                    _centrocosto = New LanleRix.ImageControls.ImageControlItem()
                    _centrocosto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    _centrocosto.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboCentriSubCosto.AddItem(_centrocosto)
                    ImageComboCentriSubCosto.SelectedIndex = 0
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                End If
            Else
                ' First-level failure: the fixed entry already occupies index 0 and i is 1, so the
                ' access-denied item lands at index 1 and is selected. The lower combos are not
                ' reloaded.
                _centrocosto = New LanleRix.ImageControls.ImageControlItem()
                _centrocosto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                _centrocosto.Text = My.Resources.ACCESSO_NEGATO
                ImageComboCentriCosto.AddItem(_centrocosto)
                ImageComboCentriCosto.SelectedIndex = i
                ImageComboCentriCosto.Enabled = False
            End If
            ' Close is reached only on paths where Open succeeded.
            Connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fills the contract, priority and coverage combos and the contract-status label, then calls
    ''' DisegnaGrafico. Priorities and coverages are filtered by the stored SIDContratto, not by the
    ''' contract combo's selection. Each combo is built with two queries: first the fixed
    ''' GUID_SISTEMA row, then the remaining rows sorted by description. For the selected contract
    ''' and priority, the row's values are copied into the control's properties.
    ''' </summary>
    Public Sub CaricaContratti()
        ' Riempie le Liste dei Contratti
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ReadRecord As SqlDataReader
        Dim Stringa As String = ""
        Dim Errore As Boolean
        Dim SIDContrattoLetto As Guid
        ' These locals keep the current row's values until the row proves to be the selected
        ' contract. At that point they are copied into TipoContratto, DataScadenzaContratto,
        ' NumeroTicketUsati and NumeroTicketMax.
        Dim TipoContrattoLetto As Byte
        Dim Scadecontratto As Date
        Dim Contrattousato As Integer
        Dim Contrattomax As Integer
        Dim SIDPrioritàLetta As Guid
        Dim MinutiResponseLetti As Integer
        Dim MinutiFixLetti As Integer
        Dim SIDCoperturaLetta As Guid
        Dim DescrContratto As String = ""
        ' Controllo se ci sono i privilegi
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' An Open failure skips the whole method body. Combos, labels and the DisegnaGrafico call
        ' are all left untouched.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Dim _descrizioneErrore As String = ex.Message
        End Try
        If Not Errore Then
            ' i tracks the combo index of the next contract item so the stored SIDContratto can be
            ' selected as it is added.
            Dim i As Integer = 0
            ' ****************************************************
            ' COMBO DEI CONTRATTI
            ' ****************************************************
            ImageComboContratti.Clear()
            ' Il cod 1 corrisponde al contratto libero ed è fisso
            Stringa = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            ' This first query asks only for the system contract, whose identifier is
            ' GUID_SISTEMA, within the current organization.
            Stringa = Stringa & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            Stringa = Stringa & " from Contratti"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDContratto = @SIDSistema"
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizionErrore As String = ex.Message
            End Try
            If Not Errore Then
                With ReadRecord
                    If .HasRows Then
                        ' Only a single Read is done, so one row at most is taken from this
                        ' result. When present, it becomes index 0 of the contract combo.
                        .Read()
                        SIDContrattoLetto = .GetGuid(0)
                        DescrContratto = Trim(.GetString(1))
                        ' The typed getters need non-NULL values of matching SQL types: tinyint
                        ' for the type, datetime for the expiry date and int for both ticket
                        ' counters.
                        TipoContrattoLetto = .GetByte(2)
                        Scadecontratto = .GetDateTime(3)
                        Contrattousato = .GetInt32(4)
                        Contrattomax = .GetInt32(5)
                        Dim _contratto As New LanleRix.ImageControls.ImageControlItem
                        _contratto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                        _contratto.Text = DescrContratto
                        _contratto.Tag = SIDContrattoLetto
                        ImageComboContratti.AddItem(_contratto)
                        ' Copying these four values only on a match means the status label below
                        ' describes the stored contract. If no row matches, the properties keep
                        ' whatever values they held before the call.
                        If SIDContrattoLetto = SIDContratto Then
                            ImageComboContratti.SelectedIndex = i
                            TipoContratto = TipoContrattoLetto
                            DataScadenzaContratto = Scadecontratto
                            NumeroTicketUsati = Contrattousato
                            NumeroTicketMax = Contrattomax
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A failure of the system-contract query adds an access-denied item tagged with
                ' the stored SIDContratto at index 0, selects it and disables the combo.
                Dim _contratto As New LanleRix.ImageControls.ImageControlItem
                _contratto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                _contratto.Text = My.Resources.ACCESSO_NEGATO
                _contratto.Tag = SIDContratto
                ImageComboContratti.AddItem(_contratto)
                ImageComboContratti.SelectedIndex = 0
                ImageComboContratti.Enabled = False
            End If
            ' i becomes 1 before the second query to reserve index 0 for the system-contract
            ' entry.
            i += 1
            ' il resto varia da organizzazione ad organizzazione
            Stringa = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            Stringa = Stringa & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            Stringa = Stringa & " from Contratti"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system contract is excluded here because the first query already added it.
            Stringa = Stringa & "   and SIDContratto <> @SIDSistema"
            Stringa = Stringa & " order by DescrizioneContratto"
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizione As String = ex.Message
            End Try
            If Not Errore Then
                With ReadRecord
                    If .HasRows Then
                        ' Worked example: with the system contract at index 0, the rows read here
                        ' get indexes 1, 2 and so on. If the second row matches SIDContratto, i is
                        ' 2 and the four contract properties come from that row.
                        Do While .Read
                            SIDContrattoLetto = .GetGuid(0)
                            DescrContratto = Trim(.GetString(1))
                            TipoContrattoLetto = .GetByte(2)
                            Scadecontratto = .GetDateTime(3)
                            Contrattousato = .GetInt32(4)
                            Contrattomax = .GetInt32(5)
                            Dim _contratto As New LanleRix.ImageControls.ImageControlItem
                            _contratto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                            _contratto.Text = DescrContratto
                            _contratto.Tag = SIDContrattoLetto
                            ImageComboContratti.AddItem(_contratto)
                            If SIDContrattoLetto = SIDContratto Then
                                ImageComboContratti.SelectedIndex = i
                                TipoContratto = TipoContrattoLetto
                                DataScadenzaContratto = Scadecontratto
                                NumeroTicketUsati = Contrattousato
                                NumeroTicketMax = Contrattomax
                            End If
                            i += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' On failure, the access-denied item is appended after any entry from the first
                ' query. Count - 1 is its own index whether the combo held zero or one item
                ' before.
                Dim _contratto As New LanleRix.ImageControls.ImageControlItem
                _contratto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                _contratto.Text = My.Resources.ACCESSO_NEGATO
                _contratto.Tag = SIDContratto
                ImageComboContratti.AddItem(_contratto)
                ImageComboContratti.SelectedIndex = ImageComboContratti.Items.Count - 1
                ImageComboContratti.Enabled = False
            End If
            ' Scrive il tipo di contratto
            If Trim(TipoContratto) <> "" Then
                ' Type 0 always shows the "no expiry" text in black, with no check of date or
                ' tickets.
                If TipoContratto = 0 Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If
                If TipoContratto = 1 Then
                    ' Only date parts are compared. An expiry equal to today still counts as
                    ' active and is shown in black. An expiry of yesterday is shown in red as
                    ' expired, followed by the date formatted with FormatoDataLunga_internal.
                    If DataScadenzaContratto.Date < Date.Today Then
                        ' se la data è passata
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If TipoContratto = 2 Then
                    ' Type 2 compares the ticket counters. With 10 used of 10, or more, the red
                    ' "tickets terminated" text is shown. With 3 used of 10, the black text embeds
                    ' 3 and 10. A maximum of 0 always gives the terminated text, since no count is
                    ' negative.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        ' Se sono finiti i contatti lo scrive
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        ' Altrimenti dice quanti sono stati usati 
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                ' Se non ci sono i privilegi
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red
            End If
            ' Index counting restarts for the priority combo.
            i = 0
            ' ****************************************************
            ' COMBO DELLE PRIORITA'
            ' ****************************************************
            ImageComboTipiPriorità.Clear()
            ' Il cod 1 corrisponde alla priorità libera ed è fisso
            Stringa = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            Stringa = Stringa & " from ContrattiTipiPriorità"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDContratto = @SIDContratto"
            Stringa = Stringa & "   and SIDPriorità = @SIDSistema"
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizioneErrore As String = ex.Message
            End Try
            If Not Errore Then
                With ReadRecord
                    If .HasRows Then
                        .Read()
                        SIDPrioritàLetta = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        ' GetInt16 requires smallint columns. The values are widened into the
                        ' Integer locals.
                        MinutiResponseLetti = .GetInt16(2)
                        MinutiFixLetti = .GetInt16(3)
                        Dim DaAggiungere As New LanleRix.ImageControls.ImageControlItem
                        DaAggiungere.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                        DaAggiungere.Text = DescrizionePriorità
                        DaAggiungere.Tag = SIDPrioritàLetta
                        ImageComboTipiPriorità.AddItem(DaAggiungere)
                        ' MinutiResponse and MinutiFix change only when the stored SIDPriorità is
                        ' found among the rows. Otherwise they keep their earlier values, and
                        ' those values reach the minute labels below.
                        If SIDPrioritàLetta = SIDPriorità Then
                            ImageComboTipiPriorità.SelectedIndex = i
                            ' C'è bisogno di questi valori per calcolare la Data e Ora di Risoluzione e di Fix
                            MinutiResponse = MinutiResponseLetti
                            MinutiFix = MinutiFixLetti
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A failed system-priority query disables the contract combo as well as the
                ' priority combo. The access-denied priority item carries the stored SIDPriorità
                ' as its Tag.
                ImageComboContratti.Enabled = False
                Dim _priorità As New LanleRix.ImageControls.ImageControlItem
                _priorità.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                _priorità.Text = My.Resources.ACCESSO_NEGATO
                _priorità.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(_priorità)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False
            End If
            ' i becomes 1 to reserve index 0 for the system-priority entry before the remaining
            ' priorities are read.
            i += 1
            ' Questa parte varia dal cliente al cliente
            Stringa = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            Stringa = Stringa & " from ContrattiTipiPriorità"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDContratto = @SIDContratto"
            ' The system priority is excluded because the first query already added it.
            Stringa = Stringa & "   and SIDPriorità <> @SIDSistema"
            Stringa = Stringa & " order by DescrizionePriorità"
            ' Se ci sono successive aggiunge le varie priorità disponibili per il contratto
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizioneErrore As String = ex.Message
            End Try
            If Not Errore Then
                With ReadRecord
                    If .HasRows Then
                        Do While .Read
                            SIDPrioritàLetta = .GetGuid(0)
                            DescrizionePriorità = Trim(.GetString(1))
                            MinutiResponseLetti = .GetInt16(2)
                            MinutiFixLetti = .GetInt16(3)
                            Dim DaAggiungere As New LanleRix.ImageControls.ImageControlItem
                            DaAggiungere.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                            DaAggiungere.Text = DescrizionePriorità
                            DaAggiungere.Tag = SIDPrioritàLetta
                            ImageComboTipiPriorità.AddItem(DaAggiungere)
                            If SIDPrioritàLetta = SIDPriorità Then
                                ' Example: with the system priority at index 0, if the first row
                                ' here matches SIDPriorità, i is 1 and that row's response and fix
                                ' minutes become MinutiResponse and MinutiFix.
                                ImageComboTipiPriorità.SelectedIndex = i
                                ' C'è bisogno di questi valori per calcolare la Data e Ora di Risoluzione e di Fix
                                MinutiResponse = MinutiResponseLetti
                                MinutiFix = MinutiFixLetti
                            End If
                            i += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Same failure handling as the first priority query: the contract combo is
                ' disabled too. Count - 1 selects the denied item just appended.
                ImageComboContratti.Enabled = False
                Dim _priorità As New LanleRix.ImageControls.ImageControlItem
                _priorità.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                _priorità.Text = My.Resources.ACCESSO_NEGATO
                _priorità.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(_priorità)
                ImageComboTipiPriorità.SelectedIndex = ImageComboTipiPriorità.Items.Count - 1
                ImageComboTipiPriorità.Enabled = False
            End If
            ' The minute labels are written after both priority queries. They show the values of
            ' the matched priority, or the previous property values if nothing matched or a query
            ' failed.
            LabelMinutiResponse1.Text = MinutiResponse
            LabelMinutiFix1.Text = MinutiFix
            ' Index counting restarts for the coverage combo.
            i = 0
            ' ****************************************************
            ' COMBO DELLE COPERTURE
            ' ****************************************************
            ImageComboTipiCopertura.Clear()
            ' Il cod 1 corrisponde alla copertura NBD ed è fisso
            Stringa = "Select SIDCopertura, DescrizioneCopertura"
            Stringa = Stringa & " from ContrattiTipiCopertura"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDContratto = @SIDContratto"
            Stringa = Stringa & "   and SIDCopertura = @SIDSistema"
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizioneErrore As String = ex.Message
            End Try
            If Not Errore Then
                With ReadRecord
                    If .HasRows Then
                        .Read()
                        SIDCoperturaLetta = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))
                        Dim _copertura As New LanleRix.ImageControls.ImageControlItem
                        _copertura.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                        _copertura.Text = DescrizioneCopertura
                        _copertura.Tag = SIDCoperturaLetta
                        ImageComboTipiCopertura.AddItem(_copertura)
                        ' A matching coverage only sets the combo selection. Unlike contract and
                        ' priority, no other property is copied from the row.
                        If SIDCoperturaLetta = SIDCopertura Then
                            ImageComboTipiCopertura.SelectedIndex = i
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A failed coverage query also disables the contract combo. The denied item is
                ' tagged with the stored SIDCopertura.
                ImageComboContratti.Enabled = False
                Dim Copertura As New LanleRix.ImageControls.ImageControlItem
                Copertura.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                Copertura.Text = My.Resources.ACCESSO_NEGATO
                Copertura.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(Copertura)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If
            ' i becomes 1 to reserve index 0 for the system-coverage entry.
            i += 1
            ' Questa parte varia dal cliente al cliente
            Stringa = "Select SIDCopertura, DescrizioneCopertura"
            Stringa = Stringa & " from ContrattiTipiCopertura"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDContratto = @SIDContratto"
            Stringa = Stringa & "   and SIDCopertura <> @SIDSistema"
            Stringa = Stringa & " order by DescrizioneCopertura"
            ' Se ci sono successive aggiunge le varie coperture disponibili per il contratto
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizione As String = ex.Message
            End Try
            If Not Errore Then
                With ReadRecord
                    If .HasRows Then
                        Do While .Read
                            SIDCoperturaLetta = .GetGuid(0)
                            DescrizioneCopertura = Trim(.GetString(1))
                            Dim _copertura As New LanleRix.ImageControls.ImageControlItem
                            _copertura.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                            _copertura.Text = DescrizioneCopertura
                            _copertura.Tag = SIDCoperturaLetta
                            ImageComboTipiCopertura.AddItem(_copertura)
                            If SIDCoperturaLetta = SIDCopertura Then
                                ' Example: if the third row read here matches SIDCopertura, i is 3
                                ' (index 0 plus two earlier rows) and that entry is selected.
                                ImageComboTipiCopertura.SelectedIndex = i
                            End If
                            i += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Count - 1 selects the denied item just appended, after any system-coverage entry
                ' from the first query.
                ImageComboContratti.Enabled = False
                Dim _copertura As New LanleRix.ImageControls.ImageControlItem
                _copertura.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                _copertura.Text = My.Resources.ACCESSO_NEGATO
                _copertura.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(_copertura)
                ImageComboTipiCopertura.SelectedIndex = ImageComboTipiCopertura.Items.Count - 1
                ImageComboTipiCopertura.Enabled = False
            End If
            ' DisegnaGrafico receives the stored organization, contract and coverage identifiers,
            ' not the combo selections. It runs whenever the connection opened, even if some
            ' queries failed.
            Me.DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)
            ' Closed only on the path where Open succeeded. All readers were already closed before
            ' this point.
            Connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fills the support-group combo using the same pattern as the first cost-center level. A fixed
    ''' "not defined" entry tagged with GUID_SISTEMA sits at index 0, followed by the organization's
    ''' groups sorted by description. The stored SIDGruppoSupporto decides the selection.
    ''' </summary>
    Public Sub CaricaGruppiSupporto()
        ' Riempie la Lista dei Gruppi di Supporto
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ReadRecord As SqlDataReader
        Dim Stringa As String = ""
        Dim Errore As Boolean
        Dim SIDgruppo As Guid
        Dim DescrGruppo As String = ""
        ' Controllo se ci sono i privilegi
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' If Open fails, the method returns with the support-group combo unchanged.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Dim _descrizioneErrore As String = ex.Message
        End Try
        If Not Errore Then
            Dim i As Integer = 0
            ' ****************************************
            ' COMBO DEL GRUPPO DI SUPPORTO
            ' ****************************************
            ImageComboGruppiSupporto.Clear()
            Dim _gruppo As New LanleRix.ImageControls.ImageControlItem()
            _gruppo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO))
            _gruppo.Text = My.Resources.Gruppo_di_supporto_non_definito
            _gruppo.Tag = GUID_SISTEMA
            ImageComboGruppiSupporto.AddItem(_gruppo)
            ' The fixed entry is selected when no real group is stored, meaning SIDGruppoSupporto
            ' equals GUID_SISTEMA.
            If SIDGruppoSupporto = GUID_SISTEMA Then ImageComboGruppiSupporto.SelectedIndex = i
            i += 1
            Stringa = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            Stringa = Stringa & " from GruppiSupporto"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' GUID_SISTEMA is excluded from the query because the fixed entry at index 0 already
            ' represents it.
            Stringa = Stringa & "   and SIDGruppoSupporto <> @SIDSistema"
            Stringa = Stringa & " order by DescrizioneGruppoSupporto"
            Errore = False
            Comando = New SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                ReadRecord = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim _descrizionErrore As String = ex.Message
            End Try
            If Not Errore Then
                With ReadRecord
                    If .HasRows Then
                        Do While .Read
                            ' GetGuid and GetString need non-NULL values. Trim strips padding from
                            ' the group description.
                            SIDgruppo = .GetGuid(0)
                            DescrGruppo = Trim(.GetString(1))
                            _gruppo = New LanleRix.ImageControls.ImageControlItem()
                            _gruppo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO))
                            _gruppo.Text = DescrGruppo
                            _gruppo.Tag = SIDgruppo
                            ImageComboGruppiSupporto.AddItem(_gruppo)
                            ' Example: if the second group read matches SIDGruppoSupporto, i is 2
                            ' and that item is selected. If none matches and the stored value is
                            ' not GUID_SISTEMA, no selection is set here.
                            If SIDgruppo = SIDGruppoSupporto Then ImageComboGruppiSupporto.SelectedIndex = i
                            i += 1
                        Loop
                    End If
                    ' The reader is closed before the connection is closed below.
                    .Close()
                End With
            Else
                ' Query failure: i is 1, so the access-denied item, which has no Tag, lands at
                ' index 1 after the fixed entry and is selected. The combo is then disabled.
                _gruppo = New LanleRix.ImageControls.ImageControlItem()
                _gruppo.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO))
                _gruppo.Text = My.Resources.ACCESSO_NEGATO
                ImageComboGruppiSupporto.AddItem(_gruppo)
                ImageComboGruppiSupporto.SelectedIndex = i
                ImageComboGruppiSupporto.Enabled = False
            End If
            ' Reached only when Open succeeded.
            Connessione.Close()
        End If
    End Sub
#End Region
End Class

' Reloads the control's image combo boxes from SQL Server: hardware types, suppliers, support
' groups, contracts, contract priorities, contract coverages and first-level cost centres, each
' read from its own table and filtered by the current organisation. RefreshHardware opens one
' connection and runs the queries in sequence on it, closing each reader before the next command
' executes. For most lists a fixed placeholder tagged ModuloFunzioni.GUID_SISTEMA comes first; for
' contracts, priorities and coverages the row stored under that identifier is read from the
' database instead. In each list, the row matching the control's stored identifier becomes the
' selection. The chosen contract and priority also fill member fields that drive the contract
' status label and the minute labels. A configuration value can then hide the SLA tab and the
' support-group controls.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class CreaHardwareMultiplo300
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the control's stored identifiers (SIDOrganizzazione, SIDTipoHardware, SIDFornitore,
    ''' SIDGruppoSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDCentroCosto) and the
    ''' connection settings, so these must be set before it is called. It writes back only the
    ''' contract details and the two minute values, and only when a matching row is found. Otherwise
    ''' those members keep whatever they held before.
    ''' </summary>
    Public Sub RefreshHardware()

        ' The stored-procedure helper is used here only to build the connection string from the
        ' server and database names.
        Dim SP300 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Raised before any combo is cleared or filled and held for the whole load; the outer
        ' Finally lowers it on every exit path.
        FinestraInCaricamento = True

        ' The outer Try exists so that the loading flag is reset even when an exception escapes
        ' the database code or the configuration step.
        Try
        ' All loading needs a non-negative timeout and non-empty server and database names. When
        ' any check fails nothing is queried, the combos keep their previous contents, and only
        ' the configuration step at the end runs.
        If ConnectionTimeOut_internal >= 0 And NomeServer_internal <> "" And NomeDataBase_internal <> "" Then

            ' The connection is created before the inner Try, so the Finally block below can
            ' dispose it whatever happens after this point.
            Dim Connessione As New SqlConnection(SP300.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim Errore As Boolean
            Dim Comando As SqlCommand
            Dim RecordSet As SqlDataReader = Nothing
            Dim SIDLocale As Guid
            Dim SIDContrattoPerComboContratto As Guid
            Dim SIDPrioritàPerImageComboTipiPriorità As Guid
            Dim SIDCoperturaPerImageComboTipiCopertura As Guid
            Dim SIDCentroCostoLocale As Guid
            Dim TipoContrattoLocale As Byte
            Dim DataScadenzaContrattoLocale As Date
            Dim NumeroTicketUsatiLocale As Integer
            Dim NumeroTicketMaxLocale As Integer
            Dim MinutiResponseLocale As Integer
            Dim MinutiFixLocale As Integer
            Dim ImageItem As ImageControlItem
            Dim TempIndex As Integer

            Try

            Try

                ' A failed open only sets Errore. The message is captured in a local and otherwise
                ' discarded, so the caller gets no exception and no report.
                Connessione.Open()

            Catch ex As Exception

                Errore = True
                Dim Saltatore As String = ex.Message

            End Try

            ' The combos are cleared only inside this branch, so when the connection cannot be
            ' opened every list still shows the items from the previous refresh.
            If Errore = False Then
                TempIndex = 0

                ' The producer and model combos are emptied here together with the types combo and
                ' later receive only their placeholder; this method loads no rows into them.
                ImageComboTipiHardware.Clear()
                ImageComboProduttoriHardware.Clear()
                ImageComboModelliHardware.Clear()

                ' The placeholder's icon comes from the same lookup used for each type row below,
                ' and the result, kept in the member TipoIcona, is used as an index into
                ' ImageListDinamica.
                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDLocale)

                ImageItem = New ImageControlItem
                ImageItem.Image = Icone_internal.ImageListDinamica.Images(TipoIcona)

                ImageItem.Text = My.Resources.Tipo_non_definito
                ' The placeholder is tagged with GUID_SISTEMA, and the query below excludes that
                ' identifier, so no database row duplicates the placeholder.
                ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                ImageComboTipiHardware.AddItem(ImageItem)
                ' Selecting the placeholder first means the combo stays on it when no row matches
                ' SIDTipoHardware.
                ImageComboTipiHardware.SelectedIndex = 0

                ' TempIndex tracks the combo index the next added item will get. With the
                ' placeholder at 0 it becomes 1, so the first database row lands at index 1; if
                ' the third row matches SIDTipoHardware, TempIndex is 3 when SelectedIndex is set.
                TempIndex = TempIndex + 1
                'END Nullo

                StringaSQL = "Select SIDTipoHardware, DescrizioneTipoHardware"
                StringaSQL += " from TipiHardware"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDTipoHardware <> @GuidSistema"
                StringaSQL += " order by DescrizioneTipoHardware"
                Errore = False
                ' Each query builds a new command on the same open connection and binds the
                ' organisation and system identifier as parameters rather than concatenating them
                ' into the SQL text.
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    ' Only the execution of the query is guarded here; a failure is handled by the
                    ' Else branch below, which shows ACCESSO_NEGATO.
                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        ' An empty result skips the loop and leaves the placeholder alone in the
                        ' list, still selected.
                        If .HasRows = True Then
                            Do While .Read = True

                                ' Column ordinals follow the SELECT list. GetString and GetGuid
                                ' throw on a NULL value. These reads sit outside the Try, so such
                                ' a row ends the whole method. The reader and connection are still
                                ' released and FinestraInCaricamento is cleared.
                                SIDLocale = .GetGuid(0)
                                DescrizioneTipoHardware = .GetString(1)
                                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDLocale)

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(TipoIcona)

                                ImageItem.Text = DescrizioneTipoHardware
                                ImageItem.Tag = SIDLocale

                                ImageComboTipiHardware.AddItem(ImageItem)

                                ' Identifiers are compared through their string forms. A match
                                ' moves the selection to the index just used, and a later match
                                ' would override an earlier one.
                                If SIDLocale.ToString = SIDTipoHardware.ToString Then
                                    ImageComboTipiHardware.SelectedIndex = TempIndex
                                End If

                                TempIndex = TempIndex + 1

                            Loop
                        End If

                        ' The reader is closed before the next ExecuteReader on this connection,
                        ' since an open reader blocks further commands on the same connection
                        ' unless multiple active result sets are enabled. Setting RecordSet to
                        ' Nothing then keeps the Finally block from closing it a second time.
                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ' When the query fails, an ACCESSO_NEGATO item tagged with the stored
                    ' SIDTipoHardware is appended after the placeholder and the combo is disabled.
                    ' Because SelectedIndex is set to 0, the placeholder, not this item, stays
                    ' selected.
                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDTipoHardware

                    ImageComboTipiHardware.AddItem(ImageItem)
                    ImageComboTipiHardware.SelectedIndex = 0

                    ImageComboTipiHardware.Enabled = False

                End If

                ' The producer and model combos each receive one placeholder that borrows the
                ' image of the currently selected hardware type. The types combo always has a
                ' selection here, because index 0 was selected above.
                TempIndex = 0

                ImageItem = New ImageControlItem
                ImageItem.Image = ImageComboTipiHardware.SelectedItem.Image

                ImageItem.Text = My.Resources.Produttore_non_definito
                ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                ImageComboProduttoriHardware.AddItem(ImageItem)
                ImageComboProduttoriHardware.SelectedIndex = 0

                ImageItem = New ImageControlItem
                ImageItem.Image = ImageComboTipiHardware.SelectedItem.Image

                ImageItem.Text = My.Resources.Modello_non_definito
                ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                ImageComboModelliHardware.AddItem(ImageItem)
                ImageComboModelliHardware.SelectedIndex = 0

                TempIndex = 0

                ' Suppliers follow the same pattern as hardware types: placeholder at index 0
                ' tagged GUID_SISTEMA, then rows ordered by description, with the one matching
                ' SIDFornitore selected.
                ImageComboFornitori.Clear()

                ImageItem = New ImageControlItem
                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)

                ImageItem.Text = My.Resources.Fornitore_non_definito
                ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                ImageComboFornitori.AddItem(ImageItem)
                ImageComboFornitori.SelectedIndex = 0

                TempIndex = TempIndex + 1
                'END Nullo

                StringaSQL = "Select SIDFornitore, DescrizioneFornitore"
                StringaSQL += " from Fornitori"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDFornitore <> @GuidSistema"
                StringaSQL += " order by DescrizioneFornitore"
                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            Do While .Read = True

                                SIDLocale = .GetGuid(0)
                                ' Supplier descriptions are trimmed before display, unlike
                                ' hardware type descriptions above and cost-centre descriptions
                                ' below.
                                DescrizioneFornitore = Trim(.GetString(1))

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)

                                ImageItem.Text = DescrizioneFornitore
                                ImageItem.Tag = SIDLocale

                                ImageComboFornitori.AddItem(ImageItem)

                                If SIDLocale.ToString = SIDFornitore.ToString Then
                                    ImageComboFornitori.SelectedIndex = TempIndex
                                End If

                                TempIndex = TempIndex + 1

                            Loop
                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ' On failure the supplier-specific denied icon is used and the item carries
                    ' the stored SIDFornitore as its tag; the combo is then disabled with the
                    ' placeholder still selected.
                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDFornitore

                    ImageComboFornitori.AddItem(ImageItem)
                    ImageComboFornitori.SelectedIndex = 0

                    ImageComboFornitori.Enabled = False

                End If

                TempIndex = 0

                ' Support groups repeat the same steps, matched against SIDGruppoSupporto, with
                ' their own icons for normal and denied items.
                ImageComboGruppiSupporto.Clear()

                ImageItem = New ImageControlItem
                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                ImageItem.Text = My.Resources.Gruppo_di_supporto_non_definito
                ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                ImageComboGruppiSupporto.AddItem(ImageItem)
                ImageComboGruppiSupporto.SelectedIndex = 0

                TempIndex = TempIndex + 1
                'END Nullo

                StringaSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
                StringaSQL += " from GruppiSupporto"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDGruppoSupporto <> @GuidSistema"
                StringaSQL += " order by DescrizioneGruppoSupporto"
                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            Do While .Read = True

                                SIDLocale = .GetGuid(0)
                                DescrizioneGruppoSupporto = Trim(.GetString(1))

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                                ImageItem.Text = DescrizioneGruppoSupporto
                                ImageItem.Tag = SIDLocale

                                ImageComboGruppiSupporto.AddItem(ImageItem)

                                If SIDLocale.ToString = SIDGruppoSupporto.ToString Then
                                    ImageComboGruppiSupporto.SelectedIndex = TempIndex
                                End If

                                TempIndex = TempIndex + 1

                            Loop
                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDGruppoSupporto

                    ImageComboGruppiSupporto.AddItem(ImageItem)
                    ImageComboGruppiSupporto.SelectedIndex = 0

                    ImageComboGruppiSupporto.Enabled = False

                End If

                TempIndex = 0

                ' The contracts list has no fixed placeholder. Instead, the contract stored under
                ' GUID_SISTEMA for this organisation is read from Contratti and, if present,
                ' becomes item 0.
                ImageComboContratti.Clear()

                'NULL
                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @GuidSistema"

                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            ' Only the first row is read. The typed getters do no conversion, so
                            ' TipoContratto must be tinyint, the expiry a datetime and the ticket
                            ' counts int, or the call throws.
                            .Read()
                            SIDContrattoPerComboContratto = .GetGuid(0)
                            DescrizioneContratto = Trim(.GetString(1))
                            TipoContrattoLocale = .GetByte(2)
                            DataScadenzaContrattoLocale = .GetDateTime(3)
                            NumeroTicketUsatiLocale = .GetInt32(4)
                            NumeroTicketMaxLocale = .GetInt32(5)

                            ImageItem = New ImageControlItem
                            ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)

                            ImageItem.Text = DescrizioneContratto
                            ImageItem.Tag = SIDContrattoPerComboContratto

                            ImageComboContratti.AddItem(ImageItem)

                            ' When this row is the stored contract, its type, expiry date and
                            ' ticket counts are copied into the member fields that the status
                            ' label reads below.
                            If SIDContrattoPerComboContratto.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = TempIndex
                                TipoContratto = TipoContrattoLocale
                                DataScadenzaContratto = DataScadenzaContrattoLocale
                                NumeroTicketUsati = NumeroTicketUsatiLocale
                                NumeroTicketMax = NumeroTicketMaxLocale
                            End If

                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ' If the first contracts query fails, the denied item becomes index 0 and the
                    ' combo is disabled. The second query still runs and may append rows to the
                    ' disabled combo.
                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDContratto

                    ImageComboContratti.AddItem(ImageItem)
                    ImageComboContratti.SelectedIndex = 0

                    ImageComboContratti.Enabled = False

                End If

                ' TempIndex is advanced to 1 whether or not the system contract row was found, so
                ' the indexes assigned in the loop below count one item as already present at
                ' index 0.
                TempIndex = TempIndex + 1
                'END Nullo

                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto <> @GuidSistema"
                StringaSQL += " order by DescrizioneContratto"
                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            ' Each remaining contract is read with all six columns, so that a row
                            ' matching SIDContratto can replace the member fields; non-matching
                            ' rows only contribute a combo item.
                            Do While .Read = True

                                SIDContrattoPerComboContratto = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                TipoContrattoLocale = .GetByte(2)
                                DataScadenzaContrattoLocale = .GetDateTime(3)
                                NumeroTicketUsatiLocale = .GetInt32(4)
                                NumeroTicketMaxLocale = .GetInt32(5)

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)

                                ImageItem.Text = DescrizioneContratto
                                ImageItem.Tag = SIDContrattoPerComboContratto

                                ImageComboContratti.AddItem(ImageItem)

                                If SIDContrattoPerComboContratto.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = TempIndex
                                    TipoContratto = TipoContrattoLocale
                                    DataScadenzaContratto = DataScadenzaContrattoLocale
                                    NumeroTicketUsati = NumeroTicketUsatiLocale
                                    NumeroTicketMax = NumeroTicketMaxLocale
                                End If
                                TempIndex = TempIndex + 1

                            Loop
                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDContratto

                    ImageComboContratti.AddItem(ImageItem)
                    ImageComboContratti.SelectedIndex = 0

                    ImageComboContratti.Enabled = False

                End If

                ' The label depends on the contract fields as they stand after both queries. Trim
                ' turns TipoContratto into text, and an empty result shows ACCESSO_NEGATO in red.
                ' A value other than 0, 1 or 2 leaves the label unchanged.
                If Trim(TipoContratto) <> "" Then
                    ' Type 0 shows Contratto_senza_scadenza in black, with no date or ticket
                    ' check.
                    If TipoContratto = 0 Then
                        LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                        LabelTipoContratto.ForeColor = Color.Black

                    End If
                    If TipoContratto = 1 Then
                        ' Only the date part is compared with today, so a contract whose expiry is
                        ' today still counts as active. Example: expiry yesterday gives
                        ' Contratto_scaduto_il in red followed by the date in
                        ' FormatoDataLunga_internal; expiry today or later gives
                        ' Contratto_attivo_Scade_il in black.
                        If DataScadenzaContratto.Date < Date.Today Then
                            LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                            LabelTipoContratto.ForeColor = Color.Red
                        Else
                            LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                            LabelTipoContratto.ForeColor = Color.Black
                        End If

                    End If
                    If TipoContratto = 2 Then
                        ' Type 2 counts tickets. Example: 10 used of 10 meets the >= test and
                        ' shows Contratto_a_consumo_scaduto_ticket_assistenza_terminati in red; 3
                        ' used of 10 shows the Contratto_a_consumo_usati text with 3 and 10
                        ' inserted, in black.
                        If NumeroTicketUsati >= NumeroTicketMax Then
                            LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                            LabelTipoContratto.ForeColor = Color.Red
                        Else
                            LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                            LabelTipoContratto.ForeColor = Color.Black
                        End If

                    End If

                Else
                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = Color.Red

                End If

                'Priorità -------------------------------------------------------------------------------------
                TempIndex = 0

                ' Priorities are read from ContrattiTipiPriorità for the stored SIDContratto, not
                ' for whatever the contracts combo shows. As with contracts, the system row comes
                ' first if it exists.
                ImageComboTipiPriorità.Clear()

                'NULL
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDPriorità = @GuidSistema"

                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            .Read()
                            SIDPrioritàPerImageComboTipiPriorità = .GetGuid(0)
                            DescrizionePriorità = Trim(.GetString(1))
                            ' The two minute columns are read with GetInt16, so they must be
                            ' smallint; the values widen into Integer locals.
                            MinutiResponseLocale = .GetInt16(2)
                            MinutiFixLocale = .GetInt16(3)

                            ImageItem = New ImageControlItem
                            ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)

                            ImageItem.Text = DescrizionePriorità
                            ImageItem.Tag = SIDPrioritàPerImageComboTipiPriorità

                            ImageComboTipiPriorità.AddItem(ImageItem)

                            ' A match copies the two minute values into the members shown by the
                            ' labels after both priority queries.
                            If SIDPrioritàPerImageComboTipiPriorità.ToString = SIDPriorità.ToString Then
                                ImageComboTipiPriorità.SelectedIndex = TempIndex
                                MinutiResponse = MinutiResponseLocale
                                MinutiFix = MinutiFixLocale
                            End If

                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ' When this query fails, the contracts combo is disabled as well as the
                    ' priorities combo, which receives the denied item tagged with the stored
                    ' SIDPriorità.
                    ImageComboContratti.Enabled = False

                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDPriorità

                    ImageComboTipiPriorità.AddItem(ImageItem)
                    ImageComboTipiPriorità.SelectedIndex = 0

                    ImageComboTipiPriorità.Enabled = False

                End If

                'END Nullo

                TempIndex = TempIndex + 1

                ' The remaining priorities for the contract, ordered by description; TempIndex was
                ' advanced to 1 above whether or not a system row was added.
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDPriorità <> @GuidSistema"
                StringaSQL += " order by DescrizionePriorità"
                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            Do While .Read = True

                                SIDPrioritàPerImageComboTipiPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponseLocale = .GetInt16(2)
                                MinutiFixLocale = .GetInt16(3)

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)

                                ImageItem.Text = DescrizionePriorità
                                ImageItem.Tag = SIDPrioritàPerImageComboTipiPriorità

                                ImageComboTipiPriorità.AddItem(ImageItem)

                                If SIDPrioritàPerImageComboTipiPriorità.ToString = SIDPriorità.ToString Then
                                    ImageComboTipiPriorità.SelectedIndex = TempIndex
                                    MinutiResponse = MinutiResponseLocale
                                    MinutiFix = MinutiFixLocale
                                End If

                                TempIndex = TempIndex + 1

                            Loop
                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ImageComboContratti.Enabled = False

                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDPriorità

                    ImageComboTipiPriorità.AddItem(ImageItem)
                    ImageComboTipiPriorità.SelectedIndex = 0

                    ImageComboTipiPriorità.Enabled = False

                End If

                ' The labels show the member minute values as text. If no priority matched
                ' SIDPriorità, they show the values left from an earlier load.
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                'Copertura -------------------------------------
                TempIndex = 0

                ' Coverages follow the priority pattern: the system row from
                ' ContrattiTipiCopertura first, then the rest ordered by description, both
                ' filtered by organisation and stored contract. Unlike priorities, a match only
                ' changes the selection and copies no other fields.
                ImageComboTipiCopertura.Clear()

                'NULL
                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL += " from ContrattiTipiCopertura"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDCopertura = @GuidSistema"
                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            ' Only the first row is read; its identifier and trimmed description
                            ' become item 0.
                            .Read()
                            SIDCoperturaPerImageComboTipiCopertura = .GetGuid(0)
                            DescrizioneCopertura = Trim(.GetString(1))

                            ImageItem = New ImageControlItem
                            ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)

                            ImageItem.Text = DescrizioneCopertura
                            ImageItem.Tag = SIDCoperturaPerImageComboTipiCopertura

                            ImageComboTipiCopertura.AddItem(ImageItem)

                            If SIDCoperturaPerImageComboTipiCopertura.ToString = SIDCopertura.ToString Then
                                ImageComboTipiCopertura.SelectedIndex = TempIndex
                            End If

                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ' As with priorities, a failed coverage query also disables the contracts
                    ' combo.
                    ImageComboContratti.Enabled = False

                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDCopertura

                    ImageComboTipiCopertura.AddItem(ImageItem)
                    ImageComboTipiCopertura.SelectedIndex = 0

                    ImageComboTipiCopertura.Enabled = False

                End If

                TempIndex = TempIndex + 1

                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL += " from ContrattiTipiCopertura"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDCopertura <> @GuidSistema"
                StringaSQL += " order by DescrizioneCopertura"
                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            Do While .Read = True

                                SIDCoperturaPerImageComboTipiCopertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)

                                ImageItem.Text = DescrizioneCopertura
                                ImageItem.Tag = SIDCoperturaPerImageComboTipiCopertura

                                ImageComboTipiCopertura.AddItem(ImageItem)

                                If SIDCoperturaPerImageComboTipiCopertura.ToString = SIDCopertura.ToString Then
                                    ImageComboTipiCopertura.SelectedIndex = TempIndex
                                End If

                                TempIndex = TempIndex + 1

                            Loop
                        End If

                        .Close()
                        RecordSet = Nothing

                    End With

                Else

                    ImageComboContratti.Enabled = False

                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDCopertura

                    ImageComboTipiCopertura.AddItem(ImageItem)
                    ImageComboTipiCopertura.SelectedIndex = 0

                    ImageComboTipiCopertura.Enabled = False

                End If

                'SLA 
                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)


                TempIndex = 0

                ' Cost centres return to the placeholder-first pattern: a fixed item tagged
                ' GUID_SISTEMA at index 0, then rows ordered by description and matched against
                ' SIDCentroCosto.
                ImageComboCentriCosto.Clear()

                'NULL / Protetto
                ImageItem = New ImageControlItem
                ' Cost-centre images are found by key through IndexOfKey rather than by a direct
                ' index into the image list.
                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))

                ImageItem.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
                ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                ImageComboCentriCosto.AddItem(ImageItem)
                ImageComboCentriCosto.SelectedIndex = 0

                TempIndex = TempIndex + 1
                'END Nullo

                StringaSQL = "Select SIDCentroCosto, DescrizioneCentroCosto"
                StringaSQL += " from CentriCosto"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDCentroCosto <> @GuidSistema"
                StringaSQL += " order by DescrizioneCentroCosto"
                Errore = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                Try

                    RecordSet = Comando.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    Dim Saltatore As String = ex.Message

                End Try

                If Errore = False Then

                    With RecordSet

                        If .HasRows = True Then
                            Do While .Read = True

                                SIDCentroCostoLocale = .GetGuid(0)
                                DescrizioneCentroCosto = .GetString(1)

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))

                                ImageItem.Text = DescrizioneCentroCosto
                                ImageItem.Tag = SIDCentroCostoLocale

                                ImageComboCentriCosto.AddItem(ImageItem)

                                If SIDCentroCostoLocale.ToString = SIDCentroCosto.ToString Then
                                    ImageComboCentriCosto.SelectedIndex = TempIndex
                                End If

                                TempIndex = TempIndex + 1

                            Loop
                        End If

                        .Close()
                        RecordSet = Nothing

                        ' The second- and third-level cost-centre combos are each reset to a
                        ' single placeholder, but only when the first-level query succeeded; this
                        ' method loads no rows into them.
                        ImageComboCentriSubCosto.Clear()

                        ImageItem = New ImageControlItem
                        ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))

                        ImageItem.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                        ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                        ImageComboCentriSubCosto.AddItem(ImageItem)
                        ImageComboCentriSubCosto.SelectedIndex = 0

                        ImageComboCentriSubSubCosto.Clear()

                        ImageItem = New ImageControlItem
                        ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))

                        ImageItem.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                        ImageItem.Tag = ModuloFunzioni.GUID_SISTEMA

                        ImageComboCentriSubSubCosto.AddItem(ImageItem)
                        ImageComboCentriSubSubCosto.SelectedIndex = 0

                    End With

                Else

                    ' On failure the first-level combo gets the denied item, with no tag set,
                    ' after the placeholder, which stays selected. The lower-level combos are left
                    ' as they were.
                    ImageItem = New ImageControlItem
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))

                    ImageItem.Text = My.Resources.ACCESSO_NEGATO

                    ImageComboCentriCosto.AddItem(ImageItem)
                    ImageComboCentriCosto.SelectedIndex = 0

                    ImageComboCentriCosto.Enabled = False

                End If


            End If

            Finally
                ' Every normal path sets RecordSet to Nothing after closing it, so this close acts
                ' only when an exception ended a read loop early.
                If RecordSet IsNot Nothing Then RecordSet.Close()
                ' Disposing the connection also closes it, on both the normal path and the
                ' exception path.
                Connessione.Dispose()
            End Try


        End If

        ' This step runs after the database work, whether or not the connection settings were
        ' valid or the queries succeeded. When the configuration value is 1, the SLA tab is
        ' disposed and the support-group combo, its label and CheckBoxAttivaAssistenzaHardware are
        ' hidden.
        If ConfigurazioneLanleRix_internal = 1 Then

            Try

                ' Any exception from disposing the tab is swallowed, so the lines that hide the
                ' controls still run.
                TabSLA.Dispose()

            Catch ex As Exception

            End Try


            ImageComboGruppiSupporto.Visible = False
            LabelGruppiSupporto.Visible = False
            CheckBoxAttivaAssistenzaHardware.Visible = False

        End If

        Finally
        ' Cleared last, after the configuration changes, and also when an exception leaves the
        ' method.
        FinestraInCaricamento = False
        End Try

    End Sub

End Class

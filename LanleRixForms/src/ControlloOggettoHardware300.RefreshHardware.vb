' Reloads every lookup combo of the hardware control from SQL Server and reselects the entries
' that match the ids the control already holds. The combos cover type, producer, model, supplier,
' support group, contract, priority, coverage and three levels of cost centre. One connection,
' opened at the start, serves all these queries in a fixed order. Producer and model are filtered
' by the stored type and producer, priorities and coverages by the stored contract, and each lower
' cost-centre level by the stored ids above it. A query that throws leaves an access-denied entry
' in its combo and disables that combo, and often related combos too. Afterwards the method adapts
' the layout for the small-business configuration, reads the detected producer and model strings
' on a second connection, and sets the accessories button.
Imports System.Data.SqlClient

Partial Public Class ControlloOggettoHardware300
    Inherits UserControl

    ''' <summary>
    ''' Every section follows one pattern. It clears the combo and may add a "not defined" item
    ''' tagged GUID_SISTEMA. It then runs a parameterised query, adds one item per row with the row
    ''' id in Tag, and selects the item whose id equals the matching member of the control.
    ''' IndiceLista always holds the index the next added item will get, so it must be reset and
    ''' advanced in step with the items actually added, or the wrong entry ends up selected.
    ''' </summary>
    Public Sub RefreshHardware()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim OggettoSQL As SqlDataReader
        ' ErroreSQL is the only failure signal in the method. Exceptions are caught and their
        ' messages discarded, and this flag alone decides whether a section fills its combo or
        ' falls back to an access-denied item. It is set back to False before each query.
        Dim ErroreSQL As Boolean

        ' Stays True for the whole refresh and is set back to False only by the last statement of
        ' the method.
        FinestraInCaricamento = True

        ' All three conditions must hold for any lookup query to run. If one fails, the combos
        ' keep whatever they held, and execution goes straight to the configuration step and the
        ' detected-data read at the end. And evaluates every operand, unlike AndAlso.
        If ConnectionTimeOut_internal >= 0 And NomeServer_internal <> "" And NomeDataBase_internal <> "" Then

            ' This connection is shared by every lookup query down to its Close near the end of
            ' the block. Each reader is closed before the next ExecuteReader on it.
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ' If Open fails, the whole lookup block below is skipped. No combo is cleared and
                ' no access-denied item is added, so the combos keep their previous content.
                ErroreSQL = True
                ex.Message.ToString()
            End Try

            If Not ErroreSQL Then

                ' Position counter for the combo being filled. It starts at 0 here and is reset to
                ' 0 at the start of each later section.
                Dim IndiceLista As Integer

                ' The three cascading combos are cleared together here. Every other combo is
                ' cleared at the start of its own section.
                ImageComboTipiHardware.Clear()
                ImageComboProduttoriHardware.Clear()
                ImageComboModelliHardware.Clear()

                '--------------------------------------------------------------------------------------------------------
                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                 NomeDataBase_internal,
                                                                                 SIDOrganizzazione,
                                                                                 ModuloFunzioni.GUID_SISTEMA)

                ' Sentinel item that always occupies index 0 of the type combo. Its Tag is
                ' GUID_SISTEMA, so choosing it stores the system id rather than a real type.
                Dim ImageComboIcona As ImageControls.ImageControlItem
                ImageComboIcona = New ImageControls.ImageControlItem()
                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(TipoIcona)
                ImageComboIcona.Text = My.Resources.Tipo_non_definito
                ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboTipiHardware.AddItem(ImageComboIcona)
                ' IndiceLista is 0 here, so a stored type equal to GUID_SISTEMA selects the
                ' sentinel. The counter then moves to 1, ready for the first database row.
                If SIDTipoHardware = ModuloFunzioni.GUID_SISTEMA Then ImageComboTipiHardware.SelectedIndex = IndiceLista
                IndiceLista += 1

                '--------------------------------------------------------------------------------------------------------
                StringaSQL = "Select SIDTipoHardware, DescrizioneTipoHardware"
                StringaSQL += " from TipiHardware"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDTipoHardware <> @SIDSistema"
                StringaSQL += " order by DescrizioneTipoHardware"
                ErroreSQL = False
                ' Parameters bind the organisation and the system id, so no value is concatenated
                ' into the SQL text.
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    ' A failure here leaves ErroreSQL True, and the else branch below replaces the
                    ' list with a single denied entry.
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            ' This local shadows the member of the same name inside this block,
                            ' which is why the comparison below uses Me.SIDTipoHardware. Outside
                            ' the block the plain name refers to the member again.
                            Dim SIDTipoHardware As Guid

                            Do While .Read()
                                SIDTipoHardware = .GetGuid(0)
                                ' Descriptions are trimmed before display. GetString expects a
                                ' non-null text column.
                                DescrizioneTipoHardware = Trim(.GetString(1))
                                ' Each type gets its own icon index, looked up per type id, unlike
                                ' the sentinel, which used the system id.
                                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                 NomeDataBase_internal,
                                                                                                 SIDOrganizzazione,
                                                                                                 SIDTipoHardware)
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(TipoIcona)
                                ImageComboIcona.Text = DescrizioneTipoHardware
                                ' Tag holds the Guid, so the selected item's Tag gives the chosen
                                ' type id.
                                ImageComboIcona.Tag = SIDTipoHardware
                                ImageComboTipiHardware.AddItem(ImageComboIcona)
                                ' Worked example: the sentinel is at 0 and rows A, B and C are
                                ' added at 1, 2 and 3. If the stored type is B, SelectedIndex
                                ' becomes 2. If no row matches, the loop sets no selection.
                                If SIDTipoHardware = Me.SIDTipoHardware Then ImageComboTipiHardware.SelectedIndex = IndiceLista
                                IndiceLista += 1
                            Loop

                        End If

                        ' Closing the reader frees the shared connection for the next command.
                        .Close()
                    End With

                Else
                    '--------------------------------------------------------------------------------------------------------
                    'In questo modo l'udente vedra' comunque il contenuto del campo, anche se non puo' editarlo
                    ' e neppure vedere la lista delle scelte possibili
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ' The denied item keeps the stored type id as its Tag, so the current value is
                    ' preserved even though the list could not be read.
                    ImageComboIcona.Tag = SIDTipoHardware
                    ImageComboTipiHardware.AddItem(ImageComboIcona)
                    ' IndiceLista is 1 here because the sentinel sits at 0, so this selects the
                    ' access-denied item just added.
                    ImageComboTipiHardware.SelectedIndex = IndiceLista
                    ImageComboTipiHardware.Enabled = False

                End If

                '--------------------------------------------------------------------------------------------------------
                IndiceLista = 0
                ' Producers are filtered by the stored type id. Unlike types, this combo gets no
                ' sentinel, so a system row returned by the query is relabelled below as "not
                ' defined".
                StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
                StringaSQL += " from ProduttoriHardware"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDTipoHardware = @SIDTipoHardware"
                StringaSQL += "  order by DescrizioneProduttore"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ' SIDTipoHardware is the member again here, because the loop local exists only
                ' inside its HasRows block. The producer list therefore follows the stored type,
                ' not the last row read.
                Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            ' Shadows the member for this block only, so the selection test below
                            ' needs Me to reach the stored producer.
                            Dim SIDProduttoreHardware As Guid

                            Do While .Read()
                                SIDProduttoreHardware = .GetGuid(0)
                                DescrizioneProduttore = Trim(.GetString(1))
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ' Producer items reuse the image of the item currently selected in
                                ' the type combo rather than an icon of their own.
                                ImageComboIcona.Image = ImageComboTipiHardware.SelectedItem.Image
                                ' A row whose id equals GUID_SISTEMA shows the localized "producer
                                ' not defined" text instead of its stored description, and is
                                ' tagged with the system id.
                                If SIDProduttoreHardware = ModuloFunzioni.GUID_SISTEMA Then
                                    ImageComboIcona.Text = My.Resources.Produttore_non_definito
                                    ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                                Else
                                    ImageComboIcona.Text = DescrizioneProduttore
                                    ImageComboIcona.Tag = SIDProduttoreHardware
                                End If
                                ImageComboProduttoriHardware.AddItem(ImageComboIcona)
                                ' With no sentinel the first row is index 0. For example, with
                                ' rows X and Y and Y stored, SelectedIndex becomes 1.
                                If SIDProduttoreHardware = Me.SIDProduttoreHardware Then ImageComboProduttoriHardware.SelectedIndex = IndiceLista
                                IndiceLista += 1
                            Loop
                        End If

                        ' Reader closed so that the model query can run on the same connection.
                        .Close()
                    End With

                Else
                    '--------------------------------------------------------------------------------------------------------
                    'In questo modo l'udente vedra' comunque il contenuto del campo, anche se non puo' editarlo
                    ' e neppure vedere la lista delle scelte possibili
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ' Tag keeps the stored producer id, so the value survives the failed read.
                    ImageComboIcona.Tag = SIDProduttoreHardware
                    ImageComboProduttoriHardware.AddItem(ImageComboIcona)
                    ' The producer combo was cleared and received no sentinel, so index 0 is the
                    ' denied item.
                    ImageComboProduttoriHardware.SelectedIndex = 0
                    ' The type combo is disabled as well, so neither type nor producer can be
                    ' changed.
                    ImageComboTipiHardware.Enabled = False
                    ImageComboProduttoriHardware.Enabled = False

                End If

                IndiceLista = 0
                ' Models depend on both the stored type and the stored producer. All three ids are
                ' passed as parameters.
                StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
                StringaSQL += " from ModelliHardware"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDTipoHardware = @SIDTipoHardware"
                StringaSQL += "   and SIDProduttoreHardware = @SIDProduttoreHardware"
                StringaSQL += "  order by DescrizioneModello"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                ' Both filter values are the members, not the loop locals of the earlier sections.
                Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDModelloHardware As Guid

                            Do While .Read()
                                SIDModelloHardware = .GetGuid(0)
                                DescrizioneModello = Trim(.GetString(1))
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ' Like producers, model items take the image of the item selected
                                ' in the type combo.
                                ImageComboIcona.Image = ImageComboTipiHardware.SelectedItem.Image
                                ' A system row is shown as "model not defined", as in the producer
                                ' section.
                                If SIDModelloHardware = ModuloFunzioni.GUID_SISTEMA Then
                                    ImageComboIcona.Text = My.Resources.Modello_non_definito
                                    ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                                Else
                                    ImageComboIcona.Text = DescrizioneModello
                                    ImageComboIcona.Tag = SIDModelloHardware
                                End If
                                ImageComboModelliHardware.AddItem(ImageComboIcona)
                                ' Comparing the string forms of the two Guids gives the same
                                ' result as the direct Guid comparison used in the other sections.
                                If SIDModelloHardware.ToString() = Me.SIDModelloHardware.ToString() Then ImageComboModelliHardware.SelectedIndex = IndiceLista
                                IndiceLista += 1
                            Loop
                        End If

                        .Close()
                    End With

                Else
                    'In questo modo l'udente vedra' comunque il contenuto del campo, anche se non puo' editarlo
                    ' e neppure vedere la lista delle scelte possibili
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ' The denied item carries the stored model id as Tag.
                    ImageComboIcona.Tag = SIDModelloHardware
                    ImageComboModelliHardware.AddItem(ImageComboIcona)
                    ImageComboModelliHardware.SelectedIndex = 0
                    ' A model failure disables all three cascading combos.
                    ImageComboTipiHardware.Enabled = False
                    ImageComboProduttoriHardware.Enabled = False
                    ImageComboModelliHardware.Enabled = False

                End If

                '--------------------------------------------------------------------------------------------------------
                IndiceLista = 0
                ' Suppliers do not depend on type, producer or model. They follow the
                ' sentinel-first pattern of the type section, with a fixed supplier icon for every
                ' entry.
                ImageComboFornitori.Clear()

                ImageComboIcona = New ImageControls.ImageControlItem()
                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                ImageComboIcona.Text = My.Resources.Fornitore_non_definito
                ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboFornitori.AddItem(ImageComboIcona)

                ' IndiceLista was just reset to 0, so a stored GUID_SISTEMA supplier selects the
                ' sentinel.
                If SIDFornitore = ModuloFunzioni.GUID_SISTEMA Then ImageComboFornitori.SelectedIndex = IndiceLista
                IndiceLista += 1

                StringaSQL = "Select SIDFornitore, DescrizioneFornitore"
                StringaSQL += " from Fornitori"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The system supplier is excluded because the sentinel already represents it.
                StringaSQL += "   and SIDFornitore <> @SIDSistema"
                StringaSQL += " order by DescrizioneFornitore"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDFornitore As Guid

                            Do While .Read()
                                SIDFornitore = .GetGuid(0)
                                DescrizioneFornitore = Trim(.GetString(1))
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                                ImageComboIcona.Text = DescrizioneFornitore
                                ImageComboIcona.Tag = SIDFornitore
                                ImageComboFornitori.AddItem(ImageComboIcona)
                                ' Rows start at index 1 after the sentinel. For example, the third
                                ' supplier returned lands at index 3.
                                If SIDFornitore = Me.SIDFornitore Then ImageComboFornitori.SelectedIndex = IndiceLista
                                IndiceLista += 1
                            Loop

                        End If

                        .Close()
                    End With

                Else
                    '--------------------------------------------------------------------------------------------------------
                    'In questo modo l'udente vedra' comunque il contenuto del campo, anche se non puo' editarlo
                    ' e neppure vedere la lista delle scelte possibili
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ' The denied entry uses the supplier's own "forbidden" icon and keeps the
                    ' stored supplier id as Tag.
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboIcona.Tag = SIDFornitore
                    ImageComboFornitori.AddItem(ImageComboIcona)
                    ' IndiceLista is 1 here, so this points at the denied item placed after the
                    ' sentinel.
                    ImageComboFornitori.SelectedIndex = IndiceLista
                    ImageComboFornitori.Enabled = False

                End If

                '--------------------------------------------------------------------------------------------------------
                IndiceLista = 0
                ' Support groups repeat the supplier pattern with their own sentinel text and
                ' icon.
                ImageComboGruppiSupporto.Clear()

                ImageComboIcona = New ImageControls.ImageControlItem()
                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                ImageComboIcona.Text = My.Resources.Gruppo_di_supporto_non_definito
                ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboGruppiSupporto.AddItem(ImageComboIcona)

                ' As with suppliers, a stored system id selects the sentinel at index 0.
                If SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA Then ImageComboGruppiSupporto.SelectedIndex = IndiceLista
                IndiceLista += 1

                StringaSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
                StringaSQL += " from GruppiSupporto"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDGruppoSupporto <> @SIDSistema"
                StringaSQL += " order by DescrizioneGruppoSupporto"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDGruppoSupporto As Guid

                            Do While .Read()
                                SIDGruppoSupporto = .GetGuid(0)
                                DescrizioneGruppoSupporto = Trim(.GetString(1))
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                ImageComboIcona.Text = DescrizioneGruppoSupporto
                                ImageComboIcona.Tag = SIDGruppoSupporto
                                ImageComboGruppiSupporto.AddItem(ImageComboIcona)
                                ' Indices again start at 1 after the sentinel.
                                If SIDGruppoSupporto = Me.SIDGruppoSupporto Then ImageComboGruppiSupporto.SelectedIndex = IndiceLista
                                IndiceLista += 1
                            Loop

                        End If

                        .Close()
                    End With

                Else
                    '--------------------------------------------------------------------------------------------------------
                    'In questo modo l'udente vedra' comunque il contenuto del campo, anche se non puo' editarlo
                    ' e neppure vedere la lista delle scelte possibili
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboIcona.Tag = SIDGruppoSupporto
                    ImageComboGruppiSupporto.AddItem(ImageComboIcona)
                    ' IndiceLista is 1 here, which selects the denied item after the sentinel.
                    ImageComboGruppiSupporto.SelectedIndex = IndiceLista
                    ImageComboGruppiSupporto.Enabled = False

                End If

                '--------------------------------------------------------------------------------------------------------
                IndiceLista = 0
                ' Contracts are loaded with two queries: first the system contract alone, then all
                ' the others by description. Whenever the system row exists it is therefore at
                ' index 0, and its text comes from the database rather than from a resource.
                ImageComboContratti.Clear()

                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDSistema"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDContratto As Guid
                            ' TipoContratto, expiry date and ticket counts are read into locals
                            ' first and reach the members only when this is the stored contract.
                            Dim TipoContratto As Byte
                            Dim DataScadenzaContratto As Date
                            Dim NumeroTicketUsati As Integer
                            Dim NumeroTicketMax As Integer

                            ' HasRows guarantees at least one row, so the result of Read is not
                            ' checked. Only this first row is used.
                            .Read()
                            SIDContratto = .GetGuid(0)
                            DescrizioneContratto = Trim(.GetString(1))
                            ' Typed getters require matching column types: a byte, a date/time and
                            ' two 32-bit integers.
                            TipoContratto = .GetByte(2)
                            DataScadenzaContratto = .GetDateTime(3)
                            NumeroTicketUsati = .GetInt32(4)
                            NumeroTicketMax = .GetInt32(5)
                            ImageComboIcona = New ImageControls.ImageControlItem()
                            ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                            ImageComboIcona.Text = DescrizioneContratto
                            ImageComboIcona.Tag = SIDContratto
                            ImageComboContratti.AddItem(ImageComboIcona)
                            ' When this is the stored contract, its type, expiry date and ticket
                            ' counts are copied into the members that the status label reads
                            ' below. Otherwise those members keep their previous values.
                            If SIDContratto.ToString() = Me.SIDContratto.ToString() Then

                                ImageComboContratti.SelectedIndex = IndiceLista
                                Me.TipoContratto = TipoContratto
                                Me.DataScadenzaContratto = DataScadenzaContratto
                                Me.NumeroTicketUsati = NumeroTicketUsati
                                Me.NumeroTicketMax = NumeroTicketMax

                            End If
                            ' Moves to 1 only when the system row was added, so rows from the next
                            ' query start right after it.
                            IndiceLista += 1

                        End If

                        .Close()
                    End With

                Else
                    '--------------------------------------------------------------------------------------------------------
                    'In questo modo l'udente vedra' comunque il contenuto del campo, anche se non puo' editarlo
                    ' e neppure vedere la lista delle scelte possibili
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ' The denied item keeps the stored contract id as Tag.
                    ImageComboIcona.Tag = SIDContratto
                    ImageComboContratti.AddItem(ImageComboIcona)
                    ImageComboContratti.SelectedIndex = 0
                    ImageComboContratti.Enabled = False
                    ' Counting the denied item keeps IndiceLista equal to the number of items, so
                    ' rows from the next query get the correct indices.
                    IndiceLista += 1

                End If

                ' Second query: every contract except the system one, ordered by description and
                ' appended after whatever the first query added.
                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto <> @SIDSistema"
                StringaSQL += " order by DescrizioneContratto"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDContratto As Guid
                            Dim TipoContratto As Byte
                            Dim DataScadenzaContratto As Date
                            Dim NumeroTicketUsati As Integer
                            Dim NumeroTicketMax As Integer

                            ' Example: the system contract is at 0, then contracts P and Q at 1
                            ' and 2. If Q is the stored contract, SelectedIndex is 2 and Q's
                            ' details are copied to the members.
                            Do While .Read()
                                SIDContratto = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                TipoContratto = .GetByte(2)
                                DataScadenzaContratto = .GetDateTime(3)
                                NumeroTicketUsati = .GetInt32(4)
                                NumeroTicketMax = .GetInt32(5)
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                ImageComboIcona.Text = DescrizioneContratto
                                ImageComboIcona.Tag = SIDContratto
                                ImageComboContratti.AddItem(ImageComboIcona)
                                If SIDContratto.ToString() = Me.SIDContratto.ToString() Then

                                    ImageComboContratti.SelectedIndex = IndiceLista
                                    Me.TipoContratto = TipoContratto
                                    Me.DataScadenzaContratto = DataScadenzaContratto
                                    Me.NumeroTicketUsati = NumeroTicketUsati
                                    Me.NumeroTicketMax = NumeroTicketMax

                                End If

                                IndiceLista += 1
                            Loop

                        End If

                        .Close()
                    End With

                Else
                    '--------------------------------------------------------------------------------------------------------
                    'In questo modo l'udente vedra' comunque il contenuto del campo, anche se non puo' editarlo
                    ' e neppure vedere la lista delle scelte possibili
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboIcona.Tag = SIDContratto
                    ImageComboContratti.AddItem(ImageComboIcona)
                    ' Selects the first entry of the combo and disables it.
                    ImageComboContratti.SelectedIndex = 0
                    ImageComboContratti.Enabled = False

                End If

                ' From here on, TipoContratto, DataScadenzaContratto and the ticket counts are the
                ' members, filled only when the stored contract was found. The outer test sends an
                ' empty type to the access-denied text in red. Any other value that is not 0, 1 or
                ' 2 matches no branch and leaves the label unchanged.
                If Trim(TipoContratto) <> "" Then
                    If TipoContratto = 0 Then 'Quindi: senza scadenza
                        LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                        ' The colour is set explicitly in every branch because the label may still
                        ' be red from an earlier refresh.
                        LabelTipoContratto.ForeColor = Color.Black
                    End If

                    ' Type 1 is dated. The date part of the expiry is compared with today, so a
                    ' contract that expires today still reads as active, while one that expired
                    ' yesterday turns red.
                    If TipoContratto = 1 Then
                        If DataScadenzaContratto.Date < Date.Today Then
                            ' The text is formatted with FormatoDataOraLunga_internal, so it shows
                            ' the full expiry value and not only the date used in the comparison.
                            LabelTipoContratto.Text = (My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal))
                            LabelTipoContratto.ForeColor = Color.Red
                        Else
                            LabelTipoContratto.Text = (My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal))
                            LabelTipoContratto.ForeColor = Color.Black
                        End If
                    End If

                    ' Type 2 is consumption-based. With 10 tickets used out of 10 the label reads
                    ' as exhausted in red. With 7 out of 10 it shows the used and maximum counts
                    ' in black.
                    If TipoContratto = 2 Then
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

                '--------------------------------------------------------------------------------------------------------
                IndiceLista = 0
                ' Priorities use the same two-query layout as contracts, scoped to the stored
                ' contract: the system priority first, then the rest by description.
                ImageComboTipiPriorità.Clear()

                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDPriorità = @SIDSistema"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ' SIDContratto is the member here, so the priority list follows the stored
                ' contract rather than the last contract row read.
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDPriorità As Guid

                            Dim MinutiResponse As Integer
                            Dim MinutiFix As Integer

                            .Read()
                            SIDPriorità = .GetGuid(0)
                            DescrizionePriorità = Trim(.GetString(1))
                            ' GetInt16 requires the column to be a 16-bit integer. The value is
                            ' widened into the Integer local.
                            MinutiResponse = .GetInt16(2)
                            MinutiFix = .GetInt16(3)

                            ImageComboIcona = New ImageControls.ImageControlItem()
                            ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                            ImageComboIcona.Text = DescrizionePriorità
                            ImageComboIcona.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(ImageComboIcona)
                            ' On a match, the response and fix minutes are copied to the members
                            ' shown in the two labels after the second query.
                            If SIDPriorità.ToString() = Me.SIDPriorità.ToString() Then
                                ImageComboTipiPriorità.SelectedIndex = IndiceLista
                                Me.MinutiResponse = MinutiResponse
                                Me.MinutiFix = MinutiFix
                            End If
                            IndiceLista += 1

                        End If

                        .Close()
                    End With

                Else
                    ' A failure in the priority query also disables the contract combo, so the
                    ' contract cannot be changed either.
                    ImageComboContratti.Enabled = False
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboIcona.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageComboIcona)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                    ' Counting the denied item keeps the indices of the second query's rows
                    ' correct.
                    IndiceLista += 1

                End If

                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                ' Second query: all priorities of the stored contract except the system one,
                ' ordered by description.
                StringaSQL += "   and SIDPriorità <> @SIDSistema"
                StringaSQL += " order by DescrizionePriorità"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDPriorità As Guid

                            Dim MinutiResponse As Integer
                            Dim MinutiFix As Integer

                            Do While .Read()
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)

                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                ImageComboIcona.Text = DescrizionePriorità
                                ImageComboIcona.Tag = SIDPriorità
                                ImageComboTipiPriorità.AddItem(ImageComboIcona)
                                ' The string form is compared as in the contract section. Rows
                                ' follow the system priority if the first query added one.
                                If SIDPriorità.ToString() = Me.SIDPriorità.ToString() Then
                                    ImageComboTipiPriorità.SelectedIndex = IndiceLista
                                    Me.MinutiResponse = MinutiResponse
                                    Me.MinutiFix = MinutiFix
                                End If

                                IndiceLista += 1
                            Loop

                        End If

                        .Close()
                    End With

                Else
                    ImageComboContratti.Enabled = False
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboIcona.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageComboIcona)
                    ' Selects the first entry of the combo, then disables it.
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False

                End If

                '--------------------------------------------------------------------------------------------------------
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                '--------------------------------------------------------------------------------------------------------
                IndiceLista = 0
                ' Coverages follow the same two-query layout, scoped to the stored contract.
                ' Unlike priorities, no extra values are copied on a match.
                ImageComboTipiCopertura.Clear()

                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL += " from ContrattiTipiCopertura"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDCopertura = @SIDSistema"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDCopertura As Guid

                            ' Only the first row is used. HasRows ensures that Read succeeds.
                            .Read()
                            SIDCopertura = .GetGuid(0)
                            DescrizioneCopertura = Trim(.GetString(1))
                            ImageComboIcona = New ImageControls.ImageControlItem()
                            ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                            ImageComboIcona.Text = DescrizioneCopertura
                            ImageComboIcona.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(ImageComboIcona)
                            If SIDCopertura.ToString() = Me.SIDCopertura.ToString() Then

                                ImageComboTipiCopertura.SelectedIndex = IndiceLista

                            End If
                            ' Advanced only when the system coverage was added, so the next
                            ' query's rows continue from 1.
                            IndiceLista += 1

                        End If

                        .Close()
                    End With

                Else
                    ' A coverage failure also disables the contract combo.
                    ImageComboContratti.Enabled = False
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboIcona.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageComboIcona)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                    ' Counting the denied item keeps the later indices aligned.
                    IndiceLista += 1

                End If

                ' Second query: the remaining coverages of the stored contract, ordered by
                ' description.
                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL += " from ContrattiTipiCopertura"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDCopertura <> @SIDSistema"
                StringaSQL += " order by DescrizioneCopertura"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDCopertura As Guid

                            Do While .Read()
                                SIDCopertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                ImageComboIcona.Text = DescrizioneCopertura
                                ImageComboIcona.Tag = SIDCopertura
                                ImageComboTipiCopertura.AddItem(ImageComboIcona)
                                ' A match selects the coverage at its position after the optional
                                ' system row.
                                If SIDCopertura.ToString() = Me.SIDCopertura.ToString() Then

                                    ImageComboTipiCopertura.SelectedIndex = IndiceLista

                                End If

                                IndiceLista += 1
                            Loop

                        End If

                        .Close()
                    End With

                Else
                    ImageComboContratti.Enabled = False
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboIcona.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageComboIcona)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False

                End If

                ' Called once the coverages are loaded, with the organisation and the stored
                ' contract and coverage ids (the members, not loop locals).
                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

                '--------------------------------------------------------------------------------------------------------
                IndiceLista = 0

                ' Cost centres form three nested levels. Each lower level is queried only if the
                ' query above it succeeded, and is filtered by the stored ids of the levels above.
                ImageComboCentriCosto.Clear()

                ImageComboIcona = New ImageControls.ImageControlItem()
                ' Here the icon is found by key through IndexOfKey, whereas the earlier sections
                ' index the image list directly with Icone_internal constants.
                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
                ImageComboIcona.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
                ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboCentriCosto.AddItem(ImageComboIcona)

                ' IndiceLista is 0, so a stored system id selects this first-level sentinel.
                If SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA Then ImageComboCentriCosto.SelectedIndex = IndiceLista
                IndiceLista += 1

                StringaSQL = "Select SIDCentroCosto, DescrizioneCentroCosto"
                StringaSQL += " from CentriCosto"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The system cost centre is excluded because the sentinel represents it.
                StringaSQL += "   and SIDCentroCosto <> @SIDSistema"
                StringaSQL += " order by DescrizioneCentroCosto"

                ErroreSQL = False
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    OggettoSQL = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    ex.Message.ToString()
                End Try

                If Not ErroreSQL Then
                    With OggettoSQL
                        If .HasRows Then

                            Dim SIDCentroCosto As Guid

                            Do While .Read()
                                SIDCentroCosto = .GetGuid(0)
                                DescrizioneCentroCosto = Trim(.GetString(1))
                                ImageComboIcona = New ImageControls.ImageControlItem()
                                ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
                                ImageComboIcona.Text = DescrizioneCentroCosto
                                ImageComboIcona.Tag = SIDCentroCosto
                                ImageComboCentriCosto.AddItem(ImageComboIcona)
                                ' Rows start at index 1 after the sentinel.
                                If SIDCentroCosto = Me.SIDCentroCosto Then ImageComboCentriCosto.SelectedIndex = IndiceLista
                                IndiceLista += 1
                            Loop

                        End If

                        .Close()
                    End With

                    '------------------------------------------------------------------------
                    IndiceLista = 0
                    ' The second level is cleared only here, when the first-level query succeeded.
                    ' If it failed, this combo and the third level keep their previous items.
                    ImageComboCentriSubCosto.Clear()

                    StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                    StringaSQL += " from CentriSubCosto"
                    StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL += "   and SIDCentroCosto = @SIDCentroCosto"
                    StringaSQL += "  order by DescrizioneCentroSubCosto"

                    ErroreSQL = False
                    Comando = New SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ' Filtered by the stored first-level id, not by the last row read.
                    Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                    Try
                        OggettoSQL = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreSQL = True
                        ex.Message.ToString()
                    End Try

                    ' The third level is loaded only when this second-level query succeeded.
                    If Not ErroreSQL Then
                        With OggettoSQL
                            If .HasRows Then

                                Dim SIDCentroSubCosto As Guid

                                Do While .Read()
                                    SIDCentroSubCosto = .GetGuid(0)
                                    DescrizioneCentroSubCosto = Trim(.GetString(1))
                                    ImageComboIcona = New ImageControls.ImageControlItem()
                                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                    ' This level has no sentinel, so a system row returned by the
                                    ' query is relabelled with the localized "not defined" text.
                                    If SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA Then
                                        ImageComboIcona.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                        ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                                    Else
                                        ImageComboIcona.Text = DescrizioneCentroSubCosto
                                        ImageComboIcona.Tag = SIDCentroSubCosto
                                    End If
                                    ImageComboCentriSubCosto.AddItem(ImageComboIcona)
                                    ' Indices start at 0 at this level, since there is no
                                    ' sentinel.
                                    If SIDCentroSubCosto = Me.SIDCentroSubCosto Then ImageComboCentriSubCosto.SelectedIndex = IndiceLista
                                    IndiceLista += 1
                                Loop

                            End If

                            .Close()
                        End With

                        '------------------------------------------------------------------------
                        IndiceLista = 0
                        ' Third level, filtered by both stored higher-level ids.
                        ImageComboCentriSubSubCosto.Clear()

                        StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                        StringaSQL += " from CentriSubSubCosto"
                        StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                        StringaSQL += "   and SIDCentroCosto = @SIDCentroCosto"
                        StringaSQL += "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                        StringaSQL += "  order by DescrizioneCentroSubSubCosto"

                        ErroreSQL = False
                        Comando = New SqlCommand(StringaSQL, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                        Comando.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)
                        Try
                            OggettoSQL = Comando.ExecuteReader()
                        Catch ex As Exception
                            ErroreSQL = True
                            ex.Message.ToString()
                        End Try

                        If Not ErroreSQL Then
                            With OggettoSQL
                                If .HasRows Then

                                    Dim SIDCentroSubSubCosto As Guid

                                    Do While .Read()
                                        SIDCentroSubSubCosto = .GetGuid(0)
                                        DescrizioneCentroSubSubCosto = Trim(.GetString(1))
                                        ImageComboIcona = New ImageControls.ImageControlItem()
                                        ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                        ' Same relabelling of the system row as on the second
                                        ' level.
                                        If SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA Then
                                            ImageComboIcona.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                            ImageComboIcona.Tag = ModuloFunzioni.GUID_SISTEMA
                                        Else
                                            ImageComboIcona.Text = DescrizioneCentroSubSubCosto
                                            ImageComboIcona.Tag = SIDCentroSubSubCosto
                                        End If
                                        ImageComboCentriSubSubCosto.AddItem(ImageComboIcona)
                                        If SIDCentroSubSubCosto = Me.SIDCentroSubSubCosto Then ImageComboCentriSubSubCosto.SelectedIndex = IndiceLista
                                        IndiceLista += 1
                                    Loop

                                End If

                                .Close()
                            End With

                        Else
                            ImageComboIcona = New ImageControls.ImageControlItem()
                            ' Denied items on the lower levels carry no Tag, unlike the denied
                            ' items in the earlier sections.
                            ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                            ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                            ImageComboCentriSubSubCosto.AddItem(ImageComboIcona)
                            ImageComboCentriSubSubCosto.SelectedIndex = 0
                            ' A failure at the third level disables all three cost-centre combos.
                            ' A failure at the second level, handled below, disables the first
                            ' two.
                            ImageComboCentriCosto.Enabled = False
                            ImageComboCentriSubCosto.Enabled = False
                            ImageComboCentriSubSubCosto.Enabled = False

                        End If

                    Else
                        ' The second-level combo was cleared above, so the denied item lands at
                        ' index 0.
                        ImageComboIcona = New ImageControls.ImageControlItem()
                        ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                        ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                        ImageComboCentriSubCosto.AddItem(ImageComboIcona)
                        ImageComboCentriSubCosto.SelectedIndex = 0
                        ImageComboCentriCosto.Enabled = False
                        ImageComboCentriSubCosto.Enabled = False

                    End If

                Else
                    ImageComboIcona = New ImageControls.ImageControlItem()
                    ImageComboIcona.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                    ImageComboIcona.Text = My.Resources.ACCESSO_NEGATO
                    ' Clearing again removes the sentinel added earlier, so this combo holds only
                    ' the denied item at index 0.
                    ImageComboCentriCosto.Clear()
                    ImageComboCentriCosto.AddItem(ImageComboIcona)
                    ImageComboCentriCosto.SelectedIndex = 0
                    ImageComboCentriCosto.Enabled = False

                End If

                ' The shared connection is closed here only when it opened successfully. If Open
                ' failed, control never enters this block.
                Connessione.Close()

            End If

        End If

        '--------------------------------------------------------------------------------------------------------
        If ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix_internal.SMALLBUSINESS Then
            ' In the small-business configuration the SLA tab is disposed and the support-group
            ' controls are hidden. Any exception from Dispose is ignored, so the hiding below
            ' still runs.
            Try
                TabSLA.Dispose()
            Catch ex As Exception
            End Try
            ImageComboGruppiSupporto.Visible = False
            LabelGruppiSupporto.Visible = False
            CheckBoxAttivaAssistenzaHardware.Visible = False

        End If

        ' Computed after all combos are filled, by CalcolaStringaHardwareEstesa.
        StringaHardwareEstesa = CalcolaStringaHardwareEstesa()

        ' This read runs even when the guard at the top failed. It fetches the detected producer
        ' and model descriptions of the stored hardware record.
        StringaSQL = "Select DescrizioneProduttoreRilevata, DescrizioneModelloRilevata"
        StringaSQL += " from Hardware"
        StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL += "   and SIDHardware = @SIDHardware"

        ErroreSQL = False
        ' The command is built first and then bound, inside the Try, to a newly opened connection,
        ' so a failure to connect is caught the same way as a query failure.
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            ' A fresh connection is created here because the lookup connection above is either
            ' closed or was never created.
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Connessione.Open()
            Comando.Connection = Connessione
            OggettoSQL = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreSQL = True
            ex.Message.ToString()
        End Try

        If Not ErroreSQL Then
            With OggettoSQL
                If .HasRows Then

                    ' Only the first row is read. With no rows, the detected descriptions keep
                    ' their previous values.
                    .Read()
                    DescrizioneProduttoreRilevata = (Trim(.GetString(0)))
                    DescrizioneModelloRilevata = (Trim(.GetString(1)))

                End If

                .Close()
            End With
        End If
        ' Closes whichever connection the variable now holds, including one whose Open failed
        ' inside the Try.
        If Connessione IsNot Nothing Then Connessione.Close()

        ' HaAccessori receives the stored type, producer and model ids. The button is enabled only
        ' when it returns True.
        ButtonAccessori.Enabled =
            If(HaAccessori(NomeServer_internal,
                        NomeDataBase_internal,
                        ConnectionTimeOut_internal,
                        SIDOrganizzazione,
                        SIDTipoHardware,
                        SIDProduttoreHardware,
                        SIDModelloHardware) = True, True, False)

        ' Cleared as the final step of the refresh.
        FinestraInCaricamento = False
    End Sub

End Class

' RefreshHardware rebuilds the pick lists of this hardware batch control from SQL Server over one
' connection. Each list is cleared and then filled: hardware types, suppliers, support groups and
' the three flags start with a resource placeholder tagged GUID_SISTEMA. Contracts, priorities and
' coverages start with a row read from the database. Each entry is selected when its tag equals
' the matching SID member of the control, so those members must be set before the call. The load
' handler calls it after loading owner and cost centres, and it also sets the contract status
' label, the minute labels, the SLA chart and configuration-dependent visibility.
Imports System.Runtime.CompilerServices
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports DormeNix.RemoteMethods
Imports System.Data.SqlClient
Imports LanleRix.ModuliStampa
Imports BrariDex.MetodiRemoti
Imports LanleRixCon.MetodiRemoti
Partial Public Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds every pick list from the database over one connection and reselects the entries
    ''' matching the current SID members. It also refreshes the contract status label and the
    ''' priority times.
    ''' </summary>
    Public Sub RefreshHardware()

        ' Stays True while the lists are cleared and refilled and is reset only at the very end,
        ' after the configuration block.
        FinestraInCaricamento = True

        ' All three conditions must hold before any database work is done; otherwise the lists are
        ' left untouched.
        If (ConnectionTimeOut_internal >= 0 And NomeServer_internal <> "" And NomeDataBase_internal <> "") Then

            ' Built from the same server and database names checked just above. This one
            ' connection is shared by every query in the method and is closed only once, after the
            ' last list.
            Dim ConnessioneLocale As System.Data.SqlClient.SqlConnection
            ConnessioneLocale = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            ' ErroreConnessione covers only Open. ErroreSql is reset before each query and covers
            ' only its ExecuteReader. An exception thrown while rows are being read is not caught
            ' in this method, so RefreshHardware exits before FinestraInCaricamento is set back to
            ' False.
            Dim ErroreConnessione As Boolean
            Dim ErroreSql As Boolean

            ' One reader variable serves every query in turn. It is valid only inside the branch
            ' where its ExecuteReader succeeded, and it is closed there before the next query
            ' runs.
            Dim RecordsetLocale As System.Data.SqlClient.SqlDataReader

            'Tipi hardware ----------------------------------------------------------------

            Dim SIDTipoHardwareLocale As System.Guid = ModuloFunzioni.GUID_SISTEMA

            ' Each of these holds the SID of the row being read. It is compared with the matching
            ' member (SIDFornitore, SIDGruppoSupporto and so on) to pick the selection. The
            ' members themselves are only read here, except for the contract fields and the
            ' minutes.
            Dim SIDFornitoreLocale As System.Guid
            Dim SIDGruppoSupportoLocale As System.Guid
            Dim SIDContrattoLocale As System.Guid
            Dim SIDPrioritàLocale As System.Guid
            Dim SIDCoperturaLocale As System.Guid
            Dim SIDFlag1Locale As System.Guid
            Dim SIDFlag2Locale As System.Guid
            Dim SIDFlag3Locale As System.Guid

            ' Contract fields are read into locals first. They reach the members only when the row
            ' is the current contract, so reading other contracts does not overwrite them.
            Dim TipoContrattoLocale As Byte

            Dim DataScadenzaContrattoLocale As Date
            Dim NumeroTicketUsatiLocale As Integer
            Dim NumeroTicketMaxLocale As Integer
            ' Filled from smallint columns through GetInt16 and widened to Integer. MinutiResponse
            ' and MinutiFix receive them only for the matching priority.
            Dim MinutiResponseLocale As Integer
            Dim MinutiFixLocale As Integer

            ' CicloLocale is reset to 0 at the start of each list. ImageControlItemLocale is given
            ' a new instance for every entry, never reused after AddItem.
            Dim CicloLocale As Integer
            Dim ImageControlItemLocale As ImageControlItem


            '-------------------------------------------------------------------------------

            ErroreConnessione = False
            ' If the connection cannot be opened, every list keeps its previous contents and no
            ' message is shown. Only the configuration block at the end still runs.
            Try
                ' The guard above checks only the settings. Whether the server can actually be
                ' reached is known only here.
                ConnessioneLocale.Open()
            Catch ex As System.Exception
                ErroreConnessione = True
                ' The message is kept in a local that nothing reads. A failed open shows nothing
                ' to the user and is not retried.
                Dim ErroreDiConnessione As String = ex.Message
            End Try

            ' Every list is refilled only inside this branch. A failed open leaves all of them,
            ' and the contract and minute labels, as they were before the call.
            If (Not ErroreConnessione) Then

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '+++++++++++++++++++++++++++++Tipi Hardware+++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0
                ' Producer and model lists are cleared together with the types. Below they receive
                ' only their placeholder entry, whose icon is borrowed from the selected type.
                ImageComboTipiHardware.Clear()
                ' Producer and model lists are not queried in this method. After the type list is
                ' filled, each of them gets only one entry.
                ImageComboProduttoriHardware.Clear()
                ImageComboModelliHardware.Clear()

                ' The placeholder's icon is looked up with GUID_SISTEMA as the type SID. The
                ' placeholder therefore shows whatever icon the icon module gives the system type.
                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardwareLocale)

                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ' TipoIcona is used as the key into the dynamic image list. An icon code missing
                ' from that list would give the item no usable image.
                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(TipoIcona)
                ImageControlItemLocale.Text = My.Resources.Tipo_non_definito
                ' The placeholder is tagged with GUID_SISTEMA, and every list query excludes that
                ' SID, so the placeholder never appears twice.
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA

                ' Adding and selecting the placeholder before the query gives the list a selection
                ' even when the query returns no rows or finds no match.
                ImageComboTipiHardware.AddItem(ImageControlItemLocale)
                ImageComboTipiHardware.SelectedIndex = 0

                ' CicloLocale is the index the next added item will get. Starting at 1 after the
                ' placeholder keeps it equal to the position used for SelectedIndex.
                CicloLocale += 1

                ' Reads the organisation's own hardware types, leaving out the system type already
                ' shown as the placeholder. The rows are sorted by description, which is the order
                ' they appear in the list.
                StringaSQL = "Select SIDTipoHardware, DescrizioneTipoHardware"
                StringaSQL += " from TipiHardware"
                ' Guid.ToString gives the hyphenated form, which SQL Server converts to
                ' uniqueidentifier when comparing.
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDTipoHardware <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL += " order by DescrizioneTipoHardware"

                ' Reset before every query, so a failure in an earlier list does not mark this one
                ' as failed.
                ErroreSql = False

                ' Declared once here and given a new SqlCommand for each later query on the same
                ' connection.
                Dim ComandoLocale As New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    ' If ExecuteReader throws, RecordsetLocale is not used for this list. The Else
                    ' branch below builds the access-denied entry without touching it.
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        ' With no rows the loop is skipped and only the placeholder remains. The
                        ' reader is still closed after this If.
                        If (.HasRows) Then

                            Do While .Read = True

                                ' GetGuid needs a uniqueidentifier column. Its value is both the
                                ' item tag and the key used to look up the icon.
                                SIDTipoHardwareLocale = .GetGuid(0)
                                ' GetString throws on DBNull, so descriptions must not be NULL.
                                ' This description is not trimmed, unlike those in the other
                                ' lists.
                                DescrizioneTipoHardware = .GetString(1)

                                ' The icon is looked up once per row, so every hardware type can
                                ' carry its own icon in the list.
                                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardwareLocale)

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(TipoIcona)
                                ' The text is read back from the member just assigned. After the
                                ' loop, DescrizioneTipoHardware holds the last description read,
                                ' not the selected one.
                                ImageControlItemLocale.Text = Me.DescrizioneTipoHardware
                                ImageControlItemLocale.Tag = SIDTipoHardwareLocale


                                ImageComboTipiHardware.AddItem(ImageControlItemLocale)
                                ' Selects the row matching the current SIDTipoHardware. When none
                                ' matches, the placeholder at index 0 stays selected; if several
                                ' rows match, the last one wins.
                                If (SIDTipoHardwareLocale = SIDTipoHardware) Then ImageComboTipiHardware.SelectedIndex = CicloLocale

                                ' Incrementing after AddItem keeps CicloLocale equal to the item
                                ' count. The placeholder is at 0, the first row gets 1 and the
                                ' second gets 2, and those are the indices passed to
                                ' SelectedIndex.
                                CicloLocale += 1

                            Loop

                        End If

                        ' Closing the reader here is required before the next ExecuteReader on the
                        ' same connection. SqlConnection allows only one open data reader at a
                        ' time unless multiple active result sets are enabled, so every later
                        ' query in this method depends on this Close.
                        .Close()

                    End With

                Else
                    ' A failed query is shown as an access-denied entry carrying the current SID,
                    ' and the list is disabled.
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ' The forbidden unknown icon marks that the type list could not be read. The
                    ' text comes from the ACCESSO_NEGATO resource.
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDTipoHardware

                    ImageComboTipiHardware.AddItem(ImageControlItemLocale)
                    ImageComboTipiHardware.SelectedIndex = 0

                    ' Disabling the list stops the user from choosing a type while the types could
                    ' not be read.
                    ImageComboTipiHardware.Enabled = False

                End If

                ' SelectedItem here is whatever the type list ended up selecting, or the
                ' placeholder when nothing matched. This block must therefore stay after the type
                ' list is filled.
                CicloLocale = 0
                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ' Borrows the image of the type list's selected item. A placeholder is added there
                ' before any query, so SelectedItem is set at this point.
                ImageControlItemLocale.Image = ImageComboTipiHardware.SelectedItem.Image
                ImageControlItemLocale.Text = My.Resources.Produttore_non_definito
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA
                ' Producers and models receive only this placeholder, at index 0, tagged
                ' GUID_SISTEMA.
                ImageComboProduttoriHardware.AddItem(ImageControlItemLocale)

                ImageComboProduttoriHardware.SelectedIndex = 0

                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ImageControlItemLocale.Image = ImageComboTipiHardware.SelectedItem.Image
                ImageControlItemLocale.Text = My.Resources.Modello_non_definito
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboModelliHardware.AddItem(ImageControlItemLocale)

                ImageComboModelliHardware.SelectedIndex = 0

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++Fornitore++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0

                ' Same pattern as types, but the placeholder and every row use the fixed supplier
                ' icon instead of a per-row lookup.
                ImageComboFornitori.Clear()
                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE)
                ImageControlItemLocale.Text = My.Resources.Fornitore_non_definito
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboFornitori.AddItem(ImageControlItemLocale)

                ImageComboFornitori.SelectedIndex = 0

                CicloLocale += 1

                ' Reads the organisation's suppliers except the GUID_SISTEMA row, sorted by
                ' description.
                StringaSQL = "Select SIDFornitore, DescrizioneFornitore"
                StringaSQL += " from Fornitori"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDFornitore <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL += " order by DescrizioneFornitore"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                SIDFornitoreLocale = .GetGuid(0)
                                ' Trim$ removes leading and trailing spaces. A stored "  ABC  " is
                                ' listed as "ABC". GetString throws on NULL, so descriptions must
                                ' be filled in.
                                DescrizioneFornitore = Trim$(.GetString(1))

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE)
                                ImageControlItemLocale.Text = Me.DescrizioneFornitore
                                ImageControlItemLocale.Tag = SIDFornitoreLocale
                                ImageComboFornitori.AddItem(ImageControlItemLocale)

                                ' The supplier matching SIDFornitore is selected. If several rows
                                ' match, the last one wins; if none match, the placeholder at
                                ' index 0 stays selected.
                                If (SIDFornitoreLocale = SIDFornitore) Then ImageComboFornitori.SelectedIndex = CicloLocale

                                CicloLocale += 1

                            Loop

                        End If

                        ' Closing here frees the connection for the support-group query that
                        ' follows.
                        .Close()

                    End With

                Else
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ' The forbidden supplier icon, tagged with the current SIDFornitore, marks a
                    ' failed supplier query.
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDFornitore

                    ImageComboFornitori.AddItem(ImageControlItemLocale)
                    ImageComboFornitori.SelectedIndex = 0

                    ' The supplier list is disabled only in this failure branch. A successful
                    ' refresh leaves its Enabled state as it was.
                    ImageComboFornitori.Enabled = False

                End If

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++Gruppo di supporto+++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0

                ' Support groups follow the supplier pattern: a GUID_SISTEMA placeholder, then the
                ' organisation's groups sorted by description, each with the support-group icon.
                ImageComboGruppiSupporto.Clear()
                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                ImageControlItemLocale.Text = My.Resources.Gruppo_di_supporto_non_definito
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboGruppiSupporto.AddItem(ImageControlItemLocale)

                ImageComboGruppiSupporto.SelectedIndex = 0

                CicloLocale += 1

                ' Every group of the organisation except the GUID_SISTEMA row, sorted by
                ' description.
                StringaSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
                StringaSQL += " from GruppiSupporto"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDGruppoSupporto <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL += " order by DescrizioneGruppoSupporto"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                SIDGruppoSupportoLocale = .GetGuid(0)
                                ' Trimmed like supplier descriptions. The member keeps the last
                                ' description read once the loop ends.
                                DescrizioneGruppoSupporto = Trim$(.GetString(1))

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                ImageControlItemLocale.Text = Me.DescrizioneGruppoSupporto
                                ImageControlItemLocale.Tag = SIDGruppoSupportoLocale
                                ImageComboGruppiSupporto.AddItem(ImageControlItemLocale)

                                ' Selection follows SIDGruppoSupporto. When nothing matches, the
                                ' placeholder stays selected.
                                If (SIDGruppoSupportoLocale = SIDGruppoSupporto) Then ImageComboGruppiSupporto.SelectedIndex = CicloLocale

                                CicloLocale += 1

                            Loop

                        End If

                        ' Required before the contract query reuses the connection.
                        .Close()

                    End With

                Else
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ' The forbidden support-group icon, tagged with the current SIDGruppoSupporto,
                    ' marks a failed query.
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDGruppoSupporto

                    ImageComboGruppiSupporto.AddItem(ImageControlItemLocale)
                    ImageComboGruppiSupporto.SelectedIndex = 0

                    ' The list is disabled so no group can be chosen while the groups could not be
                    ' read.
                    ImageComboGruppiSupporto.Enabled = False

                End If

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++Contratto+++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0

                ' No resource placeholder is added to the contract list. Its first entry comes
                ' from the query below.
                ImageComboContratti.Clear()

                ' Reads the type, expiry date and ticket counts together with the description. The
                ' status label needs them for whichever contract matches SIDContratto.
                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The system contract row, where SIDContratto equals GUID_SISTEMA, is read on its
                ' own first so it lands at slot 0. Unlike the other lists, the "not defined"
                ' contract entry comes from the database rather than from resources.
                StringaSQL += "   and SIDContratto = '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"

                ErroreSql = False

                ' A new command on the shared connection. The supplier and support-group readers
                ' were closed above, so this ExecuteReader can run.
                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        ' If the organisation has no system contract row, nothing is added by this
                        ' block.
                        If (.HasRows) Then

                            ' Only the first matching row is read.
                            .Read()

                            ' The SID read here is GUID_SISTEMA, because the query filters on it.
                            SIDContrattoLocale = .GetGuid(0)
                            DescrizioneContratto = Trim$(.GetString(1))
                            ' GetByte needs a tinyint column. The value selects the branch of the
                            ' status label below.
                            TipoContrattoLocale = .GetByte(2)
                            ' GetByte, GetDateTime and GetInt32 throw on DBNull. Every contract
                            ' row, including those with no expiry, must therefore carry a type, a
                            ' date and both ticket counts.
                            DataScadenzaContrattoLocale = .GetDateTime(3)
                            NumeroTicketUsatiLocale = .GetInt32(4)
                            NumeroTicketMaxLocale = .GetInt32(5)

                            ImageControlItemLocale = New ImageControls.ImageControlItem()
                            ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO)
                            ImageControlItemLocale.Text = Me.DescrizioneContratto
                            ImageControlItemLocale.Tag = SIDContrattoLocale

                            ' Added while CicloLocale is still 0, so this row takes index 0.
                            ImageComboContratti.AddItem(ImageControlItemLocale)

                            If (SIDContrattoLocale = SIDContratto) Then

                                ' The system contract is selected when SIDContratto equals
                                ' GUID_SISTEMA.
                                ImageComboContratti.SelectedIndex = CicloLocale

                                ' Contract details are copied to the members only for the contract
                                ' matching SIDContratto. If none matches, the members keep
                                ' whatever values they held before, and the status label below is
                                ' built from those.
                                TipoContratto = TipoContrattoLocale
                                DataScadenzaContratto = DataScadenzaContrattoLocale
                                NumeroTicketUsati = NumeroTicketUsatiLocale
                                NumeroTicketMax = NumeroTicketMaxLocale

                            End If

                        End If

                        ' Closed before the query for the remaining contracts.
                        .Close()

                    End With

                Else

                    ' The forbidden contract icon, tagged with the current SIDContratto, replaces
                    ' the system row when the query fails.
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDContratto

                    ImageComboContratti.AddItem(ImageControlItemLocale)
                    ImageComboContratti.SelectedIndex = 0

                    ' Disabled here. A later failed priority or coverage query also disables this
                    ' contract list.
                    ImageComboContratti.Enabled = False

                End If

                ' Slot 0 is counted as taken whether or not the system row was found, so the
                ' indices used for selection below assume the system row (or the access-denied
                ' entry) was added first.
                CicloLocale += 1

                ' The remaining contracts of the organisation, sorted by description, follow the
                ' system row.
                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL += " order by DescrizioneContratto"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                ' Each contract row must have non-NULL values in all six columns,
                                ' because every typed getter throws on DBNull.
                                SIDContrattoLocale = .GetGuid(0)
                                DescrizioneContratto = Trim$(.GetString(1))
                                TipoContrattoLocale = .GetByte(2)
                                DataScadenzaContrattoLocale = .GetDateTime(3)
                                NumeroTicketUsatiLocale = .GetInt32(4)
                                NumeroTicketMaxLocale = .GetInt32(5)

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO)
                                ImageControlItemLocale.Text = Me.DescrizioneContratto
                                ImageControlItemLocale.Tag = SIDContrattoLocale

                                ImageComboContratti.AddItem(ImageControlItemLocale)

                                If (SIDContrattoLocale = SIDContratto) Then

                                    ' The index comes from CicloLocale. The system row took 0, so
                                    ' the first contract read here gets 1.
                                    ImageComboContratti.SelectedIndex = CicloLocale

                                    TipoContratto = TipoContrattoLocale
                                    DataScadenzaContratto = DataScadenzaContrattoLocale
                                    NumeroTicketUsati = NumeroTicketUsatiLocale
                                    NumeroTicketMax = NumeroTicketMaxLocale

                                End If

                                ' Advanced for every row, matched or not, so the indices stay in
                                ' step with the list.
                                CicloLocale += 1

                            Loop

                        End If

                        ' Closed before the priority queries reuse the connection.
                        .Close()

                    End With

                Else

                    ' A failed second query adds the access-denied entry after whatever the first
                    ' query added.
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDContratto

                    ImageComboContratti.AddItem(ImageControlItemLocale)
                    ImageComboContratti.SelectedIndex = 0

                    ImageComboContratti.Enabled = False

                End If

                ' The status label is built from the contract members. They hold the matched
                ' contract's values, or the values from before the refresh if no contract matched.
                If (Trim$(TipoContratto) <> "") Then

                    ' Type 0 has no expiry, 1 expires by date and 2 by ticket count. Any other
                    ' value leaves the label text and colour as they were.
                    Select Case TipoContratto
                        ' Type 0: a contract with no expiry, shown in black whatever its date and
                        ' tickets.
                        Case 0
                            LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                            LabelTipoContratto.ForeColor = System.Drawing.Color.Black
                        Case 1
                            ' Only the date part is compared, so a contract expiring today still
                            ' counts as active. It shows as expired from the next day on.
                            If (Me.DataScadenzaContratto.Date < Date.Today) Then
                                ' With a long-date format, a contract that expired yesterday reads
                                ' "Contratto_scaduto_il" followed by that date, in red.
                                LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format$(DataScadenzaContratto, FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = System.Drawing.Color.Red
                            Else
                                ' Expiry today or later: the active text with the expiry date, in
                                ' black.
                                LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format$(DataScadenzaContratto, FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = System.Drawing.Color.Black
                            End If
                        ' Type 2 is judged only by the ticket counts; the expiry date is not used.
                        Case 2
                            ' Reaching the limit already counts as exhausted: with 10 used out of
                            ' 10 the label turns red.
                            If Me.NumeroTicketUsati >= Me.NumeroTicketMax Then
                                ' With 10 used out of 10 or 12 out of 10, the label shows the
                                ' exhausted text in red.
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                LabelTipoContratto.ForeColor = System.Drawing.Color.Red
                            Else
                                ' With 3 used out of 10, the text is the prefix resource, 3, the
                                ' "ticket su" resource and 10, separated by spaces.
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " &
                                My.Resources.ticket_su & " " & NumeroTicketMax

                                ' Black marks a usage-based contract that still has tickets left.
                                LabelTipoContratto.ForeColor = System.Drawing.Color.Black
                            End If
                    End Select

                Else
                    ' Red ACCESSO_NEGATO is shown when this condition fails.
                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = System.Drawing.Color.Red
                End If

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++Priorità++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0
                ' Priorities are filtered by SIDContratto as stored in the member, not by the item
                ' currently selected in the contract list.
                ImageComboTipiPriorità.Clear()

                ' MinutiResponse and MinutiFix are read together with each priority, so the minute
                ' labels can show the matching row's values.
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                ' The priority whose SIDPriorità equals the contract's own SID is loaded first as
                ' slot 0. The second query excludes it and sorts the rest by description. Both are
                ' limited to SIDContratto as it stands at refresh time.
                StringaSQL += "   and SIDPriorità = '" & SIDContratto.ToString & "'"

                ' Reset, so a failed contract query does not mark the priority query as failed.
                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            ' Only one priority can be keyed by the contract's own SID for this
                            ' contract, so a single Read is enough.
                            .Read()

                            SIDPrioritàLocale = .GetGuid(0)
                            DescrizionePriorità = Trim$(.GetString(1))
                            ' GetInt16 requires smallint columns and throws on any other type or
                            ' on NULL. The value is widened into an Integer.
                            MinutiResponseLocale = .GetInt16(2)
                            MinutiFixLocale = .GetInt16(3)

                            ImageControlItemLocale = New ImageControls.ImageControlItem()
                            ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
                            ImageControlItemLocale.Text = Me.DescrizionePriorità
                            ImageControlItemLocale.Tag = SIDPrioritàLocale

                            ' Added at index 0, because CicloLocale is still 0 at this point.
                            ImageComboTipiPriorità.AddItem(ImageControlItemLocale)
                            ' MinutiResponse and MinutiFix are taken only from the priority
                            ' matching SIDPriorità. With no match they keep their earlier values.
                            If (SIDPrioritàLocale = SIDPriorità) Then
                                ' The first priority is selected when SIDPriorità equals the
                                ' contract's SID.
                                ImageComboTipiPriorità.SelectedIndex = CicloLocale
                                MinutiResponse = MinutiResponseLocale
                                MinutiFix = MinutiFixLocale
                            End If

                        End If

                        ' Closed before the query for the other priorities.
                        .Close()

                    End With

                Else

                    ' A failed priority query disables both the contract list and the priority
                    ' list.
                    ImageComboContratti.Enabled = False

                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ' The forbidden priority icon, tagged with the current SIDPriorità, marks the
                    ' failure.
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItemLocale)
                    ImageComboTipiPriorità.SelectedIndex = 0

                    ImageComboTipiPriorità.Enabled = False

                End If

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale += 1

                ' All other priorities of the same contract, sorted by description, after the one
                ' keyed by the contract's SID.
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                StringaSQL += "   and SIDPriorità <> '" & SIDContratto.ToString & "'"
                StringaSQL += " order by DescrizionePriorità"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                ' The minutes for every row are read into locals. Only the
                                ' matching row's pair is copied to the members.
                                SIDPrioritàLocale = .GetGuid(0)
                                DescrizionePriorità = Trim$(.GetString(1))
                                MinutiResponseLocale = .GetInt16(2)
                                MinutiFixLocale = .GetInt16(3)

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
                                ImageControlItemLocale.Text = Me.DescrizionePriorità
                                ImageControlItemLocale.Tag = SIDPrioritàLocale

                                ImageComboTipiPriorità.AddItem(ImageControlItemLocale)

                                If (SIDPrioritàLocale = SIDPriorità) Then
                                    ' Index 1 is the first row of this query, because the
                                    ' increment above counted slot 0 whether or not a row was
                                    ' added there.
                                    ImageComboTipiPriorità.SelectedIndex = CicloLocale
                                    MinutiResponse = MinutiResponseLocale
                                    MinutiFix = MinutiFixLocale
                                End If

                                ' Counts every row, so the next index matches the next AddItem.
                                CicloLocale += 1

                            Loop

                        End If

                        ' Closed before the minute labels are set and the coverage queries run.
                        .Close()

                    End With

                Else

                    ' As in the first priority query, a failure also disables the contract list.
                    ImageComboContratti.Enabled = False

                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItemLocale)
                    ImageComboTipiPriorità.SelectedIndex = 0

                    ImageComboTipiPriorità.Enabled = False

                End If

                ' Shows the response and fix minutes of the matched priority, or the earlier
                ' values if no row matched.
                LabelMinutiResponse1.Text = MinutiResponse
                ' The Integer is converted to text on assignment, so 240 minutes shows as "240".
                LabelMinutiFix1.Text = MinutiFix

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++Copertura+++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0
                ' Coverages are also filtered by the contract member. Unlike priorities, no
                ' minutes or other fields are read.
                ImageComboTipiCopertura.Clear()

                ' Only the SID and description are needed, because coverage selection changes no
                ' other member.
                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL += " from ContrattiTipiCopertura"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                ' Same layout as priorities: the coverage keyed by the contract's own SID comes
                ' first, and the others follow sorted by description.
                StringaSQL += "   and SIDCopertura = '" & SIDContratto.ToString & "'"

                ' Reset per query, like every earlier list.
                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            ' Only the first row is read. The query matches at most the coverage
                            ' keyed by the contract's own SID.
                            .Read()

                            SIDCoperturaLocale = .GetGuid(0)
                            DescrizioneCopertura = Trim$(.GetString(1))

                            ImageControlItemLocale = New ImageControls.ImageControlItem()
                            ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
                            ImageControlItemLocale.Text = Me.DescrizioneCopertura
                            ImageControlItemLocale.Tag = SIDCoperturaLocale

                            ' Added at index 0 of the coverage list.
                            ImageComboTipiCopertura.AddItem(ImageControlItemLocale)
                            If (SIDCoperturaLocale = SIDCopertura) Then
                                ' Selects the first coverage when SIDCopertura equals the
                                ' contract's SID.
                                ImageComboTipiCopertura.SelectedIndex = CicloLocale
                            End If

                        End If

                        ' Closed before the query for the other coverages.
                        .Close()

                    End With

                Else

                    ' A failed coverage query disables the contract list as well as the coverage
                    ' list.
                    ImageComboContratti.Enabled = False

                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItemLocale)
                    ImageComboTipiCopertura.SelectedIndex = 0

                    ImageComboTipiCopertura.Enabled = False

                End If

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale += 1

                ' All other coverages of the contract, sorted by description.
                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL += " from ContrattiTipiCopertura"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                StringaSQL += "   and SIDCopertura <> '" & SIDContratto.ToString & "'"
                StringaSQL += " order by DescrizioneCopertura"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                ' GetGuid and GetString throw on NULL, so coverage SIDs and
                                ' descriptions must be filled in.
                                SIDCoperturaLocale = .GetGuid(0)
                                DescrizioneCopertura = Trim$(.GetString(1))

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
                                ImageControlItemLocale.Text = Me.DescrizioneCopertura
                                ImageControlItemLocale.Tag = SIDCoperturaLocale

                                ImageComboTipiCopertura.AddItem(ImageControlItemLocale)

                                If (SIDCoperturaLocale = SIDCopertura) Then
                                    ' Indices continue from 1, as in the second priority query.
                                    ImageComboTipiCopertura.SelectedIndex = CicloLocale
                                End If

                                CicloLocale += 1

                            Loop

                        End If

                        ' Closed before the flag queries reuse the connection.
                        .Close()

                    End With

                Else

                    ' The same double disabling as in the first coverage query.
                    ImageComboContratti.Enabled = False

                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItemLocale)
                    ImageComboTipiCopertura.SelectedIndex = 0

                    ImageComboTipiCopertura.Enabled = False

                End If

                ' Receives the member SIDs rather than the tag selected in the coverage list. It
                ' is called even when the coverage queries failed.
                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++Flag1++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0
                ' The three flag lists follow the supplier pattern: a GUID_SISTEMA placeholder,
                ' then the remaining rows sorted by description.
                ImageComboTipiFlag1Hardware.Clear()

                ' Flag 1 uses the generic flag icon, shared by all three flag lists.
                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
                ImageControlItemLocale.Text = My.Resources.Flag_non_definito
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboTipiFlag1Hardware.AddItem(ImageControlItemLocale)

                ImageComboTipiFlag1Hardware.SelectedIndex = 0

                CicloLocale += 1

                ' Flag types of the organisation except the GUID_SISTEMA row, sorted by
                ' description.
                StringaSQL = "Select SIDFlag1Hardware, DescrizioneFlag1Hardware"
                StringaSQL += " from TipiFlag1Hardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDFlag1Hardware <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL += " order by DescrizioneFlag1Hardware"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                ' The current row's SID is compared with SIDFlag1Hardware below to
                                ' select the member's flag.
                                SIDFlag1Locale = .GetGuid(0)
                                DescrizioneFlag1Hardware = Trim$(.GetString(1))

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
                                ImageControlItemLocale.Text = Me.DescrizioneFlag1Hardware
                                ImageControlItemLocale.Tag = SIDFlag1Locale
                                ImageComboTipiFlag1Hardware.AddItem(ImageControlItemLocale)
                                ' If several rows match, the last one wins. With no match the
                                ' placeholder stays selected.
                                If (SIDFlag1Locale = SIDFlag1Hardware) Then
                                    ImageComboTipiFlag1Hardware.SelectedIndex = CicloLocale
                                End If

                                CicloLocale += 1

                            Loop

                        End If

                        ' Closed before the Flag2 query.
                        .Close()

                    End With

                Else
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ' The forbidden flag icon, tagged with the current SIDFlag1Hardware, marks the
                    ' failure.
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDFlag1Hardware

                    ImageComboTipiFlag1Hardware.AddItem(ImageControlItemLocale)
                    ImageComboTipiFlag1Hardware.SelectedIndex = 0

                    ' Disabling only this list leaves the other two flag lists as they were.
                    ImageComboTipiFlag1Hardware.Enabled = False

                End If

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++Flag2++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0
                ' Flag 2 repeats the Flag 1 steps against TipiFlag2Hardware and SIDFlag2Hardware.
                ImageComboTipiFlag2Hardware.Clear()

                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
                ImageControlItemLocale.Text = My.Resources.Flag_non_definito
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboTipiFlag2Hardware.AddItem(ImageControlItemLocale)

                ImageComboTipiFlag2Hardware.SelectedIndex = 0

                CicloLocale += 1

                ' Same filter and order as Flag 1, on the second flag table.
                StringaSQL = "Select SIDFlag2Hardware, DescrizioneFlag2Hardware"
                StringaSQL += " from TipiFlag2Hardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDFlag2Hardware <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL += " order by DescrizioneFlag2Hardware"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                ' Every row read also overwrites DescrizioneFlag2Hardware, so
                                ' after the loop it holds the last description read.
                                SIDFlag2Locale = .GetGuid(0)
                                DescrizioneFlag2Hardware = Trim$(.GetString(1))

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
                                ImageControlItemLocale.Text = Me.DescrizioneFlag2Hardware
                                ImageControlItemLocale.Tag = SIDFlag2Locale

                                ImageComboTipiFlag2Hardware.AddItem(ImageControlItemLocale)
                                ' Selection follows SIDFlag2Hardware. When nothing matches, the
                                ' placeholder stays selected.
                                If (SIDFlag2Locale = SIDFlag2Hardware) Then
                                    ImageComboTipiFlag2Hardware.SelectedIndex = CicloLocale
                                End If

                                CicloLocale += 1

                            Loop

                        End If

                        ' Closed before the Flag3 query.
                        .Close()

                    End With

                Else
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ' The failure entry is tagged with the current SIDFlag2Hardware.
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItemLocale.Tag = SIDFlag2Hardware

                    ImageComboTipiFlag2Hardware.AddItem(ImageControlItemLocale)
                    ImageComboTipiFlag2Hardware.SelectedIndex = 0

                    ImageComboTipiFlag2Hardware.Enabled = False

                End If

                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '+++++++++++++++++++++++++++++++++Flag3+++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                CicloLocale = 0
                ' Flag 3 is the last list loaded on the shared connection.
                ImageComboTipiFlag3Hardware.Clear()

                ImageControlItemLocale = New ImageControls.ImageControlItem()
                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
                ImageControlItemLocale.Text = My.Resources.Flag_non_definito
                ImageControlItemLocale.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboTipiFlag3Hardware.AddItem(ImageControlItemLocale)

                ImageComboTipiFlag3Hardware.SelectedIndex = 0

                CicloLocale += 1

                ' Same filter and order as the other flag lists, on the third table.
                StringaSQL = "Select SIDFlag3Hardware, DescrizioneFlag3Hardware"
                StringaSQL += " from TipiFlag3Hardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDFlag3Hardware <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL += " order by DescrizioneFlag3Hardware"

                ErroreSql = False

                ComandoLocale = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)

                Try
                    RecordsetLocale = ComandoLocale.ExecuteReader()
                Catch ex As System.Exception
                    ErroreSql = True
                    Dim ErroreDiRecordset As String = ex.Message
                End Try

                If (Not ErroreSql) Then

                    With RecordsetLocale

                        If (.HasRows) Then

                            Do While .Read = True

                                ' Reads the SID and trimmed description of each flag-3 type.
                                SIDFlag3Locale = .GetGuid(0)
                                DescrizioneFlag3Hardware = Trim$(.GetString(1))

                                ImageControlItemLocale = New ImageControls.ImageControlItem()
                                ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
                                ImageControlItemLocale.Text = Me.DescrizioneFlag3Hardware
                                ImageControlItemLocale.Tag = SIDFlag3Locale

                                ImageComboTipiFlag3Hardware.AddItem(ImageControlItemLocale)
                                If (SIDFlag3Locale = SIDFlag3Hardware) Then

                                    ' Selected when the row matches SIDFlag3Hardware.
                                    ImageComboTipiFlag3Hardware.SelectedIndex = CicloLocale

                                End If

                                CicloLocale += 1


                            Loop

                        End If

                        ' This is the last reader on the connection; the connection itself is
                        ' closed after the If.
                        .Close()

                    End With

                Else
                    ImageControlItemLocale = New ImageControls.ImageControlItem()
                    ImageControlItemLocale.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    ImageControlItemLocale.Text = My.Resources.ACCESSO_NEGATO
                    ' Tagged with the current SIDFlag3Hardware, like the other failure entries.
                    ImageControlItemLocale.Tag = SIDFlag3Hardware

                    ImageComboTipiFlag3Hardware.AddItem(ImageControlItemLocale)
                    ImageComboTipiFlag3Hardware.SelectedIndex = 0

                    ' Disables only the flag-3 list.
                    ImageComboTipiFlag3Hardware.Enabled = False


                End If

                ' The connection is closed only after all lists have been loaded on it.
                ConnessioneLocale.Close()


            End If


        End If

        ' Configuration 1 removes the SLA tab and hides the support group list, its label and the
        ' hardware assistance checkbox. This runs even when the connection settings were missing
        ' or the database could not be reached.
        If (ConfigurazioneLanleRix_internal = 1) Then

            '*********************************SpA***************************************

            Try : TabSLA.Dispose() : Catch ex As System.Exception : End Try  'LanleRix_02_00_05

            ' The support group list was filled and selected above, so SIDGruppoSupporto is
            ' unchanged even though the list is hidden.
            ImageComboGruppiSupporto.Visible = False
            LabelGruppiSupporto.Visible = False


            ' Hiding the check box leaves its Checked value unchanged; the load handler sets it to
            ' True before this refresh runs.
            CheckBoxAttivaAssistenzaHardware.Visible = False

            '***************************************************************************

        End If

        ' Reached after both the database block and the configuration block, including when the
        ' guard skipped all database work.
        FinestraInCaricamento = False

    End Sub


End Class

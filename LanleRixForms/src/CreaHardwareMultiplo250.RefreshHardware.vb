' RefreshHardware of the 2.5 multiple-creation control, declared nowhere in the repository: its
' CaricaDati-time reset (piece .2) calls it after clearing the fields. It fills the lists of types,
' producers, models, suppliers, support groups, contracts, priorities, coverages and cost centres
' and selects the values held in the fields. Taken from ControlloOggettoHardware250.RefreshHardware,
' which loads the same lists from the same 2.5 schema (as the 3.0 and 3.0.2 creation controls each
' carry their own RefreshHardware beside their edit controls'); the extended hardware caption,
' which only the edit control has, is left out.
Partial Public Class CreaHardwareMultiplo250

    ''' <summary>
    ''' Every list follows the same cycle on one open connection. Clear the combo and zero
    ''' Contatore, optionally add a GUID_SISTEMA item first, read rows ordered by description, and
    ''' select the item whose SID equals the stored field. A failed query instead adds an
    ''' ACCESSO_NEGATO item tagged with the stored SID and disables the combo. Dependent lists
    ''' (producer, model, priority, coverage, cost sub-levels) filter on the stored fields, not on
    ''' what the parent combo shows, so those fields must be set before the call.
    ''' </summary>
    Public Sub RefreshHardware()

        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        ' One reader variable serves every query. Each reader is closed before the next command
        ' runs, because SqlClient allows only one open reader per connection unless multiple
        ' active result sets are enabled.
        Dim ReaderSQL As SqlClient.SqlDataReader = Nothing
        ' Set to False before each Open or ExecuteReader and to True only by the matching Catch.
        ' Each step reads it to choose between filling the combo and showing the ACCESSO_NEGATO
        ' item.
        Dim Errore As Boolean
        ' The index the next AddItem will receive. Each step zeroes it when its combo starts empty
        ' and increments it after every add, so SelectedIndex = Contatore always points at the
        ' item just added.
        Dim Contatore As Integer

        ' Raised for the whole refresh and lowered only as the method's last statement, so all the
        ' SelectedIndex assignments below happen while the flag reads True.
        FinestraInCaricamento = True

        ' Without a non-negative timeout and both a server and a database name, no database work
        ' is done. Only the small-business adjustments and the flag reset at the end still run.
        If ConnectionTimeOut_internal >= 0 And _
           NomeServer_internal <> "" And NomeDataBase_internal <> "" Then

            ' The connection string comes from LogiXSP_internal.StringaConnessione using only the
            ' server and database names.
            ConnessioneSQL = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Errore = False
            Try
                ConnessioneSQL.Open()
            Catch ex As Exception
                ' A failed Open skips the whole block below. No combo is cleared, so every list
                ' and label keeps what it showed before this call.
                Errore = True
                Dim Messaggio As String = ex.Message
            End Try

            If Not Errore Then

                ' These locals hold the SID of the row currently being read, not the selection.
                ' They are overwritten on every Read and compared with the stored fields to decide
                ' which index to select.
                Dim SIDTipoHardwareSelezionato As Guid
                Dim SIDProduttoreHardwareSelezionato As Guid
                Dim SIDModelloHardwareSelezionato As Guid

                Dim SIDFornitoreSelezionato As Guid

                Dim SIDGruppoSupportoSelezionato As Guid
                Dim SIDContrattoSelezionato As Guid
                ' TipoContratto, DataScadenzaContratto, NumeroTicketUsati and NumeroTicketMax
                ' share their names with members. Inside this method the bare names mean these
                ' locals, so the code must write Me.TipoContratto and the rest to change the
                ' class's values.
                Dim TipoContratto As Byte
                Dim DataScadenzaContratto As Date
                Dim NumeroTicketUsati As Integer
                Dim NumeroTicketMax As Integer

                ' MinutiResponse and MinutiFix shadow the members the same way. Me. is needed to
                ' store the selected priority's times for the labels further down.
                Dim SIDPrioritàSelezionata As Guid
                Dim MinutiResponse As Integer
                Dim MinutiFix As Integer

                Dim SIDCoperturaSelezionata As Guid
                Dim SIDCentroCostoSelezionato As Guid
                Dim SIDCentroSubCostoSelezionato As Guid
                Dim SIDCentroSubSubCostoSelezionato As Guid

                ' A new ImageControlItem is created for every entry before AddItem, so no two
                ' combo entries share one item object.
                Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

                ' The type combo starts empty, so the placeholder added next takes index 0.
                Contatore = 0

                ' *****************
                ' TIPO HARDWARE
                ' *****************
                ImageComboTipiHardware.Clear()

                ' impostazione della combo TipiHardware

                ImageComboProduttoriHardware.Clear()
                ' The producer and model steps below never clear their own combos. Emptying them
                ' here is what keeps their items from piling up across repeated refreshes.
                ImageComboModelliHardware.Clear()

                ' The placeholder gets the icon the dynamic icon set assigns to the GUID_SISTEMA
                ' type, and GUID_SISTEMA as its tag. Reading the tag back therefore yields
                ' GUID_SISTEMA when "type not defined" is chosen.
                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, ModuloFunzioni.GUID_SISTEMA)
                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(TipoIcona)
                ImageControlItem.Text = My.Resources.Tipo_non_definito
                ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboTipiHardware.AddItem(ImageControlItem)
                ' Selected only when the stored type is itself GUID_SISTEMA. With a real type
                ' stored, the selection is made inside the loop instead.
                If SIDTipoHardware = ModuloFunzioni.GUID_SISTEMA Then
                    ImageComboTipiHardware.SelectedIndex = Contatore
                End If
                Contatore += 1

                ' The placeholder already stands for GUID_SISTEMA, so the query excludes that row.
                ' Sorting by description makes the combo order alphabetical from index 1 on. For
                ' example, with rows "Printer" and "Monitor", Monitor becomes index 1 and Printer
                ' index 2.
                StringaSQL = "Select SIDTipoHardware, DescrizioneTipoHardware"
                StringaSQL &= " from TipiHardware"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' lasciamo fuori il GUID_SISTEMA per portarlo automaticamente come prima voce
                StringaSQL &= "   and SIDTipoHardware <> '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"
                StringaSQL &= " order by DescrizioneTipoHardware"

                Errore = False
                ' The SID values are written into the SQL text as quoted Guid strings, and each
                ' command is run on the same open connection.
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        ' With no rows, the combo holds only the placeholder. The type is then
                        ' selected only if the stored SID is GUID_SISTEMA.
                        If .HasRows = True Then
                            Do While .Read()

                                SIDTipoHardwareSelezionato = .GetGuid(0)
                                DescrizioneTipoHardware = Trim(.GetString(1))

                                ' The icon is looked up per row by type SID, so each type can show
                                ' its own picture. The producer and model items below reuse the
                                ' icon of whichever type ends up selected.
                                TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardwareSelezionato)
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(TipoIcona)
                                ImageControlItem.Text = DescrizioneTipoHardware
                                ImageControlItem.Tag = SIDTipoHardwareSelezionato
                                ImageComboTipiHardware.AddItem(ImageControlItem)
                                ' Both Guids are turned into text in the same default format, so
                                ' this is equivalent to comparing the Guids. If the stored SID
                                ' matches neither the placeholder nor any row, this step selects
                                ' nothing.
                                If SIDTipoHardwareSelezionato.ToString = SIDTipoHardware.ToString Then
                                    ImageComboTipiHardware.SelectedIndex = Contatore
                                End If
                                Contatore += 1

                            Loop
                        End If
                        ' Closing here frees the connection for the producer query, which runs
                        ' next on it.
                        .Close()

                    End With
                Else
                    ' The failure item carries the stored SIDTipoHardware as its tag, so code
                    ' reading the tag still gets the type already held by the control.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDTipoHardware
                    ImageComboTipiHardware.AddItem(ImageControlItem)
                    ImageComboTipiHardware.SelectedIndex = 0
                    ImageComboTipiHardware.Enabled = False
                End If

                ' *******************
                ' PRODUTTORE HARDWARE
                ' *******************
                Contatore = 0

                ' Producers are filtered by the stored SIDTipoHardware field, not by the type
                ' combo. There is no placeholder and no GUID_SISTEMA exclusion, so a system
                ' producer row arrives in sorted position and is relabelled below.
                StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
                StringaSQL &= " from ProduttoriHardware"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL &= "  order by DescrizioneProduttore"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        ' Contatore was zeroed just above and the combo was cleared in the type
                        ' step, so the first producer read gets index 0.
                        If .HasRows = True Then
                            Do While .Read()

                                SIDProduttoreHardwareSelezionato = .GetGuid(0)
                                DescrizioneProduttore = Trim(.GetString(1))

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ' Producer items take the image of the selected type item, which
                                ' depends on the type step having left a selection.
                                ImageControlItem.Image = ImageComboTipiHardware.SelectedItem.Image
                                ' The system producer row keeps its sorted position but shows the
                                ' Produttore_non_definito text instead of its database
                                ' description.
                                If SIDProduttoreHardwareSelezionato = ModuloFunzioni.GUID_SISTEMA Then
                                    ImageControlItem.Text = My.Resources.Produttore_non_definito
                                    ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                                Else
                                    ImageControlItem.Text = DescrizioneProduttore
                                    ImageControlItem.Tag = SIDProduttoreHardwareSelezionato
                                End If
                                ImageComboProduttoriHardware.AddItem(ImageControlItem)
                                ' Selection again follows the stored SIDProduttoreHardware. A
                                ' producer not listed for the stored type leaves the combo without
                                ' a chosen item.
                                If SIDProduttoreHardwareSelezionato.ToString = SIDProduttoreHardware.ToString Then
                                    ImageComboProduttoriHardware.SelectedIndex = Contatore
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' When producers cannot be read, the type combo is disabled as well, so type
                    ' and producer cannot be changed apart from each other.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDProduttoreHardware
                    ImageComboProduttoriHardware.AddItem(ImageControlItem)
                    ImageComboProduttoriHardware.SelectedIndex = 0
                    ImageComboTipiHardware.Enabled = False
                    ImageComboProduttoriHardware.Enabled = False
                End If

                ' *******************
                ' MODELLO HARDWARE
                ' *******************
                Contatore = 0

                ' Models depend on both the stored type and the stored producer. A producer that
                ' does not belong to the type therefore returns no models.
                StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
                StringaSQL &= " from ModelliHardware"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL &= "  order by DescrizioneModello"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        If .HasRows = True Then
                            Do While .Read()

                                SIDModelloHardwareSelezionato = .GetGuid(0)
                                DescrizioneModello = Trim(.GetString(1))

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ' Like producers, model items show the selected type's icon. A
                                ' system model row is relabelled with Modello_non_definito.
                                ImageControlItem.Image = ImageComboTipiHardware.SelectedItem.Image
                                If SIDModelloHardwareSelezionato = ModuloFunzioni.GUID_SISTEMA Then
                                    ImageControlItem.Text = My.Resources.Modello_non_definito
                                    ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                                Else
                                    ImageControlItem.Text = DescrizioneModello
                                    ImageControlItem.Tag = SIDModelloHardwareSelezionato
                                End If
                                ImageComboModelliHardware.AddItem(ImageControlItem)
                                If SIDModelloHardwareSelezionato.ToString = SIDModelloHardware.ToString Then
                                    ImageComboModelliHardware.SelectedIndex = Contatore
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' A failed model query locks the whole type, producer and model chain, because
                    ' none of the three can be edited consistently without the others.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDModelloHardware
                    ImageComboModelliHardware.AddItem(ImageControlItem)
                    ImageComboModelliHardware.SelectedIndex = 0
                    ImageComboTipiHardware.Enabled = False
                    ImageComboProduttoriHardware.Enabled = False
                    ImageComboModelliHardware.Enabled = False
                End If


                ' ***********
                ' FORNITORE
                ' ***********
                Contatore = 0
                ' Suppliers follow the type pattern. A "supplier not defined" placeholder tagged
                ' GUID_SISTEMA goes in at index 0, then the remaining suppliers follow in
                ' description order.
                ImageComboFornitori.Clear()

                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                ImageControlItem.Text = My.Resources.Fornitore_non_definito
                ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboFornitori.AddItem(ImageControlItem)
                ' The placeholder is selected when the stored supplier is GUID_SISTEMA.
                If SIDFornitore = ModuloFunzioni.GUID_SISTEMA Then
                    ImageComboFornitori.SelectedIndex = Contatore
                End If
                Contatore += 1

                StringaSQL = "Select SIDFornitore, DescrizioneFornitore"
                StringaSQL &= " from Fornitori"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' lasciamo fuori il GUID_SISTEMA per portarlo automaticamente come prima voce
                StringaSQL &= "   and SIDFornitore <> '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"
                StringaSQL &= " order by DescrizioneFornitore"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        If .HasRows = True Then
                            Do While .Read()

                                SIDFornitoreSelezionato = .GetGuid(0)
                                DescrizioneFornitore = Trim(.GetString(1))

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                                ImageControlItem.Text = DescrizioneFornitore
                                ImageControlItem.Tag = SIDFornitoreSelezionato
                                ImageComboFornitori.AddItem(ImageControlItem)
                                ' Selection matches the stored SIDFornitore. With no match and a
                                ' non-system SID, the supplier combo gets no selection from this
                                ' step.
                                If SIDFornitoreSelezionato.ToString = SIDFornitore.ToString Then
                                    ImageComboFornitori.SelectedIndex = Contatore
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' Denied access switches to the forbidden-supplier icon and disables only this
                    ' combo. The hardware type chain keeps its state.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDFornitore
                    ImageComboFornitori.AddItem(ImageControlItem)
                    ImageComboFornitori.SelectedIndex = 0
                    ImageComboFornitori.Enabled = False
                End If

                ' *************************
                ' GRUPPO DI SUPPORTO
                ' *************************

                Contatore = 0
                ' Support groups are a flat list like suppliers: a placeholder, then every
                ' non-system group of the organization sorted by description.
                ImageComboGruppiSupporto.Clear()

                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                ImageControlItem.Text = My.Resources.Gruppo_di_supporto_non_definito
                ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboGruppiSupporto.AddItem(ImageControlItem)
                If SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA Then
                    ImageComboGruppiSupporto.SelectedIndex = Contatore
                End If
                Contatore += 1

                StringaSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
                StringaSQL &= " from GruppiSupporto"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' lasciamo fuori il GUID_SISTEMA per portarlo automaticamente come prima voce
                StringaSQL &= "   and SIDGruppoSupporto <> '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"
                StringaSQL &= " order by DescrizioneGruppoSupporto"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        If .HasRows = True Then
                            Do While .Read()

                                SIDGruppoSupportoSelezionato = .GetGuid(0)
                                DescrizioneGruppoSupporto = Trim(.GetString(1))

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                ImageControlItem.Text = DescrizioneGruppoSupporto
                                ImageControlItem.Tag = SIDGruppoSupportoSelezionato
                                ImageComboGruppiSupporto.AddItem(ImageControlItem)
                                ' Unlike the other lists, this compares the Guids directly. The
                                ' result is the same as comparing their text forms.
                                If SIDGruppoSupportoSelezionato = SIDGruppoSupporto Then
                                    ImageComboGruppiSupporto.SelectedIndex = Contatore
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' On failure the forbidden group icon is used and the item's tag is the stored
                    ' SIDGruppoSupporto.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDGruppoSupporto
                    ImageComboGruppiSupporto.AddItem(ImageControlItem)
                    ImageComboGruppiSupporto.SelectedIndex = 0
                    ImageComboGruppiSupporto.Enabled = False
                End If


                ' *************
                ' CONTRATTO
                ' *************
                Contatore = 0
                ' Contracts are loaded in two queries. The first fetches only the GUID_SISTEMA
                ' contract, so it can be placed first. The second fetches all the others in
                ' description order.
                ImageComboContratti.Clear()

                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL &= " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL &= " from Contratti"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Because the system contract comes from the table, its text is the stored
                ' description rather than a resource placeholder. If the organization has no such
                ' row, nothing is added here.
                StringaSQL &= "   and SIDContratto = '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        If .HasRows = True Then
                            ' Only the first row is read, because this query asks for the single
                            ' GUID_SISTEMA contract.
                            .Read()
                            SIDContrattoSelezionato = .GetGuid(0)
                            DescrizioneContratto = Trim(.GetString(1))
                            ' The typed getters need a tinyint, a datetime and two int columns. A
                            ' NULL in any of them makes the getter throw, and no Catch surrounds
                            ' these reads.
                            TipoContratto = .GetByte(2)
                            DataScadenzaContratto = .GetDateTime(3)
                            NumeroTicketUsati = .GetInt32(4)
                            NumeroTicketMax = .GetInt32(5)

                            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                            ImageControlItem.Text = DescrizioneContratto
                            ImageControlItem.Tag = SIDContrattoSelezionato
                            ImageComboContratti.AddItem(ImageControlItem)
                            ' When the stored contract is the system one, its type, expiry and
                            ' ticket counts are copied into the members that drive
                            ' LabelTipoContratto below.
                            If SIDContrattoSelezionato = SIDContratto Then
                                ImageComboContratti.SelectedIndex = Contatore
                                Me.TipoContratto = TipoContratto
                                Me.DataScadenzaContratto = DataScadenzaContratto
                                Me.NumeroTicketUsati = NumeroTicketUsati
                                Me.NumeroTicketMax = NumeroTicketMax
                            End If
                        End If
                        .Close()

                    End With
                Else
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDContratto
                    ImageComboContratti.AddItem(ImageControlItem)
                    ImageComboContratti.SelectedIndex = 0
                    ImageComboContratti.Enabled = False
                End If
                ' When the system row was added it holds index 0, so the remaining contracts are
                ' numbered from 1.
                Contatore += 1

                StringaSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                StringaSQL &= " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL &= " from Contratti"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' lasciamo fuori il GUID_SISTEMA per portarlo automaticamente come prima voce
                StringaSQL &= "   and SIDContratto <> '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"
                StringaSQL &= " order by DescrizioneContratto"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        If .HasRows = True Then
                            Do While .Read()

                                SIDContrattoSelezionato = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                TipoContratto = .GetByte(2)
                                DataScadenzaContratto = .GetDateTime(3)
                                NumeroTicketUsati = .GetInt32(4)
                                NumeroTicketMax = .GetInt32(5)

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                ImageControlItem.Text = DescrizioneContratto
                                ImageControlItem.Tag = SIDContrattoSelezionato
                                ImageComboContratti.AddItem(ImageControlItem)
                                ' Only the matching contract copies its details into the members.
                                ' The local values from other rows are simply overwritten by the
                                ' next Read.
                                If SIDContrattoSelezionato.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = Contatore
                                    Me.TipoContratto = TipoContratto
                                    Me.DataScadenzaContratto = DataScadenzaContratto
                                    Me.NumeroTicketUsati = NumeroTicketUsati
                                    Me.NumeroTicketMax = NumeroTicketMax
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDContratto
                    ImageComboContratti.AddItem(ImageControlItem)
                    ImageComboContratti.SelectedIndex = 0
                    ImageComboContratti.Enabled = False
                End If

                ' The label reads the Me. fields. These hold the selected contract's details, or
                ' whatever they held before this call if no loaded contract matched SIDContratto.
                If Trim(Me.TipoContratto) <> "" Then
                    ' Each of the three type checks stands alone. A type value matching none of
                    ' SENZA_SCADENZA, A_SCADENZA or A_CONSUMO leaves the label text and colour as
                    ' they were.
                    If Me.TipoContratto = TipoContrattoAssistenza.SENZA_SCADENZA Then
                        LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                    If Me.TipoContratto = TipoContrattoAssistenza.A_SCADENZA Then
                        ' Only the date part is compared. A contract expiring today is still shown
                        ' as active in black. One that expired yesterday is shown in red as
                        ' expired, with the expiry printed in the long date-time format.
                        If Me.DataScadenzaContratto.Date < Date.Today Then
                            LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(Me.DataScadenzaContratto, FormatoDataOraLunga_internal)
                            LabelTipoContratto.ForeColor = Color.Red
                        Else
                            LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(Me.DataScadenzaContratto, FormatoDataOraLunga_internal)
                            LabelTipoContratto.ForeColor = Color.Black
                        End If
                    End If
                    If Me.TipoContratto = TipoContrattoAssistenza.A_CONSUMO Then
                        ' Tickets are exhausted once usage reaches the maximum. For example, 10
                        ' used of 10 shows the red "terminated" text, while 9 of 10 shows "used 9
                        ' tickets of 10" in black. A maximum of 0 always counts as exhausted.
                        If Me.NumeroTicketUsati >= Me.NumeroTicketMax Then
                            LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                            LabelTipoContratto.ForeColor = Color.Red
                        Else
                            LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & Me.NumeroTicketUsati & " " & My.Resources.ticket_su & " " & Me.NumeroTicketMax
                            LabelTipoContratto.ForeColor = Color.Black
                        End If
                    End If
                Else
                    ' Reached when Trim of the member's text form is empty.
                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = Color.Red
                End If

                ' *************
                ' PRIORITA'
                ' *************

                Contatore = 0
                ' Priorities belong to the stored SIDContratto. Like contracts, they are read in
                ' two passes: the GUID_SISTEMA priority first, then the rest sorted by
                ' description.
                ImageComboTipiPriorità.Clear()

                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                StringaSQL &= "   and SIDPriorità = '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL
                        If .HasRows Then
                            .Read()
                            SIDPrioritàSelezionata = .GetGuid(0)
                            DescrizionePriorità = Trim(.GetString(1))
                            ' Response and fix times are read as smallint columns into Integer
                            ' locals.
                            MinutiResponse = .GetInt16(2)
                            MinutiFix = .GetInt16(3)

                            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                            ImageControlItem.Text = DescrizionePriorità
                            ImageControlItem.Tag = SIDPrioritàSelezionata
                            ImageComboTipiPriorità.AddItem(ImageControlItem)
                            ' The selected priority's minutes are copied into the members, and
                            ' those members feed LabelMinutiResponse1 and LabelMinutiFix1 after
                            ' both passes.
                            If SIDPrioritàSelezionata.ToString = SIDPriorità.ToString Then
                                ImageComboTipiPriorità.SelectedIndex = Contatore
                                Me.MinutiResponse = MinutiResponse
                                Me.MinutiFix = MinutiFix
                            End If
                        End If
                        .Close()
                    End With
                Else
                    ' A priority that cannot be read also disables the contract combo, since the
                    ' priority list depends on the chosen contract.
                    ImageComboContratti.Enabled = False
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItem)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                End If
                ' When the system priority was added it occupies index 0, so the other priorities
                ' are counted from 1.
                Contatore += 1

                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"

                ' lasciamo fuori il GUID_SISTEMA per portarlo automaticamente come prima voce
                StringaSQL &= "   and SIDPriorità <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
                StringaSQL &= " order by DescrizionePriorità"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        ' Each non-system priority of the contract is added. Only the one matching
                        ' the stored SIDPriorità updates the minute members.
                        If .HasRows Then
                            Do While .Read()

                                SIDPrioritàSelezionata = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = DescrizionePriorità
                                ImageControlItem.Tag = SIDPrioritàSelezionata
                                ImageComboTipiPriorità.AddItem(ImageControlItem)
                                If SIDPrioritàSelezionata.ToString = SIDPriorità.ToString Then
                                    ImageComboTipiPriorità.SelectedIndex = Contatore
                                    Me.MinutiResponse = MinutiResponse
                                    Me.MinutiFix = MinutiFix
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' The second priority query failing disables the contract combo as well.
                    ImageComboContratti.Enabled = False
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItem)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                End If

                ' If no loaded priority matched the stored SIDPriorità, these labels show the
                ' minutes the members already held before the refresh.
                LabelMinutiResponse1.Text = Me.MinutiResponse
                LabelMinutiFix1.Text = Me.MinutiFix

                ' *************
                ' COPERTURA
                ' *************

                Contatore = 0
                ' Coverage types belong to the stored contract too, and use the same two-pass
                ' order: the system coverage first, then the others by description.
                ImageComboTipiCopertura.Clear()

                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL &= " from ContrattiTipiCopertura"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                StringaSQL &= "   and SIDCopertura = '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        If .HasRows = True Then
                            .Read()
                            SIDCoperturaSelezionata = .GetGuid(0)
                            DescrizioneCopertura = Trim(.GetString(1))

                            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                            ImageControlItem.Text = DescrizioneCopertura
                            ImageControlItem.Tag = SIDCoperturaSelezionata
                            ImageComboTipiCopertura.AddItem(ImageControlItem)
                            ' Matching the stored SIDCopertura selects the item. No other member
                            ' is updated by coverage.
                            If SIDCoperturaSelezionata.ToString = SIDCopertura.ToString Then
                                ImageComboTipiCopertura.SelectedIndex = Contatore
                            End If

                        End If
                        .Close()

                    End With
                Else
                    ' A failed coverage query also disables the contract combo, like the priority
                    ' failure above.
                    ImageComboContratti.Enabled = False
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If
                ' When the system coverage was added it takes index 0, so later coverages start
                ' from 1.
                Contatore += 1

                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL &= " from ContrattiTipiCopertura"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"

                ' lasciamo fuori il GUID_SISTEMA per portarlo automaticamente come prima voce
                StringaSQL &= "   and SIDCopertura <> '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"
                StringaSQL &= " order by DescrizioneCopertura"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        ' All non-system coverages of the stored contract follow in description
                        ' order.
                        If .HasRows Then
                            Do While .Read()

                                SIDCoperturaSelezionata = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = DescrizioneCopertura
                                ImageControlItem.Tag = SIDCoperturaSelezionata
                                ImageComboTipiCopertura.AddItem(ImageControlItem)
                                If SIDCoperturaSelezionata.ToString = SIDCopertura.ToString Then
                                    ImageComboTipiCopertura.SelectedIndex = Contatore
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' The second coverage query failing uses the same forbidden icon and also
                    ' locks the contract combo.
                    ImageComboContratti.Enabled = False
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If

                ' aggiornamento del grafico
                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

                ' *********************
                ' CENTRO DI COSTO 1 LIVELLO
                ' *********************
                Contatore = 0
                ' Level-one cost centres follow the placeholder pattern. Their images are found
                ' through IndexOfKey on the named image key rather than being passed to the image
                ' list directly.
                ImageComboCentriCosto.Clear()

                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
                ImageControlItem.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
                ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboCentriCosto.AddItem(ImageControlItem)
                ' The placeholder is chosen when the stored level-one centre is GUID_SISTEMA.
                If SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA Then
                    ImageComboCentriCosto.SelectedIndex = Contatore
                End If
                Contatore += 1

                StringaSQL = "Select SIDCentroCosto, DescrizioneCentroCosto"
                StringaSQL &= " from CentriCosto"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' lasciamo fuori il GUID_SISTEMA per portarlo automaticamente come prima voce
                StringaSQL &= "   and SIDCentroCosto <> '" & ModuloFunzioni.GUID_SISTEMA.ToString() & "'"
                StringaSQL &= " order by DescrizioneCentroCosto"

                Errore = False
                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                Try
                    ReaderSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try

                If Not Errore Then
                    With ReaderSQL

                        If .HasRows = True Then
                            Do While .Read()

                                SIDCentroCostoSelezionato = .GetGuid(0)
                                DescrizioneCentroCosto = Trim(.GetString(1))

                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO))
                                ImageControlItem.Text = DescrizioneCentroCosto
                                ImageControlItem.Tag = SIDCentroCostoSelezionato
                                ImageComboCentriCosto.AddItem(ImageControlItem)
                                ' The Guids are compared directly, which gives the same result as
                                ' the text comparison used elsewhere.
                                If SIDCentroCostoSelezionato = SIDCentroCosto Then
                                    ImageComboCentriCosto.SelectedIndex = Contatore
                                End If
                                Contatore += 1

                            Loop
                        End If
                        .Close()

                    End With

                    ' *********************
                    ' CENTRO DI SUBCOSTO 2 LIVELLO
                    ' *********************

                    Contatore = 0
                    ' Level two is loaded, and its combo cleared, only when the level-one query
                    ' succeeded. After a level-one failure, this combo and the level-three combo
                    ' keep their previous items.
                    ImageComboCentriSubCosto.Clear()

                    StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                    StringaSQL &= " from CentriSubCosto"
                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Sub-centres are filtered by the stored SIDCentroCosto. There is no
                    ' placeholder, so a system row, if present, appears in sorted order and is
                    ' relabelled below.
                    StringaSQL &= "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    StringaSQL &= "  order by DescrizioneCentroSubCosto"

                    Errore = False
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        ReaderSQL = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        Dim Messaggio As String = ex.Message
                    End Try

                    If Not Errore Then
                        With ReaderSQL

                            If .HasRows = True Then
                                Do While .Read()

                                    SIDCentroSubCostoSelezionato = .GetGuid(0)
                                    DescrizioneCentroSubCosto = Trim(.GetString(1))

                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                    ' The system sub-centre shows
                                    ' Centro_di_costo_secondo_livello_non_definito, tagged with
                                    ' GUID_SISTEMA, in place of its stored description.
                                    If SIDCentroSubCostoSelezionato = ModuloFunzioni.GUID_SISTEMA Then
                                        ImageControlItem.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                        ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                                    Else
                                        ImageControlItem.Text = DescrizioneCentroSubCosto
                                        ImageControlItem.Tag = SIDCentroSubCostoSelezionato
                                    End If
                                    ImageComboCentriSubCosto.AddItem(ImageControlItem)
                                    ' Selection follows the stored SIDCentroSubCosto, compared as
                                    ' text.
                                    If SIDCentroSubCostoSelezionato.ToString = SIDCentroSubCosto.ToString Then
                                        ImageComboCentriSubCosto.SelectedIndex = Contatore
                                    End If
                                    Contatore += 1
                                Loop
                            End If
                            .Close()

                        End With

                        ' *********************
                        ' CENTRO DI SUB-SUBCOSTO 3 LIVELLO
                        ' *********************
                        Contatore = 0
                        ' Level three is loaded only after level two succeeded. It is filtered by
                        ' both stored parent SIDs, so a sub-centre outside the stored centre
                        ' returns nothing.
                        ImageComboCentriSubSubCosto.Clear()

                        StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                        StringaSQL &= " from CentriSubSubCosto"
                        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL &= "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                        StringaSQL &= "   and SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                        StringaSQL &= "  order by DescrizioneCentroSubSubCosto"

                        Errore = False
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                        Try
                            ReaderSQL = ComandoSQL.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                            Dim Messaggio As String = ex.Message
                        End Try

                        If Not Errore Then
                            With ReaderSQL

                                If .HasRows = True Then
                                    Do While .Read()

                                        SIDCentroSubSubCostoSelezionato = .GetGuid(0)
                                        DescrizioneCentroSubSubCosto = Trim(.GetString(1))

                                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                        ' The system row at this level is relabelled with the
                                        ' third-level "not defined" text and tagged GUID_SISTEMA.
                                        If SIDCentroSubSubCostoSelezionato = ModuloFunzioni.GUID_SISTEMA Then
                                            ImageControlItem.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                            ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
                                        Else
                                            ImageControlItem.Text = DescrizioneCentroSubSubCosto
                                            ImageControlItem.Tag = SIDCentroSubSubCostoSelezionato
                                        End If
                                        ImageComboCentriSubSubCosto.AddItem(ImageControlItem)
                                        If SIDCentroSubSubCostoSelezionato.ToString = SIDCentroSubSubCosto.ToString Then
                                            ImageComboCentriSubSubCosto.SelectedIndex = Contatore
                                        End If
                                        Contatore += 1
                                    Loop
                                End If
                                .Close()

                            End With
                        Else
                            ' On a level-three failure, the ACCESSO_NEGATO item has no tag, and
                            ' all three cost-centre levels are disabled together so they stay
                            ' consistent.
                            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                            ImageControlItem.Image = _
                                Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                            ImageComboCentriSubSubCosto.AddItem(ImageControlItem)
                            ImageComboCentriSubSubCosto.SelectedIndex = 0
                            ImageComboCentriCosto.Enabled = False
                            ImageComboCentriSubCosto.Enabled = False
                            ImageComboCentriSubSubCosto.Enabled = False
                        End If
                    Else
                        ' On a level-two failure, levels one and two are disabled. Level three is
                        ' neither loaded nor changed.
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = _
                            Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageComboCentriSubCosto.AddItem(ImageControlItem)
                        ImageComboCentriSubCosto.SelectedIndex = 0
                        ImageComboCentriCosto.Enabled = False
                        ImageComboCentriSubCosto.Enabled = False
                    End If
                Else
                    ' On a level-one failure, only its own combo receives the ACCESSO_NEGATO item
                    ' and is disabled. The lower levels are not touched.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = _
                        Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboCentriCosto.AddItem(ImageControlItem)
                    ImageComboCentriCosto.SelectedIndex = 0
                    ImageComboCentriCosto.Enabled = False
                End If

                ' Closed only on the path where Open succeeded. Every reader was closed in its own
                ' step before this point.
                ConnessioneSQL.Close()

            End If      ' fine errore connessione database SQL

        End If          ' fine controlli preliminari

        ' Runs whether or not the database was reached. In the small-business configuration, the
        ' SLA tab is disposed and the support group controls and the hardware assistance check box
        ' are hidden, even though the group list was filled above.
        If ConfigurazioneLanleRix_internal = StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
            Try
                ' Any exception from disposing the tab, for example on a repeated refresh, is
                ' swallowed, so the hiding steps below still run.
                TabSLA.Dispose()
            Catch ex As Exception
            End Try
            ImageComboGruppiSupporto.Visible = False
            LabelGruppiSupporto.Visible = False
            CheckBoxAttivaAssistenzaHardware.Visible = False
        End If


        ' Lowered last, after every selection and visibility change, so nothing done during the
        ' refresh sees the control as finished loading.
        FinestraInCaricamento = False

    End Sub

End Class

''' <summary>
''' Lets the user pick a hardware type, producer and model from three cascading image combo boxes,
''' filled from the TipiHardware, ProduttoriHardware and ModelliHardware tables of one organisation,
''' and shows the chosen model's part number, notes, accessories button and documents. CaricaDati
''' stores the connection settings and the starting SIDs, and RenderizzaControllo then fills the
''' lists once, top-down, each list filtered by the SIDs chosen above it. Changing a combo rebuilds
''' every list below it, reads the selected SIDs back into the private fields, refreshes the
''' dependent controls through PopolaControlliSecondari and raises the base class change event. The
''' inherited loading flag is held True while lists are filled, so the SelectedIndexChanged events
''' raised by the fills are ignored by the handlers. The read-only properties return the SIDs from
''' the fields, and the descriptions and model values straight from the controls.
''' </summary>
Public Class ControlloOggettoHardwareEreditatoTipoHardware350
#Region "Campi Privati"
    ''' <summary>
    ''' Identifies the hardware item being edited; in this class it is set only by CaricaDati and
    ''' only decides whether ButtonDatiRilevati is enabled.
    ''' </summary>
    Private SIDHardware_internal As Guid
    ''' <summary>
    ''' Current selection of the three cascading lists: CaricaDati sets the starting values, and
    ''' each SelectedIndexChanged handler overwrites them from the Tag of the chosen item, falling
    ''' back to GUID_NULLO when nothing can be read.
    ''' </summary>
    Private SIDTipoHardware_internal As Guid
    Private SIDProduttoreHardware_internal As Guid
    Private SIDModelloHardware_internal As Guid
    ''' <summary>
    ''' Producer and model text as detected, kept only to be passed to the dialog opened by
    ''' ButtonDatiRilevati.
    ''' </summary>
    Private DescrizioneProduttoreRilevata_internal As String
    Private DescrizioneModelloRilevata_internal As String
#End Region
#Region "Metodi Pubblici"
    ''' <summary>
    ''' Must run before the lists can show data: it sets up the connection settings through
    ''' InizializzaControllo, stores the organisation and the starting selection, and resets the
    ''' rendered flag so that the next RenderizzaControllo fills the lists again with the new
    ''' values. The SIDs are only stored here; no query runs until rendering.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDHardware As Guid, _
                          ByVal SIDTipoHardware As Guid, _
                          ByVal SIDProduttoreHardware As Guid, _
                          ByVal SIDModelloHardware As Guid, _
                          ByVal DescrizioneProduttoreRilevata As String, _
                          ByVal DescrizioneModelloRilevata As String)
        Call InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Held True while the fields are assigned, so any selection event fired in the meantime is
        ' ignored by the handlers.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        ' Clearing this flag lets RenderizzaControllo run its one-time list loading again for the
        ' new data.
        SwControlloRenderizzato_inherited = False

        SIDOrganizzazione_inherited = SIDOrganizzazione

        Me.SIDHardware_internal = SIDHardware
        Me.SIDTipoHardware_internal = SIDTipoHardware
        Me.SIDProduttoreHardware_internal = SIDProduttoreHardware
        Me.SIDModelloHardware_internal = SIDModelloHardware
        Me.DescrizioneProduttoreRilevata_internal = DescrizioneProduttoreRilevata
        Me.DescrizioneModelloRilevata_internal = DescrizioneModelloRilevata

        SwControlloInCaricamento_inherited = False
        ' Rendering starts at once only if the base state flag already asks for it; otherwise the
        ' fields wait for a later RenderizzaControllo call.
        If SwControlloDaRenderizzare_inherited Then
            Call RenderizzaControllo()
        End If
    End Sub
#End Region
#Region "Metodi Privati"
    ''' <summary>
    ''' Runs when the control loads: it localises the texts, makes the label backgrounds transparent
    ''' and numbers the tab stops in a run that starts from the parent's TabIndex.
    ''' </summary>
    Private Sub ControlloEreditatoGenericoSupportoInterno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'GESTIONE LINGUA
        Call GlobalizzaControlli()

        'PULIZIA SFONDI
        Me.LabelDescrizioneTipiHardware.BackColor = Color.Transparent
        Me.LabelDescrizionePartNumber.BackColor = Color.Transparent
        Me.LabelDescrizioneNoteModello.BackColor = Color.Transparent
        Me.LabelDescrizioneDocumentiModello.BackColor = Color.Transparent

        ' Me.Parent must be set when Load fires, since its TabIndex seeds the numbering. With a
        ' parent TabIndex of 5, the layout panel gets 5, the type list 6, producers 7, models 8,
        ' the button panel 9, and so on up to the documents list at 14; the order of these
        ' assignments is the keyboard order.
        Dim TabIndex As Integer = Me.Parent.TabIndex
        Me.TableLayoutPanelControlli.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxTipiHardware.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxProduttoriHardware.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxModelliHardware.TabIndex = TabIndex
        TabIndex += 1
        Me.PanelBottoni.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonDatiRilevati.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonAccessori.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxPartNumber.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxNoteModello.TabIndex = TabIndex
        TabIndex += 1
        Me.ElencoDocumentiModelloHardware.TabIndex = TabIndex
    End Sub
    ''' <summary>
    ''' Replaces the designer texts of the labels and buttons with strings from the resources, so
    ''' they follow the current UI culture.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.LabelDescrizioneTipiHardware.Text = My.Resources.Tipo_hardware
        Me.LabelDescrizionePartNumber.Text = My.Resources.Part_number
        Me.LabelDescrizioneNoteModello.Text = My.Resources.Note_modello
        Me.ButtonDatiRilevati.Text = My.Resources.Dati_rilevati
        Me.ButtonAccessori.Text = My.Resources.Accessori
        Me.LabelDescrizioneDocumentiModello.Text = My.Resources.Documenti
    End Sub
    ''' <summary>
    ''' Shows the uninitialised label until CaricaDati has run. After that, it fills the three lists
    ''' and the dependent controls once per load, guarded by the rendered flag, so repeated calls do
    ''' no more work. The lists are filled top-down because the producer and model lists take their
    ''' icon from the selected type and their filter from the SIDs above them. The loading flag
    ''' stays True throughout, so the SelectedIndex changes made by the fills do not trigger the
    ''' cascade handlers.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()
        SwControlloInCaricamento_inherited = True
        If SwDatiCaricati_inherited = False Then
            'CONTROLLO IN STATO NON INIZIALIZZATO
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            'CONTROLLO INIZIALIZZATO
            Me.LabelControlloNonInizializzato.Visible = False
            ' The flag is set before loading, so a repeated render call skips this block.
            If SwControlloRenderizzato_inherited = False Then
                SwControlloRenderizzato_inherited = True
                ' With SwDebug on, a message box reports each real render, which makes the
                ' one-time guard visible.
                If SwDebug = True Then MsgBox("Render! " & Me.Name)

                'CARICAMENTO COMBOBOX TIPI HARDWARE
                Call CaricaComboBoxTipiHardware(SIDTipoHardware_internal)
                'CARICAMENTO COMBOBOX PRODUTTORI HARDWARE
                Call CaricaComboBoxProduttoriHardware(SIDTipoHardware, SIDProduttoreHardware_internal)
                'CARICAMENTO COMBOBOX MODELLI HARDWARE
                Call CaricaComboBoxModelliHardware(SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware_internal)
                'CARICAMENTO DOCUMENTI
                Call PopolaControlliSecondari()
            End If
        End If
        SwControlloInCaricamento_inherited = False
    End Sub
    Private Sub ImageComboBoxTipiHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiHardware.Load
    End Sub
    ''' <summary>
    ''' Cascade for a new type: read the type SID from the chosen item, reload producers with
    ''' GUID_NULLO so that the first producer of that type is selected, and read that producer back.
    ''' Models are then reloaded the same way and the first model is read back. The loading flag is
    ''' held during the fills so the producer and model handlers do not start their own cascades
    ''' midway; it is cleared before the base change event, so listeners see a settled control.
    ''' </summary>
    Private Sub ImageComboBoxTipiHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiHardware.SelectedIndexChanged
        If Me.SwControlloInCaricamento_inherited = False Then
            SwControlloInCaricamento_inherited = True
            'MAPPATURA VALORI SUL CAMPO
            Try
                ' Any failure here, such as there being no selected item, leaves GUID_NULLO as the
                ' type, which makes PopolaControlliSecondari clear the model details.
                Me.SIDTipoHardware_internal = CType(CType(ImageComboBoxTipiHardware.SelectedItem, ImageControls.ImageControlItem).Tag, Guid)
            Catch ex As Exception
                Me.SIDTipoHardware_internal = GUID_NULLO
            End Try
            'INVOCAZIONE ALTRI CARICAMENTI
            Call Me.CaricaComboBoxProduttoriHardware(SIDTipoHardware_internal, GUID_NULLO)
            ' The producer SID has to be read back from the list, because the reload above is what
            ' chose the item; if nothing can be read, it falls back to GUID_NULLO.
            Try
                Me.SIDProduttoreHardware_internal = CType(CType(ImageComboBoxProduttoriHardware.SelectedItem, ImageControls.ImageControlItem).Tag, Guid)
            Catch ex As Exception
                Me.SIDProduttoreHardware_internal = GUID_NULLO
            End Try
            Call Me.CaricaComboBoxModelliHardware(SIDTipoHardware_internal, SIDProduttoreHardware_internal, GUID_NULLO)
            Try
                Me.SIDModelloHardware_internal = CType(CType(ImageComboBoxModelliHardware.SelectedItem, ImageControls.ImageControlItem).Tag, Guid)
            Catch ex As Exception
                Me.SIDModelloHardware_internal = GUID_NULLO
            End Try
            'CARICAMENTO DOCUMENTI
            Call Me.PopolaControlliSecondari()
            SwControlloInCaricamento_inherited = False
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    Private Sub ImageComboBoxProduttoriHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxProduttoriHardware.Load
    End Sub
    ''' <summary>
    ''' Same cascade as the type handler, one level lower: the type stays, models are reloaded for
    ''' the new producer, and the first model is selected and read back.
    ''' </summary>
    Private Sub ImageComboBoxProduttoriHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxProduttoriHardware.SelectedIndexChanged
        If Me.SwControlloInCaricamento_inherited = False Then
            SwControlloInCaricamento_inherited = True
            'MAPPATURA VALORI SUL CAMPO
            Try
                Me.SIDProduttoreHardware_internal = CType(CType(ImageComboBoxProduttoriHardware.SelectedItem, ImageControls.ImageControlItem).Tag, Guid)
            Catch ex As Exception
                Me.SIDProduttoreHardware_internal = ModuloFunzioni.GUID_NULLO
            End Try
            'INVOCAZIONE ALTRI CARICAMENTI
            Call Me.CaricaComboBoxModelliHardware(SIDTipoHardware_internal, SIDProduttoreHardware_internal, GUID_NULLO)
            Try
                Me.SIDModelloHardware_internal = CType(CType(ImageComboBoxModelliHardware.SelectedItem, ImageControls.ImageControlItem).Tag, Guid)
            Catch ex As Exception
                Me.SIDModelloHardware_internal = GUID_NULLO
            End Try
            'CARICAMENTO DOCUMENTI
            Call Me.PopolaControlliSecondari()
            SwControlloInCaricamento_inherited = False
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    Private Sub ImageComboBoxModelliHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxModelliHardware.Load
    End Sub
    ''' <summary>
    ''' Last level of the cascade: no list depends on the model, so the loading flag is not raised
    ''' here; only the model SID and the dependent controls are refreshed before the change event.
    ''' </summary>
    Private Sub ImageComboBoxModelliHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxModelliHardware.SelectedIndexChanged
        If Me.SwControlloInCaricamento_inherited = False Then
            'MAPPATURA VALORI SUL CAMPO
            Try
                Me.SIDModelloHardware_internal = CType(CType(ImageComboBoxModelliHardware.SelectedItem, ImageControls.ImageControlItem).Tag, Guid)
            Catch ex As Exception
                Me.SIDModelloHardware_internal = ModuloFunzioni.GUID_NULLO
            End Try
            'CARICAMENTO DOCUMENTI
            Call Me.PopolaControlliSecondari()
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    ''' <summary>
    ''' Brings the dependent controls in line with the current SIDs. The detected-data button
    ''' depends only on SIDHardware_internal. Model details, the accessories button and the document
    ''' list are loaded only when type, producer and model all differ from GUID_NULLO; otherwise the
    ''' text boxes are emptied, accessories are disabled and the document list is reset.
    ''' GUID_SISTEMA counts as set here, so the "not defined" type still leads to queries.
    ''' </summary>
    Private Sub PopolaControlliSecondari()
        If SIDHardware_internal = GUID_NULLO Then
            Me.ButtonDatiRilevati.Enabled = False
        Else
            Me.ButtonDatiRilevati.Enabled = True
        End If
        If Me.SIDTipoHardware_internal <> GUID_NULLO And _
           Me.SIDProduttoreHardware_internal <> GUID_NULLO And _
           Me.SIDModelloHardware_internal <> GUID_NULLO Then
            Call CaricaValoriModelloHardware(Me.SIDTipoHardware_internal, _
                                             Me.SIDProduttoreHardware_internal, _
                                             Me.SIDModelloHardware_internal)
            ' The accessories button is enabled only when ModelloHardwareConHaAccessori reports
            ' accessories for the full type, producer and model key.
            If ModelloHardwareConHaAccessori(Me.NomeServer_inherited, _
                                             Me.NomeDatabase_inherited, _
                                             Me.ConnectionTimeOut_inherited, _
                                             Me.SIDOrganizzazione_inherited, _
                                             Me.SIDTipoHardware_internal, _
                                             Me.SIDProduttoreHardware_internal, _
                                             Me.SIDModelloHardware_internal) Then
                Me.ButtonAccessori.Enabled = True
            Else
                Me.ButtonAccessori.Enabled = False
            End If
            ' The documents list loads with the same connection settings and the same three-part
            ' key used for the details above.
            Call Me.ElencoDocumentiModelloHardware.CaricaDocumentiModelloHardware(Me.NomeServer_inherited, _
                                                                                      Me.NomeDatabase_inherited, _
                                                                                      Me.ConnectionTimeOut_inherited, _
                                                                                      Me.SIDOrganizzazione_inherited, _
                                                                                      Me.SIDTipoHardware_internal, _
                                                                                      Me.SIDProduttoreHardware_internal, _
                                                                                      Me.SIDModelloHardware_internal)
        Else
            Me.TextBoxPartNumber.Text = ""
            Me.TextBoxNoteModello.Text = ""
            Me.ButtonAccessori.Enabled = False
            Call Me.ElencoDocumentiModelloHardware.ResettaControllo()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the type list with a fixed first entry tagged GUID_SISTEMA, followed by the
    ''' organisation's other types sorted by description. It then selects the item whose SID matches
    ''' the argument, falling back to index 0, the fixed entry. It returns False on a connection or
    ''' query failure; in both cases the list ends up disabled and the error is shown. This load
    ''' must come first of the three, because the other lists copy the image of the selected type.
    ''' </summary>
    Public Function CaricaComboBoxTipiHardware(ByVal SIDTipoHardwareSelezionato As Guid) As Boolean
        Dim LocalSQLConnectionDB As SqlClient.SqlConnection
        Dim LocalSQLCommandSelezionaTipiHardware As SqlClient.SqlCommand
        Dim LocalSQLDataReaderTipiHardware As SqlClient.SqlDataReader = Nothing
        Dim SelectSQL As String = ""
        Dim SwErroreAccessoConnessione As Boolean = False
        Dim ErroreAccessoConnessione As String = ""
        Dim SIDTipoHardware As Guid
        Dim CodiceOggetto As Integer = 0
        Dim DescrizioneOggetto As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem
        Dim IndiceComboBoxSelezionato As Integer = 0
        Dim IndiceComboBox As Integer = 0

        'APERTURA CONNESSIONE
        LocalSQLConnectionDB = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            LocalSQLConnectionDB.Open()
        Catch Errore As Exception
            SwErroreAccessoConnessione = True
            ErroreAccessoConnessione = Errore.Message
        End Try
        If SwErroreAccessoConnessione = False Then
            'CARICAMENTO TIPI HARDWARE
            Me.ImageComboBoxTipiHardware.Clear()
            Me.ImageComboBoxTipiHardware.Enabled = True
            'AGGIUNTA TIPO HARDWARE IGNOTO
            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_ICONA_IGNOTO))
            ImageControlItem.Text = My.Resources.Tipo_non_definito
            ImageControlItem.Tag = GUID_SISTEMA
            Me.ImageComboBoxTipiHardware.AddItem(ImageControlItem)
            If SIDTipoHardwareSelezionato = GUID_SISTEMA Then
                IndiceComboBoxSelezionato = IndiceComboBox
            End If
            IndiceComboBox += 1
            SelectSQL = "Select SIDTipoHardware, DescrizioneTipoHardware"
            SelectSQL &= " from TipiHardware"
            SelectSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectSQL &= "   and SIDTipoHardware <> @SIDTipoHardwareSistema"
            SelectSQL &= " order by DescrizioneTipoHardware"
            SwErroreAccessoConnessione = False
            LocalSQLCommandSelezionaTipiHardware = New SqlClient.SqlCommand(SelectSQL, LocalSQLConnectionDB)
            LocalSQLCommandSelezionaTipiHardware.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            LocalSQLCommandSelezionaTipiHardware.Parameters.AddWithValue("@SIDTipoHardwareSistema", GUID_SISTEMA)
            Try
                LocalSQLDataReaderTipiHardware = LocalSQLCommandSelezionaTipiHardware.ExecuteReader()
            Catch Errore As Exception
                SwErroreAccessoConnessione = True
                ErroreAccessoConnessione = Errore.Message
            End Try
            If SwErroreAccessoConnessione = False Then
                With LocalSQLDataReaderTipiHardware
                    If .HasRows Then
                        Do While .Read
                            SIDTipoHardware = .GetGuid(0)
                            DescrizioneOggetto = Trim(.GetString(1))
                            ' Each row gets its own icon, looked up by type SID in the shared
                            ' dynamic image list.
                            CodiceOggetto = Icone_inherited.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, SIDTipoHardware)
                            ImageControlItem = New ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(CodiceOggetto)
                            ImageControlItem.Text = DescrizioneOggetto
                            ImageControlItem.Tag = SIDTipoHardware
                            Me.ImageComboBoxTipiHardware.AddItem(ImageControlItem)
                            ' Indices count from 1 here because of the fixed entry: if the
                            ' selected type is the third row read, the selection ends at index 3.
                            ' With no match, it stays on 0.
                            If SIDTipoHardware = SIDTipoHardwareSelezionato Then
                                IndiceComboBoxSelezionato = IndiceComboBox
                            End If
                            IndiceComboBox += 1
                        Loop
                    End If
                    .Close()
                End With
                LocalSQLDataReaderTipiHardware = Nothing
            Else
                ImageControlItem = New ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_ICONA_IGNOTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboBoxTipiHardware.AddItem(ImageControlItem)
                Me.ImageComboBoxTipiHardware.SelectedIndex = 0
            End If
            LocalSQLConnectionDB.Close()
        End If


        If SwErroreAccessoConnessione = False Then
            Me.ImageComboBoxTipiHardware.SelectedIndex = IndiceComboBoxSelezionato
        Else
            Me.ImageComboBoxTipiHardware.Enabled = False
            MsgBox(ErroreAccessoConnessione, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        ' The counter is still 0 only when the connection never opened, so this also disables the
        ' list in that case.
        If IndiceComboBox <= 0 Then Me.ImageComboBoxTipiHardware.Enabled = False
        Return Not (SwErroreAccessoConnessione)
    End Function
    ''' <summary>
    ''' Rebuilds the producer list for one type. Unlike the type list, there is no fixed "not
    ''' defined" entry; a row whose SID is GUID_SISTEMA shows the localised text instead of its
    ''' description. A query failure shows the error here. If the connection cannot be opened, the
    ''' list is emptied and disabled, and the error is shown.
    ''' </summary>
    Public Function CaricaComboBoxProduttoriHardware(ByVal SIDTipoHardwareSelezionato As Guid, _
                                                     ByVal SIDProduttoreHardwareSelezionato As Guid) As Boolean
        Dim LocalSQLConnectionDB As SqlClient.SqlConnection
        Dim LocalSQLCommandSelezionaProduttoriHardware As SqlClient.SqlCommand
        Dim LocalSQLDataReaderProduttoriHardware As SqlClient.SqlDataReader = Nothing
        Dim SelectSQL As String = ""
        Dim SwErroreAccessoConnessione As Boolean = False
        Dim ErroreAccessoConnessione As String = ""
        Dim SIDProduttoreHardware As Guid
        Dim DescrizioneOggetto As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem
        Dim IndiceComboBoxSelezionato As Integer = 0
        Dim IndiceComboBox As Integer = 0

        'APERTURA CONNESSIONE
        LocalSQLConnectionDB = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            LocalSQLConnectionDB.Open()
        Catch Errore As Exception
            SwErroreAccessoConnessione = True
            ErroreAccessoConnessione = Errore.Message
            Me.ImageComboBoxProduttoriHardware.Clear()
            MsgBox(ErroreAccessoConnessione, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If SwErroreAccessoConnessione = False Then
            'CARICAMENTO PRODUTTORI HARDWARE
            Me.ImageComboBoxProduttoriHardware.Clear()
            Me.ImageComboBoxProduttoriHardware.Enabled = True
            SelectSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
            SelectSQL &= " from ProduttoriHardware"
            SelectSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectSQL &= "   and SIDTipoHardware = @SIDTipoHardware"
            SelectSQL &= " order by DescrizioneProduttore"
            SwErroreAccessoConnessione = False
            LocalSQLCommandSelezionaProduttoriHardware = New SqlClient.SqlCommand(SelectSQL, LocalSQLConnectionDB)
            LocalSQLCommandSelezionaProduttoriHardware.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            LocalSQLCommandSelezionaProduttoriHardware.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareSelezionato)
            Try
                LocalSQLDataReaderProduttoriHardware = LocalSQLCommandSelezionaProduttoriHardware.ExecuteReader()
            Catch Errore As Exception
                SwErroreAccessoConnessione = True
                ErroreAccessoConnessione = Errore.Message
            End Try
            If SwErroreAccessoConnessione = False Then
                With LocalSQLDataReaderProduttoriHardware
                    If .HasRows Then
                        Do While .Read
                            SIDProduttoreHardware = .GetGuid(0)
                            If SIDProduttoreHardware <> GUID_SISTEMA Then
                                DescrizioneOggetto = .GetString(1).Trim
                            Else
                                DescrizioneOggetto = My.Resources.Produttore_non_definito
                            End If
                            ImageControlItem = New ImageControls.ImageControlItem
                            ' Producers show the icon of the selected type, so the type list must
                            ' already hold a selection when this runs.
                            ImageControlItem.Image = Me.ImageComboBoxTipiHardware.SelectedItem.Image
                            ImageControlItem.Text = DescrizioneOggetto
                            ImageControlItem.Tag = SIDProduttoreHardware
                            Me.ImageComboBoxProduttoriHardware.AddItem(ImageControlItem)
                            ' Selection rule: when the wanted SID is GUID_NULLO, the first row
                            ' (index 0) is chosen; otherwise it is the row whose SID matches. For
                            ' rows A, B and C with B wanted, index 1 is selected; with no match,
                            ' the index stays 0.
                            If (IndiceComboBox = 0 And SIDProduttoreHardwareSelezionato = GUID_NULLO) Or SIDProduttoreHardware = SIDProduttoreHardwareSelezionato Then
                                IndiceComboBoxSelezionato = IndiceComboBox
                            End If
                            IndiceComboBox += 1
                        Loop
                    End If
                    .Close()
                End With
                LocalSQLDataReaderProduttoriHardware = Nothing
            Else
                ' A query failure leaves a single disabled access-denied item at index 0. The
                ' final selection below is skipped because the error flag is now True.
                ImageControlItem = New ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_ICONA_IGNOTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboBoxProduttoriHardware.AddItem(ImageControlItem)
                Me.ImageComboBoxProduttoriHardware.SelectedIndex = 0
                Me.ImageComboBoxProduttoriHardware.Enabled = False
                MsgBox(ErroreAccessoConnessione, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            LocalSQLConnectionDB.Close()
        End If
        If SwErroreAccessoConnessione = False Then
            Me.ImageComboBoxProduttoriHardware.SelectedIndex = IndiceComboBoxSelezionato
        End If
        ' An empty result or a failed connection leaves the counter at 0 and the list disabled.
        If IndiceComboBox <= 0 Then Me.ImageComboBoxProduttoriHardware.Enabled = False
        Return Not (SwErroreAccessoConnessione)
    End Function
    ''' <summary>
    ''' Rebuilds the model list for one type and producer, ordered by description, with any
    ''' GUID_SISTEMA row shown as the localised "not defined" text. The wanted model is chosen by
    ''' the same rule as for producers: GUID_NULLO picks the first row, otherwise the matching SID
    ''' is chosen, else index 0. On a query failure, the list gets one disabled access-denied item,
    ''' the part number and notes are emptied, and the error is shown. On a connection failure, the
    ''' list is emptied, the error is shown and False is returned.
    ''' </summary>
    Public Function CaricaComboBoxModelliHardware(ByVal SIDTipoHardwareSelezionato As Guid, _
                                                  ByVal SIDProduttoreHardwareSelezionato As Guid, _
                                                  ByVal SIDModelloHardwareDaSelezionare As Guid) As Boolean
        Dim LocalSQLConnectionDB As SqlClient.SqlConnection
        Dim LocalSQLCommandSelezionaModelliHardware As SqlClient.SqlCommand
        Dim LocalSQLDataReaderModelliHardware As SqlClient.SqlDataReader = Nothing
        Dim SelectSQL As String = ""
        Dim SwErroreAccessoConnessione As Boolean = False
        Dim ErroreAccessoConnessione As String = ""
        Dim SIDModelloHardware As Guid
        Dim DescrizioneOggetto As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem
        Dim IndiceComboBoxSelezionato As Integer = 0
        Dim IndiceComboBox As Integer = 0

        'APERTURA CONNESSIONE
        LocalSQLConnectionDB = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            LocalSQLConnectionDB.Open()
        Catch Errore As Exception
            SwErroreAccessoConnessione = True
            ErroreAccessoConnessione = Errore.Message
            Me.ImageComboBoxModelliHardware.Clear()
            MsgBox(ErroreAccessoConnessione, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If SwErroreAccessoConnessione = False Then
            'CARICAMENTO MODELLI HARDWARE
            Me.ImageComboBoxModelliHardware.Clear()
            Me.ImageComboBoxModelliHardware.Enabled = True
            SelectSQL = "Select SIDModelloHardware, DescrizioneModello"
            SelectSQL &= " from ModelliHardware"
            SelectSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectSQL &= "   and SIDTipoHardware = @SIDTipoHardware"
            SelectSQL &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            SelectSQL &= " order by DescrizioneModello"
            SwErroreAccessoConnessione = False
            LocalSQLCommandSelezionaModelliHardware = New SqlClient.SqlCommand(SelectSQL, LocalSQLConnectionDB)
            LocalSQLCommandSelezionaModelliHardware.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            LocalSQLCommandSelezionaModelliHardware.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareSelezionato)
            LocalSQLCommandSelezionaModelliHardware.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardwareSelezionato)
            Try
                LocalSQLDataReaderModelliHardware = LocalSQLCommandSelezionaModelliHardware.ExecuteReader()
            Catch Errore As Exception
                SwErroreAccessoConnessione = True
                ErroreAccessoConnessione = Errore.Message
            End Try
            If SwErroreAccessoConnessione = False Then
                With LocalSQLDataReaderModelliHardware
                    If .HasRows Then
                        Do While .Read
                            SIDModelloHardware = .GetGuid(0)
                            DescrizioneOggetto = .GetString(1).Trim
                            If SIDModelloHardware <> GUID_SISTEMA Then
                                DescrizioneOggetto = .GetString(1).Trim
                            Else
                                DescrizioneOggetto = My.Resources.Modello_non_definito
                            End If
                            ImageControlItem = New ImageControls.ImageControlItem
                            ' Models also reuse the selected type's icon, which ties this call to
                            ' the type list being filled first.
                            ImageControlItem.Image = Me.ImageComboBoxTipiHardware.SelectedItem.Image
                            ImageControlItem.Text = DescrizioneOggetto
                            ImageControlItem.Tag = SIDModelloHardware
                            Me.ImageComboBoxModelliHardware.AddItem(ImageControlItem)
                            If (IndiceComboBox = 0 And SIDModelloHardwareDaSelezionare = GUID_NULLO) Or SIDModelloHardware = SIDModelloHardwareDaSelezionare Then
                                IndiceComboBoxSelezionato = IndiceComboBox
                            End If
                            IndiceComboBox += 1
                        Loop
                    End If
                    .Close()
                End With
                LocalSQLDataReaderModelliHardware = Nothing
            Else
                ImageControlItem = New ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_ICONA_IGNOTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboBoxModelliHardware.AddItem(ImageControlItem)
                Me.ImageComboBoxModelliHardware.SelectedIndex = 0
                Me.ImageComboBoxModelliHardware.Enabled = False
                Me.TextBoxPartNumber.Text = ""
                Me.TextBoxNoteModello.Text = ""
                MsgBox(ErroreAccessoConnessione, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            LocalSQLConnectionDB.Close()
        End If
        If SwErroreAccessoConnessione = False Then
            Me.ImageComboBoxModelliHardware.SelectedIndex = IndiceComboBoxSelezionato
        End If
        If IndiceComboBox <= 0 Then Me.ImageComboBoxModelliHardware.Enabled = False
        Return Not (SwErroreAccessoConnessione)
    End Function
    ''' <summary>
    ''' Fills the part number and notes for one model. If no row matches, both boxes keep their
    ''' previous text. Both columns must be non-NULL, because SqlDataReader.GetString throws on a
    ''' NULL value. A failed query clears the boxes; a failed connection clears them too and shows
    ''' the error.
    ''' </summary>
    Public Sub CaricaValoriModelloHardware(ByVal SIDTipoHardwareSelezionato As Guid, _
                                           ByVal SIDProduttoreHardwareSelezionato As Guid, _
                                           ByVal SIDModelloHardwareSelezionato As Guid)
        Dim LocalSQLConnectionDB As SqlClient.SqlConnection
        Dim LocalSQLCommandSelezionaModelliHardware As SqlClient.SqlCommand
        Dim LocalSQLDataReaderModelliHardware As SqlClient.SqlDataReader = Nothing
        Dim SelectSQL As String = ""
        Dim SwErroreAccessoConnessione As Boolean = False
        Dim ErroreAccessoConnessione As String = ""

        'APERTURA CONNESSIONE
        LocalSQLConnectionDB = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            LocalSQLConnectionDB.Open()
        Catch Errore As Exception
            SwErroreAccessoConnessione = True
            ErroreAccessoConnessione = Errore.Message
        End Try
        If SwErroreAccessoConnessione = False Then
            SelectSQL = "Select PartNumber, NoteModello"
            SelectSQL &= " from ModelliHardware"
            SelectSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectSQL &= "   and SIDTipoHardware = @SIDTipoHardware"
            SelectSQL &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            SelectSQL &= "   and SIDModelloHardware = @SIDModelloHardware"
            SwErroreAccessoConnessione = False
            LocalSQLCommandSelezionaModelliHardware = New SqlClient.SqlCommand(SelectSQL, LocalSQLConnectionDB)
            LocalSQLCommandSelezionaModelliHardware.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            LocalSQLCommandSelezionaModelliHardware.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareSelezionato)
            LocalSQLCommandSelezionaModelliHardware.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardwareSelezionato)
            LocalSQLCommandSelezionaModelliHardware.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardwareSelezionato)
            Try
                LocalSQLDataReaderModelliHardware = LocalSQLCommandSelezionaModelliHardware.ExecuteReader()
            Catch Errore As Exception
                SwErroreAccessoConnessione = True
                ErroreAccessoConnessione = Errore.Message
            End Try
            If SwErroreAccessoConnessione = False Then
                With LocalSQLDataReaderModelliHardware
                    ' Only the first row returned is read, since the full four-part key is in the
                    ' filter.
                    If .HasRows Then
                        .Read()
                        Me.TextBoxPartNumber.Text = .GetString(0).Trim
                        Me.TextBoxNoteModello.Text = .GetString(1).Trim
                    End If
                    .Close()
                End With
                LocalSQLDataReaderModelliHardware = Nothing
            Else
                Me.TextBoxPartNumber.Text = ""
                Me.TextBoxNoteModello.Text = ""
            End If
            LocalSQLConnectionDB.Close()
        Else
            Me.TextBoxPartNumber.Text = ""
            Me.TextBoxNoteModello.Text = ""
            MsgBox(ErroreAccessoConnessione, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub
    ''' <summary>
    ''' The SID properties return the fields kept in step by CaricaDati and the selection handlers,
    ''' not the Tag of the list items.
    ''' </summary>
    Public ReadOnly Property SIDTipoHardware() As Guid
        Get
            Return SIDTipoHardware_internal
        End Get
    End Property
    ''' <summary>
    ''' Descriptions come from the selected list items, not from fields. When reading the item
    ''' fails, for example with no selection, the exception is caught and an empty string is
    ''' returned.
    ''' </summary>
    Public ReadOnly Property DescrizioneTipoHardware() As String
        Get
            Try
                Return Me.ImageComboBoxTipiHardware.SelectedItem.Text
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public ReadOnly Property SIDProduttoreHardware() As Guid
        Get
            Return SIDProduttoreHardware_internal
        End Get
    End Property
    Public ReadOnly Property DescrizioneProduttore() As String
        Get
            Try
                Return Me.ImageComboBoxProduttoriHardware.SelectedItem.Text
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public ReadOnly Property SIDModelloHardware() As Guid
        Get
            Return SIDModelloHardware_internal
        End Get
    End Property
    Public ReadOnly Property DescrizioneModello() As String
        Get
            Try
                Return Me.ImageComboBoxModelliHardware.SelectedItem.Text
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Part number and notes are read back from the text boxes, so they reflect whatever was last
    ''' written to them by CaricaValoriModelloHardware or the clearing paths.
    ''' </summary>
    Public ReadOnly Property PartNumber() As String
        Get
            Return Me.TextBoxPartNumber.Text
        End Get
    End Property
    Public ReadOnly Property NoteModello() As String
        Get
            Return Me.TextBoxNoteModello.Text
        End Get
    End Property
    ''' <summary>
    ''' Opens the detected-data dialog with the producer and model text stored by CaricaDati;
    ''' PopolaControlliSecondari enables the button only when the hardware SID is set.
    ''' </summary>
    Private Sub ButtonDatiRilevati_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDatiRilevati.Click
        Dim FormModifica As New FormModificaHardware300DatiRilevati

        FormModifica.ShowDialogConDati(DescrizioneProduttoreRilevata_internal, DescrizioneModelloRilevata_internal)
    End Sub
    ''' <summary>
    ''' Opens the accessories dialog for the current connection and the three-part key;
    ''' PopolaControlliSecondari enables the button only when that model reports accessories.
    ''' </summary>
    Private Sub ButtonAccessori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAccessori.Click
        Dim FormModifica As New FormModificaHardware300Accessori

        FormModifica.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoHardware_internal, SIDProduttoreHardware_internal, SIDModelloHardware_internal)
    End Sub
#End Region
End Class

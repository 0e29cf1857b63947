''' <summary>
''' Composite control with three linked lists, all limited to one organisation. The second-level
''' types depend on the chosen first-level type, and the support groups depend on both. The chosen
''' SIDs are exposed through read-only properties.
''' </summary>
Public Class ControlloOggettoGenericoEreditatoSupportoInterno350
    ' --------------------------------------------------------------------------
    ' Questo controllo:
    ' - NON viene compilato automaticamente.
    ' - Deve essere inizializzato CON LA PROCEDURA CaricaDati() richiedendo il caricamento
    '   in automatico del controllo e dei controlli in esso contenuti.
    ' - Utilizza tutte le variabili del precedente controllo ereditato descritte
    '   nella classe base
    ' --------------------------------------------------------------------------

    ' Variabili private
    Private SIDTipoGruppoSupporto1Selezionato_internal As System.Guid
    Private SIDTipoGruppoSupporto2Selezionato_internal As System.Guid
    Private SIDGruppoSupportoSelezionato_internal As System.Guid

    ''' <summary>
    ''' Stores the organisation, the assistance flag and the requested selections. The database is
    ''' read only when SwControlloDaRenderizzare_inherited is set, or later through
    ''' RenderizzaControllo.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As System.Guid, _
                          ByVal SwAttivaAssistenza As Boolean, _
                          ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                          ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                          ByVal SIDGruppoSupporto As System.Guid)

        ' Inizializza il controllo con le impostazioni di base
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Setta le variabili per comunicare al resto delle procedure che tutto il controllo
        ' si trova nella condizione di inizializzazione e dopo l'inizializzazione non renderizzato
        SwControlloInCaricamento_inherited = True
        ' Marks the data as present but not yet rendered, so the next RenderizzaControllo call
        ' reloads all three combos from the values stored below.
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = False

        ' Carica gli oggetti del controllo
        SIDOrganizzazione_inherited = SIDOrganizzazione

        ' Set while the loading flag is True, so CheckedChanged returns without touching the
        ' combos or notifying the host.
        CheckBoxAttivaAssistenza.Checked = SwAttivaAssistenza

        ' The SIDs are only stored here. The combos are filled from them at render time, and from
        ' then on these fields hold the actual selection.
        SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2
        SIDGruppoSupportoSelezionato_internal = SIDGruppoSupporto

        ' Termina il caricamento
        SwControlloInCaricamento_inherited = False

        ' Renderizza il controllo se richiesto
        If SwControlloDaRenderizzare_inherited Then RenderizzaControllo()

    End Sub

    Private Sub ControlloEreditatoGenericoSupportoInterno_Load(ByVal sender As System.Object, _
                                                               ByVal e As System.EventArgs) Handles MyBase.Load

        ' Globalizza i controlli
        GlobalizzaControlli()

        ' Setta i background dei controlli label in pieno trasparente per non
        ' nascondere lo sfondo non omogeneo
        LabelDescrizioneTipoGruppoSupporto1.BackColor = Color.Transparent
        LabelTipiGruppoSupporto2.BackColor = Color.Transparent
        LabelGruppiSupporto.BackColor = Color.Transparent

        ' Indice dei controlli per il tab
        Dim IndiceX As Integer = 0

        ' The tab order is set here at load time, replacing the designer values: checkbox 0, first
        ' level 1, second level 2, groups 3.
        Me.CheckBoxAttivaAssistenza.TabIndex = IndiceX
        IndiceX += 1

        Me.ImageComboBoxTipiGruppoSupporto1.TabIndex = IndiceX
        IndiceX += 1

        Me.ImageComboBoxTipiGruppoSupporto2.TabIndex = IndiceX
        IndiceX += 1

        Me.ImageComboBoxGruppiSupporto.TabIndex = IndiceX

    End Sub

    Private Sub GlobalizzaControlli()

        ' Testi statici
        CheckBoxAttivaAssistenza.Text = My.Resources.Attiva_assistenza
        LabelDescrizioneTipoGruppoSupporto1.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello
        LabelTipiGruppoSupporto2.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello
        LabelGruppiSupporto.Text = My.Resources.Gruppo_di_supporto
    End Sub

    Public Overrides Sub RenderizzaControllo()

        ' Renderizza il controllo con le impostazioni della grafica in uso
        MyBase.RenderizzaControllo()

        ' This keeps the selection handlers from running while the combos are filled, so rendering
        ' neither reloads child lists twice nor notifies the host.
        SwControlloInCaricamento_inherited = True

        ' Controlla se il modulo è stato inizializzato
        If SwDatiCaricati_inherited = False Then
            ' Shown when CaricaDati was never called, so the combos stay empty and no connection
            ' is attempted.
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False

            ' Controlla se è stato già renderizzato
            If SwControlloRenderizzato_inherited = False Then

                ' Set before loading so further calls do nothing. Only CaricaDati sets it back to
                ' False and allows a fresh load with new values.
                SwControlloRenderizzato_inherited = True

                ' The message box appears only when SwDebug_internal is set, and it blocks until
                ' dismissed.
                If SwDebug Then MsgBox("Render! " & Me.Name)

                ' ----------------------------------------------------
                ' Istruzioni che eseguono il render del modulo
                ' ----------------------------------------------------

                ' Carica la ImageComboBox dei Tipi gruppo supporto 1
                CaricaComboBoxTipiGruppoSupporto1(SIDTipoGruppoSupporto1Selezionato_internal)

                ' Carica la ImageComboBox dei Tipi gruppo supporto 2
                CaricaComboBoxTipiGruppoSupporto2(SIDTipoGruppoSupporto1Selezionato_internal, SIDTipoGruppoSupporto2Selezionato_internal)

                ' Carica la ImageComboBox dei gruppi di supporto
                CaricaComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Selezionato_internal, SIDTipoGruppoSupporto2Selezionato_internal, SIDGruppoSupportoSelezionato_internal)

                ' Setta i valori nei controlli
                ImageComboBoxTipiGruppoSupporto1.Enabled = Me.CheckBoxAttivaAssistenza.Checked
                ' The enabled state is applied after all three loads, because each load sets
                ' Enabled = True on its own combo once the connection opens.
                ImageComboBoxTipiGruppoSupporto2.Enabled = Me.CheckBoxAttivaAssistenza.Checked
                ImageComboBoxGruppiSupporto.Enabled = Me.CheckBoxAttivaAssistenza.Checked

            End If
        End If

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Fills the first-level combo with the system row first, then every other type sorted by
    ''' description, and selects the given SID when it is present. On return
    ''' SIDTipoGruppoSupporto1Selezionato_internal holds the selected SID, or GUID_NULLO.
    ''' </summary>
    Public Sub CaricaComboBoxTipiGruppoSupporto1(ByVal SIDTipoGruppoSupporto1Selezionato As System.Guid)

        ' Object che contiene le connessioni ai dati presenti su SQL Server
        Dim Db As System.Data.SqlClient.SqlConnection

        ' Variabile che conterrà la stringa di interrogazione
        Dim StringaSQL As String = ""

        ' Variabile di errore
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""

        ' Dichiara le variabili che memorizzeranno i dati da visualizzare e inserire nella combobox
        Dim SIDTipoGruppoSupporto1 As System.Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""

        ' Indice dell'elemento da selezionare e contatore degli elementi caricati
        Dim SelectedIndex As Integer = 0
        Dim NumItem As Integer = 0

        ' Dichiara il datareader che conterrà l'elenco dei dati da inserire nella comboBox
        ' e sfogliarla
        Dim objDR As System.Data.SqlClient.SqlDataReader = Nothing
        ' Dichiara il command che conterrà la definizione della query da eseguire
        Dim objCM As System.Data.SqlClient.SqlCommand

        ' Crea l'oggetto che permette la connessione al database
        Db = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' Apre la connessione al database
        Try
            ' If the connection cannot be opened, the combo is not cleared and keeps its earlier
            ' items. The error is reported after the load.
            Db.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Pulisce la combobox per essere ricaricata
            ImageComboBoxTipiGruppoSupporto1.Clear()
            ImageComboBoxTipiGruppoSupporto1.Enabled = True

            ' Controllo speciale sul SID_SISTEMA che deve essere subito visualizzato in ogni caso
            ' e senza alcun controllo ulteriore
            StringaSQL = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1"
            StringaSQL = StringaSQL & " from TipiGruppoSupporto1"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = @SIDSistema"

            SwErrore = False

            ' Crea il command che conterrà i parametri della query che si andrà ad eseguire
            objCM = New System.Data.SqlClient.SqlCommand(StringaSQL, Db)
            objCM.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            objCM.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)

            ' Crea il datareader che conterrà l'elenco dei dati che saranno caricati nella combobox
            Try
                objDR = objCM.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            If SwErrore = False Then

                With objDR
                    If .HasRows Then
                        ' Only the first row is read, since at most one system row is expected for
                        ' the organisation.
                        .Read()

                        SIDTipoGruppoSupporto1 = .GetGuid(0)
                        DescrizioneTipoGruppoSupporto1 = .GetString(1).Trim

                        ' Carica la ComboBox
                        Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                        ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1))
                        ImageControlItemX.Text = DescrizioneTipoGruppoSupporto1
                        ' The SID travels in Tag. The handlers and the public properties read it
                        ' back from the selected item.
                        ImageControlItemX.Tag = SIDTipoGruppoSupporto1
                        ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItemX)

                        If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Selezionato Then
                            SelectedIndex = NumItem
                        End If
                        ' NumItem runs across both queries, so the alphabetical rows are numbered
                        ' after the system row. Example: system row at index 0 and rows A, B, C at
                        ' 1, 2, 3; a requested SID matching C gives SelectedIndex 3. Without a
                        ' system row, A would be at 0.
                        NumItem += 1

                    End If
                    ' The reader is closed before the next ExecuteReader on the same connection,
                    ' because a SqlConnection allows only one open reader unless multiple active
                    ' result sets are enabled in the connection string.
                    .Close()
                End With


                ' Carica le altre sezioni
                ' ---------------------------------------------------------------------------------------------------
                StringaSQL = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1"
                StringaSQL = StringaSQL & " from TipiGruppoSupporto1"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' GUID_SISTEMA is excluded here because the query above has already placed the
                ' system row at the head of the list; without this it would appear twice.
                StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 <> @SIDSistema"
                StringaSQL = StringaSQL & " order by DescrizioneTipoGruppoSupporto1"

                SwErrore = False

                ' Crea il command che conterrà i parametri della query che si andrà ad eseguire
                objCM = New System.Data.SqlClient.SqlCommand(StringaSQL, Db)
                objCM.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                objCM.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)

                ' Crea il datareader che conterrà l'elenco dei dati che saranno caricati nella combobox
                Try
                    objDR = objCM.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    DescrizioneErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With objDR
                        If .HasRows Then
                            Do While .Read

                                SIDTipoGruppoSupporto1 = .GetGuid(0)
                                DescrizioneTipoGruppoSupporto1 = .GetString(1).Trim

                                ' Carica la ComboBox
                                Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                                ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1))
                                ImageControlItemX.Text = DescrizioneTipoGruppoSupporto1
                                ImageControlItemX.Tag = SIDTipoGruppoSupporto1
                                ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItemX)

                                If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Selezionato Then
                                    SelectedIndex = NumItem
                                End If
                                NumItem += 1

                            Loop
                        End If
                        .Close()
                    End With

                Else
                    ' Carica la ComboBox
                    Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                    ' Only the second query failed here. The system row, if it was found, stays in
                    ' the list ahead of the access-denied item, and the error is shown below.
                    ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                    ImageControlItemX.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItemX)
                    ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
                End If

            Else

                ' Carica la ComboBox
                Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                ImageControlItemX.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItemX)
                ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
            End If

            Db.Close()
        End If


        ' On any failure both dependent combos are disabled as well, because their filters come
        ' from this selection.
        If SwErrore = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboBoxTipiGruppoSupporto1.Enabled = False
            ImageComboBoxTipiGruppoSupporto2.Enabled = False
            ImageComboBoxGruppiSupporto.Enabled = False
        Else
            ' Setta nella combobox la selezione passata dall'utente
            If SelectedIndex > -1 Then
                ' SelectedIndex starts at 0 and stays there when no SID matches, so the first item
                ' is selected. For the first level this is the system row whenever it exists.
                ImageComboBoxTipiGruppoSupporto1.SelectedIndex = SelectedIndex
            Else
                ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If

        ' Effettua se ci sono dei dati nella comboBox
        If ImageComboBoxTipiGruppoSupporto1.Items.Count > 0 Then
            ' Se ci sono dei valori nella ImageComboBox allora inizializza il valore
            ' del tipo gruppo supporto 1 selezionato
            Try
                ' Tag is set only on items read from the database. If nothing is selected, or the
                ' Tag cannot be turned into a Guid, the catch stores GUID_NULLO.
                SIDTipoGruppoSupporto1Selezionato_internal = Me.ImageComboBoxTipiGruppoSupporto1.SelectedItem.Tag
            Catch ex As Exception
                SIDTipoGruppoSupporto1Selezionato_internal = ModuloFunzioni.GUID_NULLO
            End Try
        Else
            ' Se non ci sono risultati nella ImageComboBox deve disabilitarlo
            ImageComboBoxTipiGruppoSupporto1.Enabled = False
            ' With an empty list the stored value is GUID_NULLO, and RenderizzaControllo then
            ' queries the dependent lists with it.
            SIDTipoGruppoSupporto1Selezionato_internal = ModuloFunzioni.GUID_NULLO
        End If

    End Sub

    ''' <summary>
    ''' Fills the second-level combo with the types belonging to the given first-level type, sorted
    ''' by description. On return SIDTipoGruppoSupporto2Selezionato_internal holds the selected SID,
    ''' or GUID_NULLO.
    ''' </summary>
    Public Sub CaricaComboBoxTipiGruppoSupporto2(ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2Selezionato As System.Guid)

        ' Object che contiene le connessioni ai dati presenti su SQL Server
        Dim Db As System.Data.SqlClient.SqlConnection

        ' Variabile che conterrà la stringa di interrogazione
        Dim StringaSQL As String = ""

        ' Variabile di errore
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""

        ' Dichiara le variabili che memorizzeranno i dati da visualizzare e inserire nella combobox
        Dim SIDTipoGruppoSupporto2 As System.Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""

        ' Indice dell'elemento da selezionare e contatore degli elementi caricati
        Dim SelectedIndex As Integer = 0
        Dim NumItem As Integer = 0

        ' Dichiara il datareader che conterrà l'elenco dei dati da inserire nella comboBox
        ' e sfogliarla
        Dim objDR As System.Data.SqlClient.SqlDataReader = Nothing
        ' Dichiara il command che conterrà la definizione della query da eseguire
        Dim objCM As System.Data.SqlClient.SqlCommand

        ' Crea l'oggetto che permette la connessione al database
        Db = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' Apre la connessione al database
        Try
            Db.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Pulisce la combobox per essere ricaricata
            ImageComboBoxTipiGruppoSupporto2.Clear()
            ImageComboBoxTipiGruppoSupporto2.Enabled = True

            StringaSQL = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2"
            StringaSQL = StringaSQL & " from TipiGruppoSupporto2"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Second-level types are filtered only by organisation and first-level type. Passing
            ' GUID_NULLO therefore yields an empty, disabled list.
            StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            StringaSQL = StringaSQL & " order by DescrizioneTipoGruppoSupporto2"

            SwErrore = False

            ' Crea il command che conterrà i parametri della query che si andrà ad eseguire
            objCM = New System.Data.SqlClient.SqlCommand(StringaSQL, Db)
            objCM.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            objCM.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)

            ' Crea il datareader che conterrà l'elenco dei dati che saranno caricati nella combobox
            Try
                objDR = objCM.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            If SwErrore = False Then

                With objDR
                    If .HasRows Then
                        Do While .Read

                            SIDTipoGruppoSupporto2 = .GetGuid(0)
                            If SIDTipoGruppoSupporto2 = ModuloFunzioni.GUID_SISTEMA Then
                                DescrizioneTipoGruppoSupporto2 = .GetString(1).Trim
                            Else
                                DescrizioneTipoGruppoSupporto2 = .GetString(1).Trim
                            End If

                            ' Carica la ComboBox
                            Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                            ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2))
                            ImageControlItemX.Text = DescrizioneTipoGruppoSupporto2
                            ImageControlItemX.Tag = SIDTipoGruppoSupporto2
                            ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItemX)

                            If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Selezionato Then
                                SelectedIndex = NumItem
                            End If
                            NumItem += 1

                        Loop
                    End If
                    .Close()
                End With

            Else
                ' Carica la ComboBox
                Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO))
                ImageControlItemX.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItemX)
                ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
            End If

            Db.Close()
        End If


        ' On failure only this combo is disabled. The groups combo keeps its current state.
        If SwErrore = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboBoxTipiGruppoSupporto2.Enabled = False
        Else
            ' Setta nella combobox la selezione passata dall'utente
            If SelectedIndex > -1 Then
                ImageComboBoxTipiGruppoSupporto2.SelectedIndex = SelectedIndex
            Else
                ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        ' Effettua se ci sono dei dati nella comboBox
        If ImageComboBoxTipiGruppoSupporto2.Items.Count > 0 Then
            ' Se ci sono dei valori nella ImageComboBox allora inizializza il valore
            ' del tipo gruppo supporto 2 selezionato
            Try
                SIDTipoGruppoSupporto2Selezionato_internal = Me.ImageComboBoxTipiGruppoSupporto2.SelectedItem.Tag
            Catch ex As Exception
                SIDTipoGruppoSupporto2Selezionato_internal = ModuloFunzioni.GUID_NULLO
            End Try
        Else
            ' Se non ci sono risultati nella ImageComboBox deve disabilitarlo
            ImageComboBoxTipiGruppoSupporto2.Enabled = False
            SIDTipoGruppoSupporto2Selezionato_internal = ModuloFunzioni.GUID_NULLO
        End If

    End Sub

    ''' <summary>
    ''' Fills the groups combo with the groups matching both type levels, sorted by description. On
    ''' return SIDGruppoSupportoSelezionato_internal holds the selected SID, or GUID_NULLO.
    ''' </summary>
    Public Sub CaricaComboBoxGruppiSupporto(ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                            ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                            ByVal SIDGruppoSupportoSelezionato As System.Guid)

        ' Object che contiene le connessioni ai dati presenti su SQL Server
        Dim Db As System.Data.SqlClient.SqlConnection

        ' Variabile che conterrà la stringa di interrogazione
        Dim StringaSQL As String = ""

        ' Variabile di errore
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""

        ' Dichiara le variabili che memorizzeranno i dati da visualizzare e inserire nella combobox
        Dim SIDGruppoSupporto As System.Guid
        Dim DescrizioneGruppoSupporto As String = ""

        ' Indice dell'elemento da selezionare e contatore degli elementi caricati
        Dim SelectedIndex As Integer = 0
        Dim NumItem As Integer = 0

        ' Dichiara il datareader che conterrà l'elenco dei dati da inserire nella comboBox
        ' e sfogliarla
        Dim objDR As System.Data.SqlClient.SqlDataReader = Nothing
        ' Dichiara il command che conterrà la definizione della query da eseguire
        Dim objCM As System.Data.SqlClient.SqlCommand

        ' Crea l'oggetto che permette la connessione al database
        Db = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' Apre la connessione al database
        Try
            Db.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Pulisce la combobox per essere ricaricata
            ImageComboBoxGruppiSupporto.Clear()
            ImageComboBoxGruppiSupporto.Enabled = True

            StringaSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            StringaSQL = StringaSQL & " from GruppiSupporto"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            ' A group is listed only when both its first- and second-level types match. A stale
            ' second-level SID gives an empty list.
            StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            StringaSQL = StringaSQL & " order by DescrizioneGruppoSupporto"

            SwErrore = False

            ' Crea il command che conterrà i parametri della query che si andrà ad eseguire
            objCM = New System.Data.SqlClient.SqlCommand(StringaSQL, Db)
            objCM.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            objCM.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            objCM.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)

            ' Crea il datareader che conterrà l'elenco dei dati che saranno caricati nella combobox
            Try
                objDR = objCM.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            If SwErrore = False Then

                With objDR
                    If .HasRows Then
                        Do While .Read

                            SIDGruppoSupporto = .GetGuid(0)
                            If SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA Then
                                DescrizioneGruppoSupporto = .GetString(1).Trim
                            Else
                                DescrizioneGruppoSupporto = .GetString(1).Trim
                            End If

                            ' Carica la ComboBox
                            Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                            ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO))
                            ImageControlItemX.Text = DescrizioneGruppoSupporto
                            ImageControlItemX.Tag = SIDGruppoSupporto
                            ImageComboBoxGruppiSupporto.AddItem(ImageControlItemX)

                            If SIDGruppoSupporto = SIDGruppoSupportoSelezionato Then
                                SelectedIndex = NumItem
                            End If
                            NumItem += 1

                        Loop
                    End If
                    .Close()
                End With

            Else
                ' Carica la ComboBox
                Dim ImageControlItemX As ImageControls.ImageControlItem = New ImageControls.ImageControlItem
                ImageControlItemX.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO))
                ImageControlItemX.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxGruppiSupporto.AddItem(ImageControlItemX)
                ImageComboBoxGruppiSupporto.SelectedIndex = 0
            End If

            Db.Close()
        End If


        If SwErrore = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboBoxGruppiSupporto.Enabled = False
        Else
            ' Setta nella combobox la selezione passata dall'utente
            If SelectedIndex > -1 Then
                ImageComboBoxGruppiSupporto.SelectedIndex = SelectedIndex
            Else
                ImageComboBoxGruppiSupporto.SelectedIndex = 0
            End If
        End If

        ' Effettua se ci sono dei dati nella comboBox
        If ImageComboBoxGruppiSupporto.Items.Count > 0 Then
            ' Se ci sono dei valori nella ImageComboBox allora inizializza il valore
            ' del gruppo di supporto selezionato
            Try
                SIDGruppoSupportoSelezionato_internal = Me.ImageComboBoxGruppiSupporto.SelectedItem.Tag
            Catch ex As Exception
                SIDGruppoSupportoSelezionato_internal = ModuloFunzioni.GUID_NULLO
            End Try
        Else
            ' Se non ci sono risultati nella ImageComboBox deve disabilitarlo
            ImageComboBoxGruppiSupporto.Enabled = False
            SIDGruppoSupportoSelezionato_internal = ModuloFunzioni.GUID_NULLO
        End If

    End Sub

    Private Sub CheckBoxAttivaAssistenza_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAssistenza.CheckedChanged

        ' Per abilitare o disabilitare i controlli che si trovano al di sotto di esso

        If SwControlloInCaricamento_inherited Then Exit Sub

        ImageComboBoxTipiGruppoSupporto1.Enabled = Me.CheckBoxAttivaAssistenza.Checked
        ImageComboBoxTipiGruppoSupporto2.Enabled = Me.CheckBoxAttivaAssistenza.Checked
        ImageComboBoxGruppiSupporto.Enabled = Me.CheckBoxAttivaAssistenza.Checked

        ' The host is notified only for user changes, because the loading flag stops this handler
        ' during CaricaDati.
        EseguiEventoClasseBase_ValoriModificati()

    End Sub

    Private Sub ImageComboBoxTipiGruppoSupporto1_Load(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.Load

    End Sub

    Private Sub ImageComboBoxTipiGruppoSupporto1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.SelectedIndexChanged

        ' Se il controllo si trova nella fase di caricamento non
        ' esegue l'evento e rimanda le istruzioni all'esterno del controllo
        ' al termine del caricamento
        If SwControlloInCaricamento_inherited Then Exit Sub

        Try
            Me.SIDTipoGruppoSupporto1Selezionato_internal = Me.ImageComboBoxTipiGruppoSupporto1.SelectedItem.Tag
        Catch ex As Exception
            SIDTipoGruppoSupporto1Selezionato_internal = ModuloFunzioni.GUID_NULLO
        End Try

        ' The flag stays True across both reloads, so the SelectedIndexChanged handlers of the
        ' second-level combo and the groups combo exit at once. The host is then notified a single
        ' time, below, instead of once per reloaded list.
        SwControlloInCaricamento_inherited = True

        ' Carica la ComboBox combinata in funzione delle altre variabili
        CaricaComboBoxTipiGruppoSupporto2(SIDTipoGruppoSupporto1, ModuloFunzioni.GUID_NULLO)
        ' The second-level combo is reloaded first because that load refreshes
        ' SIDTipoGruppoSupporto2Selezionato_internal, which the SIDTipoGruppoSupporto2 property
        ' passed here returns. Swapping the two calls would filter the groups by the previous
        ' second-level type.
        CaricaComboBoxGruppiSupporto(SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, ModuloFunzioni.GUID_NULLO)

        SwControlloInCaricamento_inherited = False

        EseguiEventoClasseBase_ValoriModificati()

    End Sub

    Private Sub ImageComboBoxTipiGruppoSupporto2_Load(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.Load

    End Sub

    Private Sub ImageComboBoxTipiGruppoSupporto2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.SelectedIndexChanged

        If SwControlloInCaricamento_inherited Then Exit Sub

        Try
            Me.SIDTipoGruppoSupporto2Selezionato_internal = Me.ImageComboBoxTipiGruppoSupporto2.SelectedItem.Tag
        Catch ex As Exception
            SIDTipoGruppoSupporto2Selezionato_internal = ModuloFunzioni.GUID_NULLO
        End Try

        SwControlloInCaricamento_inherited = True

        ' Carica la ComboBox combinata in funzione delle altre variabili
        CaricaComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Selezionato_internal, SIDTipoGruppoSupporto2Selezionato_internal, ModuloFunzioni.GUID_NULLO)

        SwControlloInCaricamento_inherited = False

        EseguiEventoClasseBase_ValoriModificati()

    End Sub

    Private Sub ImageComboBoxGruppiSupporto_Load(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles ImageComboBoxGruppiSupporto.Load

    End Sub

    Private Sub ImageComboBoxGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxGruppiSupporto.SelectedIndexChanged

        If SwControlloInCaricamento_inherited Then Exit Sub

        ' Memorizza il gruppo di supporto selezionato
        Try
            ' Only the stored SID changes here. No list depends on the group, so nothing is
            ' reloaded.
            Me.SIDGruppoSupportoSelezionato_internal = Me.ImageComboBoxGruppiSupporto.SelectedItem.Tag
        Catch ex As Exception
            SIDGruppoSupportoSelezionato_internal = ModuloFunzioni.GUID_NULLO
        End Try

        EseguiEventoClasseBase_ValoriModificati()

    End Sub

    ''' <summary>
    ''' Reads the checkbox directly, so the value is valid even before rendering.
    ''' </summary>
    Public ReadOnly Property AttivaAssistenza() As Boolean
        Get
            AttivaAssistenza = CheckBoxAttivaAssistenza.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored value rather than the combo, so before rendering it is the SID passed to
    ''' CaricaDati, and afterwards GUID_NULLO when the list is empty or nothing is selected.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1() As System.Guid

        Get
            ' Restituisce il SIDTipoGruppoSupporto1
            ' selezionato nella variabile SIDTipoGruppoSupporto1Selezionato_internal

            SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Selezionato_internal

        End Get
    End Property

    Public ReadOnly Property SIDTipoGruppoSupporto2() As System.Guid

        Get
            ' Restituisce il SIDTipoGruppoSupporto2
            ' selezionato nella variabile SIDTipoGruppoSupporto2Selezionato_internal

            SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Selezionato_internal

        End Get
    End Property

    Public ReadOnly Property SIDGruppoSupporto() As System.Guid

        Get
            ' Restituisce il SIDGruppoSupporto
            ' selezionato nella variabile SIDGruppoSupportoSelezionato_internal

            SIDGruppoSupporto = SIDGruppoSupportoSelezionato_internal

        End Get
    End Property

End Class

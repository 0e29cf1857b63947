Imports System.Data.SqlClient
Imports LanleRix.ImageControls

''' <summary>
''' Picker for one workstation of an organization. It shows the chosen workstation in a read-only
''' image combo, keeps its three cost-centre levels and raises the base-class changed-values event
''' after browse or removal.
''' </summary>
Public Class ControlloOggettoGenericoEreditatoSceltaPostazione350

    ' Eventi della classe

    ' Interfaccia

    ' Procedure e funzioni

    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal DescrizionePostazioneDaSelezionare As String, _
                          ByVal SIDPostazioneSelezionato As Guid)
        ' carica tutti i dati del controllo
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Imposto le variabili di stato del controllo
        SwControlloInCaricamento_inherited = True
        ' Data counts as loaded while rendering is marked pending. The next RenderizzaControllo
        ' therefore reloads the combo for the new workstation, while cost centres are read right
        ' away below.
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = False
        ' Memorizzo i parametri
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDPostazioneSelezionato_internal = SIDPostazioneSelezionato
        ' carico i centri di costo della postazione selezionata
        CaricaCentriCostoPostazioneSelezionata()
        ' Imposto i campi a video
        LabelDescrizioneTipoPostazione.Text = DescrizionePostazioneDaSelezionare
        ' Fine del caricamento
        SwControlloInCaricamento_inherited = False
        ' Renderizzo il controllo se richiesto
        If SwControlloDaRenderizzare_inherited = True Then
            ' The combo is filled only if the host already asked for rendering. Otherwise it stays
            ' empty until RenderizzaControllo is called.
            RenderizzaControllo()
        End If
    End Sub

    ''' <summary>
    ''' The label colour set in the designer is replaced by Transparent at load time.
    ''' </summary>
    Private Sub ControlloEreditatoGenericoSupportoInterno_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Gestisce il caricamento del controllo nella maschera.
        ' E' qui che inizializzo sempre le risorse da globalizzare
        GlobalizzaControlli()
        ' definisco i colori dell'oggetto in visualizzazione (molte label sono invisibili)
        LabelDescrizioneTipoPostazione.BackColor = System.Drawing.Color.Transparent
        ' Imposto a mano gli indici di tabulazione
        Dim IndiceTabulazione As Integer = 0
        ' Tab order is set here, overriding the designer indexes: panel 0, combo 1, browse 2,
        ' remove 3.
        TableLayoutPanelSceltaPostazione.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ImageComboBoxPostazioneSelezionata.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonSfogliaPostazioneDaSelezionare.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonRimuoviPostazioneSelezionata.TabIndex = IndiceTabulazione
    End Sub

    Private Sub GlobalizzaControlli()
        ' Inizializza le risorse da globalizzare della maschera su tutti i controlli che espone
        ' Nessun controllo da globalizzare
    End Sub

    Public Overrides Property ControlloAbilitato() As Boolean
        ' Definizione dei Get e Set della proprietà ControlloAbilitato
        Get
            Return (SwControlloAbilitato_inherited)
        End Get
        Set(ByVal Value As Boolean)
            ' Only direct children are toggled. The buttons and combo inside the table panel
            ' follow its Enabled state, and the lines below then restrict them further.
            Dim ControlloOggetti As Control
            ' Memorizza il valore della variabile nel membro della classe
            SwControlloAbilitato_inherited = Value
            ' Ora rende l'oggetto sensibile a menu e pulsanti della maschera corrente
            For Each ControlloOggetti In Me.Controls
                ControlloOggetti.Enabled = Value
            Next
            ' Il controllo sulla postazione selezionata va comunque forzato
            ImageComboBoxPostazioneSelezionata.Enabled = False
            ' Impostazioni particolari
            If SIDPostazioneSelezionato = GUID_NULLO Then
                ' Se la postazione non è definita disabilito il pulsante di rimozione
                ButtonRimuoviPostazioneSelezionata.Enabled = False
            Else
                ' Nessuna impostazione particolare se la postazione è definita
            End If
        End Set
    End Property

    Public Overrides Sub RenderizzaControllo()
        ' imposta lo stato del controllo in visualizzazione
        MyBase.RenderizzaControllo()
        ' The loading flag stays True for the whole render and is reset at the end.
        SwControlloInCaricamento_inherited = True
        ' Without a prior CaricaDati call, only the not-initialized label is shown.
        If SwDatiCaricati_inherited = False Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False
            ' Carico i controlli se non sono nello stato renderizzati
            If SwControlloRenderizzato_inherited = False Then
                ' Imposto la variabile di stato
                SwControlloRenderizzato_inherited = True
                ' Modalità di debug del controllo
                If SwDebug = True Then
                    ' Shown once per actual render, since a second call finds the control already
                    ' rendered.
                    MsgBox("Render! " & Me.Name)
                End If
                ' Carica la combo della postazione selezionata
                CaricaComboBoxPostazioneSelezionata()
                ' I controlli non hanno altre combo da caricare
            Else
                ' I controlli sono caricati, non faccio nulla
            End If
        End If
        ' Fine del caricamento
        SwControlloInCaricamento_inherited = False
    End Sub

    ' Procedure private

    Private Sub CaricaComboBoxPostazioneSelezionata()
        ' carica la combo della postazione selezionata
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim swErrore As Boolean = False
        Dim strSql As String = ""
        Dim SIDTipoPostazione As Guid
        Dim DescrizionePostazione As String = ""
        Dim CILPostazione As ImageControlItem
        ' Apre la connessione
        cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            cn.Open()
        Catch ex As Exception
            swErrore = True
            Dim MessaggioErrore As String = ex.Message
        End Try
        ' The combo is cleared only once the connection is open. If opening fails, the denied-access
        ' item is shown instead.
        If swErrore = False Then
            ' Resetta la combo della postazione selezionata
            ImageComboBoxPostazioneSelezionata.Clear()
            ' Definisce lo statement
            strSql = "Select DescrizionePostazione, SIDTipoPostazione"
            strSql = strSql & " from Postazioni"
            strSql = strSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            strSql = strSql & "   and SIDPostazione = @SIDPostazione"
            cmd = New SqlCommand(strSql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            cmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneSelezionato_internal)
            ' Apre la datareader
            Try
                rd = cmd.ExecuteReader()
            Catch ex As Exception
                swErrore = True
                Dim MessaggioErrore As String = ex.Message
            End Try
            If swErrore = False Then
                ' Carica i campi della postazione selezionata
                With rd
                    If .HasRows Then
                        Do While .Read
                            ' Imposta la descrizione della postazione come testo della combo
                            DescrizionePostazione = .GetString(0).Trim
                            SIDTipoPostazione = .GetGuid(1)
                            ' Carica la combo della postazione selezionata
                            CILPostazione = New ImageControlItem
                            ' Only a real workstation gets an item. GUID_NULLO,
                            ' GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO_250 leave the
                            ' combo empty with nothing selected and the remove button disabled.
                            If SIDPostazioneSelezionato_internal <> GUID_NULLO And _
                               SIDPostazioneSelezionato_internal <> GUID_POSTAZIONE_CARICO And _
                               SIDPostazioneSelezionato_internal <> GUID_POSTAZIONE_SCARICO_250 Then
                                CILPostazione.Image = Icone_inherited.ImageListDinamica.Images.Item _
                                                          (Icone_inherited.CodiceIconaDinamicaPerSIDTipoPostazione _
                                                                        (NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, _
                                                                         SIDTipoPostazione))
                                CILPostazione.Text = DescrizionePostazione
                                ImageComboBoxPostazioneSelezionata.AddItem(CILPostazione)
                                ' If several rows matched, each would add an item and index 0
                                ' would stay selected.
                                ImageComboBoxPostazioneSelezionata.SelectedIndex = 0
                                ButtonRimuoviPostazioneSelezionata.Enabled = True
                            Else
                                ImageComboBoxPostazioneSelezionata.SelectedIndex = -1
                                ButtonRimuoviPostazioneSelezionata.Enabled = False
                            End If
                        Loop
                    Else
                        ButtonRimuoviPostazioneSelezionata.Enabled = False
                    End If
                    .Close()
                End With
            Else
                ' In caso di errore inserisce il ritorno postazione vietata
                CILPostazione = New ImageControlItem
                ' When the query fails, a single denied-access item is shown, selected and locked,
                ' and removal is blocked.
                CILPostazione.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.IMMAGINE_POSTAZIONE_VIETATA)
                CILPostazione.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxPostazioneSelezionata.AddItem(CILPostazione)
                ImageComboBoxPostazioneSelezionata.SelectedIndex = 0
                ImageComboBoxPostazioneSelezionata.Enabled = False
                ImageComboBoxPostazioneSelezionata.Enabled = False
                ButtonRimuoviPostazioneSelezionata.Enabled = False
            End If
            ' Reached only when the connection opened.
            cn.Close()
        Else
            ' In caso di errore inserisce il ritorno postazione vietata
            ImageComboBoxPostazioneSelezionata.Clear()
            CILPostazione = New ImageControlItem
            CILPostazione.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.IMMAGINE_POSTAZIONE_VIETATA)
            CILPostazione.Text = My.Resources.ACCESSO_NEGATO
            ImageComboBoxPostazioneSelezionata.AddItem(CILPostazione)
            ImageComboBoxPostazioneSelezionata.SelectedIndex = 0
            ImageComboBoxPostazioneSelezionata.Enabled = False
            ButtonRimuoviPostazioneSelezionata.Enabled = False
        End If
    End Sub

    Private Sub CaricaCentriCostoPostazioneSelezionata()
        ' carica i centri di costo della postazione selezionata
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim swErrore As Boolean = False
        Dim strSql As String = ""
        ' Apre la connessione
        cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            cn.Open()
        Catch ex As Exception
            swErrore = True
            Dim MessaggioErrore As String = ex.Message
        End Try
        If swErrore = False Then
            ' Definisce lo statement
            strSql = "Select SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            strSql = strSql & " from Postazioni"
            strSql = strSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            strSql = strSql & "   and SIDPostazione = @SIDPostazione"
            cmd = New SqlCommand(strSql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            cmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneSelezionato_internal)
            ' Apre la datareader
            Try
                rd = cmd.ExecuteReader()
            Catch ex As Exception
                swErrore = True
                Dim MessaggioErrore As String = ex.Message
            End Try
            If swErrore = False Then
                ' Carica i campi dei centri di costo della postazione
                With rd
                    If .HasRows Then
                        ' Only the first matching row is read. No row sets all three levels to
                        ' GUID_NULLO.
                        .Read()
                        SIDCentroCosto_internal = .GetGuid(0)
                        SIDCentroSubCosto_internal = .GetGuid(1)
                        SIDCentroSubSubCosto_internal = .GetGuid(2)
                    Else
                        SIDCentroCosto_internal = GUID_NULLO
                        SIDCentroSubCosto_internal = GUID_NULLO
                        SIDCentroSubSubCosto_internal = GUID_NULLO
                    End If
                    .Close()
                End With
            Else
                ' A failed query also resets the levels to GUID_NULLO, as does a failed
                ' connection.
                SIDCentroCosto_internal = GUID_NULLO
                SIDCentroSubCosto_internal = GUID_NULLO
                SIDCentroSubSubCosto_internal = GUID_NULLO
            End If
            cn.Close()
        Else
            SIDCentroCosto_internal = GUID_NULLO
            SIDCentroSubCosto_internal = GUID_NULLO
            SIDCentroSubSubCosto_internal = GUID_NULLO
        End If
    End Sub

    ' Postazione selezionata
    Private SIDPostazioneSelezionato_internal As Guid

    ''' <summary>
    ''' Changes only through CaricaDati, browse or removal. Read it after the changed-values event.
    ''' </summary>
    Public ReadOnly Property SIDPostazioneSelezionato() As Guid
        Get
            Return (SIDPostazioneSelezionato_internal)
        End Get
    End Property

    ' Eventi del controllo

    Private Sub ButtonSfogliaPostazioneDaSelezionare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaPostazioneDaSelezionare.Click
        ' A GUID_NULLO result leaves selection and cost centres as they were and raises no event.
        Dim RisultatoRicerca As Guid
        Dim FormRP As New FormRicercaPostazione
        RisultatoRicerca = FormRP.ShowDialogConDati _
                                  (NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited)
        ' Gestisce il risultato della ricerca
        If RisultatoRicerca <> GUID_NULLO Then
            ' Carica la combo della postazione selezionata
            SIDPostazioneSelezionato_internal = RisultatoRicerca
            ' Combo first, then cost centres, then the event. The host therefore reads the new
            ' SIDCentro values inside its handler.
            CaricaComboBoxPostazioneSelezionata()
            ' carica i centri di costo della postazione selezionata
            CaricaCentriCostoPostazioneSelezionata()
            ' Invia l'evento a chi usa la classe
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ButtonRimuoviPostazioneSelezionata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviPostazioneSelezionata.Click
        If MsgBox(My.Resources.Confermi_la_rimozione_della_postazione, _
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Carica la combo della postazione selezionata
            SIDPostazioneSelezionato_internal = GUID_NULLO
            ' The SID is cleared before reloading so the combo takes the empty branch. The cost
            ' centres are reset directly, without a query.
            CaricaComboBoxPostazioneSelezionata()
            SIDCentroCosto_internal = GUID_NULLO
            SIDCentroSubCosto_internal = GUID_NULLO
            SIDCentroSubSubCosto_internal = GUID_NULLO
            ' Invia l'evento a chi usa la classe
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    ' Definizione proprietà

    Private SIDCentroCosto_internal As Guid
    Private SIDCentroSubCosto_internal As Guid
    Private SIDCentroSubSubCosto_internal As Guid

    ''' <summary>
    ''' GUID_NULLO when no workstation is chosen, when no row matched, or after a failed query.
    ''' </summary>
    Public ReadOnly Property SIDCentroCosto() As Guid
        Get
            Return SIDCentroCosto_internal
        End Get
    End Property

    Public ReadOnly Property SIDCentroSubCosto() As Guid
        Get
            Return SIDCentroSubCosto_internal
        End Get
    End Property

    Public ReadOnly Property SIDCentroSubSubCosto() As Guid
        Get
            Return SIDCentroSubSubCosto_internal
        End Get
    End Property

End Class

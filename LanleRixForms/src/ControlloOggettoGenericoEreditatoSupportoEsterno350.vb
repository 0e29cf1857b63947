Imports System.Runtime.InteropServices.Marshal
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Font
Imports LanleRix.StoredProcedures._LogiXSP
Imports LanleRix.ModuloComuniEstensioni
Imports LanleRix.ModuloFunzioniEstensioni
Imports LanleRix.ModuloFunzioni
Imports LanleRix.ModuloConnectionStrings
Imports LanleRix.Registry._LanleRixWinReg
Imports LanleRix.Registry._LanleRixWinReg._AreaDatiBase
Imports LanleRix.Registry._LanleRixWinReg._LocalMachine350
Imports LanleRix.Registry._LanleRixWinReg._CurrentUser350
Imports LanleRix.Registry._LanleRixWinReg._Users350
Imports LanleRix.ImageControls.ModuloImageControlsEstensioni
Imports LanleRix.IconeHardware.ModuloIconeHardware
Imports LanleRix.IconeHardware.ModuloIconeHardwareEstensioni
Imports LanleRix.Security.CryptografiaRemota
Imports LanleRix.GestoreOrganizzazione.ModuloDBLocale
Imports LanleRix.Stampa.Moduli_RichTextBoxPrintCtrl
Imports LanleRix.Cache.CacheLocale
Imports LanleRix.Forms.My.Resources

Public Class ControlloOggettoGenericoEreditatoSupportoEsterno350

    ''' <summary>
    ''' These fields hold the current supplier, contract, priority and coverage SIDs and are shared
    ''' by the combo loads, the value queries and the read-only properties. GUID_NULLO means no
    ''' choice, which is what they hold before CaricaDati runs and whenever a list ends up empty.
    ''' </summary>
    Private SIDFornitore_internal As Guid = GUID_NULLO
    Private SIDContratto_internal As Guid = GUID_NULLO
    Private SIDPriorità_internal As Guid = GUID_NULLO
    Private SIDCopertura_internal As Guid = GUID_NULLO

    ' ***********************************************************************************
    ' CaricaDati
    '
    ' Memorizza i parametri del controllo
    ' ***********************************************************************************
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDFornitore As Guid, _
                          ByVal SIDContratto As Guid, _
                          ByVal SIDPriorità As Guid, _
                          ByVal SIDCopertura As Guid)

        ' The connection settings are handed to the base first. The SIDs stored below are only
        ' read later, by RenderizzaControllo and the loads it calls.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' SwDatiCaricati True allows RenderizzaControllo to load data. Setting
        ' SwControlloRenderizzato False makes the next render reload every combo even if the
        ' control was already rendered with older parameters.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = False

        ' ---------------------------------------------------------
        ' Memorizza i parametri
        ' ---------------------------------------------------------
        SIDOrganizzazione_inherited = SIDOrganizzazione
        ' These are only the starting choices. Each combo load replaces its field with the SID it
        ' really selected, which differs when the requested one is not in the list.
        SIDFornitore_internal = SIDFornitore
        SIDContratto_internal = SIDContratto
        SIDPriorità_internal = SIDPriorità
        SIDCopertura_internal = SIDCopertura

        SwControlloInCaricamento_inherited = False

        ' If a render was already requested, it runs now with the new parameters. Otherwise
        ' loading waits until RenderizzaControllo is called from outside.
        If SwControlloDaRenderizzare_inherited Then
            RenderizzaControllo()
        End If
    End Sub

    ' ***********************************************************************************
    ' ControlloContratto350_Load
    '
    ' Inizializza i controlli
    ' ***********************************************************************************
    Private Sub ControlloContratto350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0

        ' -------------------------------------------------------------
        ' Globalizza tutti i controlli
        ' -------------------------------------------------------------
        GlobalizzaControlli()

        ' -------------------------------------------------------------
        ' Azzera parziamente lo sfondo delle label
        ' -------------------------------------------------------------
        LabelFornitoriSupporto.BackColor = Color.Transparent

        LabelContratti.BackColor = Color.Transparent

        LabelTipiPriorità.BackColor = Color.Transparent

        LabelTipiCopertura.BackColor = Color.Transparent

        LabelDescrizioneMinutiResponse.BackColor = Color.Transparent
        LabelDescrizioneMinutiStartProcessing.BackColor = Color.Transparent
        LabelDescrizioneMinutiFix.BackColor = Color.Transparent

        ' -------------------------------------------------------------
        ' Imposta il TabIndex dei controlli
        ' -------------------------------------------------------------
        i = 0
        ' TabIndex follows the cascade order supplier, contract, priority, coverage, which gives
        ' the values 0, 1, 2 and 3.
        ImageComboBoxFornitoriSupporto.TabIndex = i
        i += 1
        ImageComboBoxContratti.TabIndex = i
        i += 1
        ImageComboBoxTipiPriorità.TabIndex = i
        i += 1
        ImageComboBoxTipiCopertura.TabIndex = i
    End Sub

    '*********************************************************************************
    ' GlobalizzaControlli
    '
    ' Globalizza i controlli
    '*********************************************************************************
    Public Sub GlobalizzaControlli()
        ' ------------------------------------------------------------------
        ' Globalizza le label
        ' ------------------------------------------------------------------
        LabelFornitoriSupporto.Text = My.Resources.Fornitore
        ' The label texts come from the project resources, so they follow the UI culture in effect
        ' when this runs. The Load handler calls this before it touches anything else.
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelTipiCopertura.Text = My.Resources.Copertura
        LabelDescrizioneMinutiResponse.Text = My.Resources.Risposta
        LabelDescrizioneMinutiStartProcessing.Text = My.Resources.Lavorazione
        LabelDescrizioneMinutiFix.Text = My.Resources.Fix
    End Sub

    '*********************************************************************************
    ' RenderizzaControllo
    '
    ' Renderizza il controllo provvedendo al caricamento dei dati
    '*********************************************************************************
    Public Overrides Sub RenderizzaControllo()
        ' The base render runs first. The loading flag then keeps the combo handlers from reacting
        ' while the lists are refilled.
        MyBase.RenderizzaControllo()

        SwControlloInCaricamento_inherited = True

        ' Without a prior CaricaDati call, the control only shows its not-initialized label and
        ' queries nothing.
        If Not SwDatiCaricati_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False

            ' Data is loaded once per CaricaDati call. Later renders only toggle the label until
            ' CaricaDati clears SwControlloRenderizzato_inherited again.
            If Not SwControlloRenderizzato_inherited Then
                SwControlloRenderizzato_inherited = True

                ' When the global SwDebug switch is on, a message box names each control as it
                ' renders.
                If SwDebug Then
                    MsgBox("Render! " & Me.Name)
                End If

                ' The order matters, because each load passes on the SID it selected. If the
                ' stored supplier no longer exists, the first supplier is selected instead, and
                ' the contracts loaded are that supplier's rather than the stored contract's.
                CaricaComboBoxFornitoriSupporto(SIDFornitore_internal)
                CaricaValoriFornitore()

                CaricaComboBoxContratti(SIDFornitore_internal, SIDContratto_internal)
                CaricaValoriContratto()

                ' Priority and coverage both depend on the supplier and contract just resolved,
                ' but not on each other.
                CaricaComboBoxTipiPriorità(SIDFornitore_internal, SIDContratto_internal, SIDPriorità_internal)
                CaricaValoriTipoPriorità()

                CaricaComboBoxTipiCopertura(SIDFornitore_internal, SIDContratto_internal, SIDCopertura_internal)
                CaricaValoriTipoCopertura()
            End If
        End If

        ' The flag is lowered only after all four levels and their values are loaded, so user
        ' changes are handled from this point on.
        SwControlloInCaricamento_inherited = False
    End Sub

    '*********************************************************************************
    ' ControlloAbilitato
    '
    '*********************************************************************************
    Public Overrides Property ControlloAbilitato() As Boolean
        Get
            ' Returns the stored flag, which may not match the combos' actual Enabled state after
            ' a load has changed it.
            Return SwControlloAbilitato_inherited
        End Get
        Set(ByVal value As Boolean)
            ' The value is stored first so the getter reports it, and then every direct child
            ' control, labels and combos alike, is switched. Later loads set each combo's Enabled
            ' themselves (True after a successful open, False on errors or empty lists), so they
            ' can override this setting.
            SwControlloAbilitato_inherited = value

            For Each Ctrl As Control In Controls
                Ctrl.Enabled = value
            Next
        End Set
    End Property

    ' ***********************************************************************************
    ' CaricaComboBoxFornitoriSupporto
    '
    ' Carica la combobox dei fornitori di supporto
    ' ***********************************************************************************
    Public Sub CaricaComboBoxFornitoriSupporto(ByVal SIDFornitoreSelezionato As Guid)
        Dim SQLDBConnection As SqlConnection
        Dim SQLDBCommand As SqlCommand
        Dim SQLDBDataReader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String = ""

        Dim SIDLetto As Guid
        Dim DescrizioneFornitore As String = ""

        Dim item As ImageControls.ImageControlItem

        ' IndiceFornitore starts at 0, so the first item is selected when no row matches
        ' SIDFornitoreSelezionato. The counter i runs across both queries and therefore matches
        ' combo positions: with the default supplier at 0 and sorted suppliers at 1, 2 and 3, a
        ' wanted SID equal to the second sorted supplier gives IndiceFornitore = 2.
        Dim IndiceFornitore As Integer = 0
        Dim i As Integer = 0

        ' --------------------------------------------------------------------------------------
        ' Connessione al database
        ' --------------------------------------------------------------------------------------
        SQLDBConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' If opening fails, Errore stays True and every query is skipped. The combo then keeps
        ' whatever items it had, and only the message box and disabling below run.
        Try
            SQLDBConnection.Open()
        Catch ExceptionSQL As Exception
            Errore = True
            StringaErrore = ExceptionSQL.Message
        End Try

        If Not Errore Then
            ' The list is cleared only after the connection opens, so a failed connection never
            ' empties it.
            ImageComboBoxFornitoriSupporto.Clear()
            ImageComboBoxFornitoriSupporto.Enabled = True

            ' --------------------------------------------------------------------------------------
            ' Carica il fornitore di sistema
            ' --------------------------------------------------------------------------------------
            StringaSQL = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
            ' The first query fetches the supplier whose SID equals GUID_SISTEMA, and that
            ' supplier is placed at the top of the list ahead of the sorted rest.
            StringaSQL &= " from Fornitori"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFornitore = @SIDFornitore"

            Errore = False
            SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
            SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", GUID_SISTEMA)
            Try
                SQLDBDataReader = SQLDBCommand.ExecuteReader()
            Catch ExceptionSQL As Exception
                Errore = True
                StringaErrore = ExceptionSQL.Message
            End Try

            If Not Errore Then
                With SQLDBDataReader
                    If .HasRows Then
                        ' Only the first row is read, so at most one default supplier is added
                        ' even if more rows matched.
                        .Read()

                        SIDLetto = .GetGuid(0)
                        ' The trimmed description gets the Predefinito resource in parentheses.
                        ' When SwDisabled is true, it also gets the upper-cased Disabilitato
                        ' resource as a second parenthesis, and the supplier is still listed.
                        DescrizioneFornitore = .GetString(1).Trim & " (" & My.Resources.Predefinito & ")"
                        If .GetBoolean(2) Then
                            DescrizioneFornitore &= " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If

                        item = New ImageControls.ImageControlItem
                        ' The icon is looked up by key in the shared dynamic image list. The Tag
                        ' keeps the SID so that the load and the selection handler can read the
                        ' chosen supplier back.
                        item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))
                        item.Text = DescrizioneFornitore
                        item.Tag = SIDLetto
                        ImageComboBoxFornitoriSupporto.AddItem(item)

                        If SIDLetto = SIDFornitoreSelezionato Then
                            IndiceFornitore = i
                        End If

                        i += 1
                    End If

                    ' The reader must be closed before the second ExecuteReader on the same
                    ' connection, because SqlClient allows one open reader per connection unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

                ' --------------------------------------------------------------------------------------
                ' Carica tutti i fornitori tranne quello di sistema
                ' --------------------------------------------------------------------------------------
                StringaSQL = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
                ' The second query fetches every other supplier of the organization, sorted by
                ' description by SQL Server, and appends them after the default one.
                StringaSQL &= " from Fornitori"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDFornitore <> @SIDFornitore"
                StringaSQL &= " order by DescrizioneFornitore"

                ' Errore is reset so that the final check reflects only the outcome of this query.
                Errore = False
                SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
                SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", GUID_SISTEMA)
                Try
                    SQLDBDataReader = SQLDBCommand.ExecuteReader()
                Catch ExceptionSQL As Exception
                    Errore = True
                    StringaErrore = ExceptionSQL.Message
                End Try

                If Not Errore Then
                    With SQLDBDataReader
                        If .HasRows Then
                            ' Each row is formatted like the default supplier but without the
                            ' Predefinito suffix, and the counter keeps advancing from wherever
                            ' the first query left it.
                            While .Read()
                                SIDLetto = .GetGuid(0)
                                DescrizioneFornitore = .GetString(1).Trim

                                If .GetBoolean(2) Then
                                    DescrizioneFornitore &= " (" & My.Resources.Disabilitato.ToUpper & ")"
                                End If

                                item = New ImageControls.ImageControlItem
                                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))
                                item.Text = DescrizioneFornitore
                                item.Tag = SIDLetto
                                ImageComboBoxFornitoriSupporto.AddItem(item)

                                If SIDLetto = SIDFornitoreSelezionato Then
                                    IndiceFornitore = i
                                End If

                                i += 1
                            End While
                        End If

                        .Close()
                    End With
                Else
                    ' The second query failed, so a single access-denied item with the forbidden
                    ' icon and no Tag is appended and selected. Errore stays True, so the message
                    ' box and disabling below still run.
                    item = New ImageControls.ImageControlItem
                    item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                    item.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxFornitoriSupporto.AddItem(item)
                    ImageComboBoxFornitoriSupporto.SelectedIndex = 0
                End If
            Else
                ' The first query failed, so the second is not attempted and the list receives
                ' only the access-denied item.
                item = New ImageControls.ImageControlItem
                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxFornitoriSupporto.AddItem(item)
                ImageComboBoxFornitoriSupporto.SelectedIndex = 0
            End If

            ' The connection is closed only on this path, because this is the only path where Open
            ' succeeded.
            SQLDBConnection.Close()
        End If

        ' ----------------------------------------------------------------------------
        ' Seleziona tra i fornitori
        ' ----------------------------------------------------------------------------
        If Errore Then
            ' Any failure shows the last error text and disables all four combos, since contracts,
            ' priorities and coverage all depend on the supplier.
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            ImageComboBoxFornitoriSupporto.Enabled = False
            ImageComboBoxContratti.Enabled = False
            ImageComboBoxTipiPriorità.Enabled = False
            ImageComboBoxTipiCopertura.Enabled = False
        Else
            ' When SIDFornitoreSelezionato was not among the rows, IndiceFornitore is still 0, so
            ' the first item is selected, which is the default supplier when it exists.
            If IndiceFornitore > -1 Then
                ImageComboBoxFornitoriSupporto.SelectedIndex = IndiceFornitore
            Else
                ImageComboBoxFornitoriSupporto.SelectedIndex = 0
            End If
        End If

        ' -------------------------------------------------------------
        ' Verifica che ci siano dei fornitori
        ' -------------------------------------------------------------
        If ImageComboBoxFornitoriSupporto.Items.Count <= 0 Then
            ' With no items, there is nothing selected to read. The field becomes GUID_NULLO, and
            ' the following contract, priority and coverage loads then filter on that value.
            ImageComboBoxFornitoriSupporto.Enabled = False

            SIDFornitore_internal = GUID_NULLO

            Exit Sub
        End If

        ' -------------------------------------------------------------
        ' Carica il SIDFornitore
        ' -------------------------------------------------------------
        Try
            ' The field is overwritten with the SID actually selected, which may differ from the
            ' one passed in, and RenderizzaControllo relies on this to feed the contract load. If
            ' the Tag cannot be read as a Guid, GUID_NULLO is used.
            SIDFornitore_internal = ImageComboBoxFornitoriSupporto.SelectedItem.Tag
        Catch ex As Exception
            SIDFornitore_internal = GUID_NULLO
        End Try
    End Sub

    ' ***********************************************************************************
    ' CaricaComboBoxContratti
    '
    ' Carica la combobox
    ' ***********************************************************************************
    Public Sub CaricaComboBoxContratti(ByVal SIDFornitore As Guid, _
                                      ByVal SIDContrattoSelezionato As Guid)
        Dim SQLDBConnection As SqlConnection
        Dim SQLDBCommand As SqlCommand
        Dim SQLDBDataReader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String = ""

        Dim SIDLetto As Guid
        Dim DescrizioneContratto As String = ""

        Dim item As ImageControls.ImageControlItem

        ' The bookkeeping is the same as for suppliers: the index stays 0, meaning the first item,
        ' when the wanted contract is not found, and i tracks the combo position across both
        ' queries.
        Dim IndiceSelezionato As Integer = 0
        Dim i As Integer = 0

        ' --------------------------------------------------------------------------------------
        ' Connessione al database
        ' --------------------------------------------------------------------------------------
        SQLDBConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            SQLDBConnection.Open()
        Catch ExceptionSQL As Exception
            Errore = True
            StringaErrore = ExceptionSQL.Message
        End Try

        If Not Errore Then
            ImageComboBoxContratti.Clear()
            ' The combo is re-enabled on every successful open, which undoes an earlier disabling
            ' by a failed load or an empty list.
            ImageComboBoxContratti.Enabled = True

            ' --------------------------------------------------------------------------------------
            ' Carica il contratto di sistema
            ' --------------------------------------------------------------------------------------
            StringaSQL = "Select SIDContratto, DescrizioneContratto, SwDisabled"
            StringaSQL &= " from Contratti"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFornitore = @SIDFornitore"
            ' The default contract is the row whose SIDContratto equals the supplier's own SID, so
            ' @SIDFornitore is compared against both columns.
            StringaSQL &= "   and SIDContratto = @SIDFornitore"

            Errore = False
            SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
            SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            Try
                SQLDBDataReader = SQLDBCommand.ExecuteReader()
            Catch ExceptionSQL As Exception
                Errore = True
                StringaErrore = ExceptionSQL.Message
            End Try

            If Not Errore Then
                With SQLDBDataReader
                    If .HasRows Then
                        .Read()

                        SIDLetto = .GetGuid(0)
                        ' The default contract is listed first with the Predefinito suffix and,
                        ' when disabled, the upper-cased Disabilitato suffix.
                        DescrizioneContratto = .GetString(1).Trim & " (" & My.Resources.Predefinito & ")"
                        If .GetBoolean(2) Then
                            DescrizioneContratto &= " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If

                        item = New ImageControls.ImageControlItem
                        item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO))
                        item.Text = DescrizioneContratto
                        item.Tag = SIDLetto
                        ImageComboBoxContratti.AddItem(item)

                        If SIDLetto = SIDContrattoSelezionato Then
                            IndiceSelezionato = i
                        End If

                        i += 1
                    End If

                    .Close()
                End With

                ' --------------------------------------------------------------------------------------
                ' Carica tutti i contratti tranne quello di sistema
                ' --------------------------------------------------------------------------------------
                StringaSQL = "Select SIDContratto, DescrizioneContratto, SwDisabled"
                StringaSQL &= " from Contratti"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDFornitore = @SIDFornitore"
                ' The remaining contracts of the same supplier, meaning those whose SID differs
                ' from the supplier's, follow in description order.
                StringaSQL &= "   and SIDContratto <> @SIDFornitore"
                StringaSQL &= " order by DescrizioneContratto"

                Errore = False
                SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
                SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                Try
                    SQLDBDataReader = SQLDBCommand.ExecuteReader()
                Catch ExceptionSQL As Exception
                    Errore = True
                    StringaErrore = ExceptionSQL.Message
                End Try

                ' If this query fails, the default contract added above stays in the list and the
                ' access-denied item is appended after it at position 1, but position 0 is
                ' selected.
                If Not Errore Then
                    With SQLDBDataReader
                        If .HasRows Then
                            While .Read()
                                SIDLetto = .GetGuid(0)
                                DescrizioneContratto = .GetString(1).Trim

                                If .GetBoolean(2) Then
                                    DescrizioneContratto &= " (" & My.Resources.Disabilitato.ToUpper & ")"
                                End If

                                item = New ImageControls.ImageControlItem
                                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO))
                                item.Text = DescrizioneContratto
                                item.Tag = SIDLetto
                                ImageComboBoxContratti.AddItem(item)

                                If SIDLetto = SIDContrattoSelezionato Then
                                    IndiceSelezionato = i
                                End If

                                i += 1
                            End While
                        End If

                        .Close()
                    End With
                Else
                    item = New ImageControls.ImageControlItem
                    ' This is the same access-denied fallback as for suppliers, with the
                    ' contract's forbidden icon.
                    item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO))
                    item.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxContratti.AddItem(item)
                    ImageComboBoxContratti.SelectedIndex = 0
                End If
            Else
                item = New ImageControls.ImageControlItem
                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO))
                item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxContratti.AddItem(item)
                ImageComboBoxContratti.SelectedIndex = 0
            End If

            SQLDBConnection.Close()
        End If

        ' ----------------------------------------------------------------------------
        ' Seleziona tra i contratti
        ' ----------------------------------------------------------------------------
        If Errore Then
            ' Unlike the supplier load, a failure here disables only this combo. The priority and
            ' coverage loads run afterwards and report their own errors.
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            ImageComboBoxContratti.Enabled = False
        Else
            If IndiceSelezionato > -1 Then
                ' When the requested contract is not found (for example GUID_NULLO, which the
                ' supplier handler passes), position 0 is selected, which is the default contract
                ' when the supplier has one.
                ImageComboBoxContratti.SelectedIndex = IndiceSelezionato
            Else
                ImageComboBoxContratti.SelectedIndex = 0
            End If
        End If

        ' -------------------------------------------------------------
        ' Verifica che ci siano dei contratti
        ' -------------------------------------------------------------
        If ImageComboBoxContratti.Items.Count <= 0 Then
            ImageComboBoxContratti.Enabled = False

            ' An empty list leaves SIDContratto_internal at GUID_NULLO, so the priority and
            ' coverage queries that follow will filter on it.
            SIDContratto_internal = GUID_NULLO

            Exit Sub
        End If

        ' -------------------------------------------------------------
        ' Carica il SIDContratto
        ' -------------------------------------------------------------
        Try
            ' The selected contract SID is written back for CaricaValoriContratto and for the
            ' priority and coverage loads. If the Tag cannot be read, GUID_NULLO is used.
            SIDContratto_internal = ImageComboBoxContratti.SelectedItem.Tag
        Catch ex As Exception
            SIDContratto_internal = GUID_NULLO
        End Try
    End Sub

    ' ***********************************************************************************
    ' CaricaComboBoxTipiPriorità
    '
    ' Carica la combobox
    ' ***********************************************************************************
    Public Sub CaricaComboBoxTipiPriorità(ByVal SIDFornitore As Guid, _
                                          ByVal SIDContratto As Guid, _
                                          ByVal SIDPrioritàSelezionato As Guid)
        Dim SQLDBConnection As SqlConnection
        Dim SQLDBCommand As SqlCommand
        Dim SQLDBDataReader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String = ""

        Dim SIDLetto As Guid
        Dim DescrizioneTipoPriorità As String = ""

        Dim item As ImageControls.ImageControlItem

        ' The index starts at 0 as in the other loads, so a missing or null wanted priority
        ' selects the first item.
        Dim IndiceSelezionato As Integer = 0
        Dim i As Integer = 0

        ' --------------------------------------------------------------------------------------
        ' Connessione al database
        ' --------------------------------------------------------------------------------------
        SQLDBConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            SQLDBConnection.Open()
        Catch ExceptionSQL As Exception
            Errore = True
            StringaErrore = ExceptionSQL.Message
        End Try

        If Not Errore Then
            ImageComboBoxTipiPriorità.Clear()
            ImageComboBoxTipiPriorità.Enabled = True

            ' --------------------------------------------------------------------------------------
            ' Carica la priorità di sistema
            ' --------------------------------------------------------------------------------------
            StringaSQL = "Select SIDPriorità, DescrizionePriorità"
            StringaSQL &= " from ContrattiTipiPriorità"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFornitore = @SIDFornitore"
            StringaSQL &= "   and SIDContratto = @SIDContratto"
            ' The default priority is the row whose SIDPriorità equals the contract's SID, so
            ' @SIDContratto appears on both sides of the filter.
            StringaSQL &= "   and SIDPriorità = @SIDContratto"

            Errore = False
            SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
            SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            SQLDBCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Try
                SQLDBDataReader = SQLDBCommand.ExecuteReader()
            Catch ExceptionSQL As Exception
                Errore = True
                StringaErrore = ExceptionSQL.Message
            End Try

            If Not Errore Then
                With SQLDBDataReader
                    If .HasRows Then
                        .Read()

                        SIDLetto = .GetGuid(0)
                        ' Only the Predefinita suffix is added. No SwDisabled column is selected,
                        ' so priorities never get a disabled marker.
                        DescrizioneTipoPriorità = .GetString(1).Trim & " (" & My.Resources.Predefinita & ")"

                        item = New ImageControls.ImageControlItem
                        item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA))
                        item.Text = DescrizioneTipoPriorità
                        item.Tag = SIDLetto
                        ImageComboBoxTipiPriorità.AddItem(item)

                        If SIDLetto = SIDPrioritàSelezionato Then
                            IndiceSelezionato = i
                        End If

                        i += 1
                    End If

                    .Close()
                End With

                ' --------------------------------------------------------------------------------------
                ' Carica tutte le altre priorità tranne quella predefinita
                ' --------------------------------------------------------------------------------------
                StringaSQL = "Select SIDPriorità, DescrizionePriorità"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDFornitore = @SIDFornitore"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                ' The other priorities of the same supplier and contract follow, ordered by
                ' description.
                StringaSQL &= "   and SIDPriorità <> @SIDContratto"
                StringaSQL &= " order by DescrizionePriorità"

                Errore = False
                SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
                SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                SQLDBCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Try
                    SQLDBDataReader = SQLDBCommand.ExecuteReader()
                Catch ExceptionSQL As Exception
                    Errore = True
                    StringaErrore = ExceptionSQL.Message
                End Try

                If Not Errore Then
                    With SQLDBDataReader
                        If .HasRows Then
                            ' Every row is added with the normal priority icon, and its SID is
                            ' kept in the Tag for CaricaValoriTipoPriorità and the selection
                            ' handler.
                            While .Read()
                                SIDLetto = .GetGuid(0)
                                DescrizioneTipoPriorità = .GetString(1).Trim

                                item = New ImageControls.ImageControlItem
                                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA))
                                item.Text = DescrizioneTipoPriorità
                                item.Tag = SIDLetto
                                ImageComboBoxTipiPriorità.AddItem(item)

                                If SIDLetto = SIDPrioritàSelezionato Then
                                    IndiceSelezionato = i
                                End If

                                i += 1
                            End While
                        End If

                        .Close()
                    End With
                Else
                    item = New ImageControls.ImageControlItem
                    ' When the second query fails, an access-denied item with the forbidden
                    ' priority icon is appended and position 0 is selected.
                    item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA_VIETATA))
                    item.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiPriorità.AddItem(item)
                    ImageComboBoxTipiPriorità.SelectedIndex = 0
                End If
            Else
                item = New ImageControls.ImageControlItem
                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA_VIETATA))
                item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiPriorità.AddItem(item)
                ImageComboBoxTipiPriorità.SelectedIndex = 0
            End If

            SQLDBConnection.Close()
        End If

        ' ----------------------------------------------------------------------------
        ' Seleziona tra le priorità
        ' ----------------------------------------------------------------------------
        If Errore Then
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            ' On error, only the priority combo is disabled, and the message shows the last
            ' exception text.
            ImageComboBoxTipiPriorità.Enabled = False
        Else
            If IndiceSelezionato > -1 Then
                ImageComboBoxTipiPriorità.SelectedIndex = IndiceSelezionato
            Else
                ImageComboBoxTipiPriorità.SelectedIndex = 0
            End If
        End If

        ' -------------------------------------------------------------
        ' Verifica che ci siano delle priorità
        ' -------------------------------------------------------------
        If ImageComboBoxTipiPriorità.Items.Count <= 0 Then
            ImageComboBoxTipiPriorità.Enabled = False

            ' With no priorities, the field becomes GUID_NULLO, so CaricaValoriTipoPriorità finds
            ' no row and shows zeros.
            SIDPriorità_internal = GUID_NULLO

            Exit Sub
        End If

        ' -------------------------------------------------------------
        ' Carica il SIDPriorità
        ' -------------------------------------------------------------
        Try
            ' The resolved priority SID is stored for CaricaValoriTipoPriorità, with GUID_NULLO as
            ' the fallback when the Tag cannot be read.
            SIDPriorità_internal = ImageComboBoxTipiPriorità.SelectedItem.Tag
        Catch ex As Exception
            SIDPriorità_internal = GUID_NULLO
        End Try
    End Sub

    ' ***********************************************************************************
    ' CaricaComboBoxTipiCopertura
    '
    ' Carica la combobox
    ' ***********************************************************************************
    Public Sub CaricaComboBoxTipiCopertura(ByVal SIDFornitore As Guid, _
                                           ByVal SIDContratto As Guid, _
                                           ByVal SIDCoperturaSelezionato As Guid)
        Dim SQLDBConnection As SqlConnection
        Dim SQLDBCommand As SqlCommand
        Dim SQLDBDataReader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String = ""

        Dim SIDLetto As Guid
        Dim DescrizioneTipoCopertura As String = ""

        Dim item As ImageControls.ImageControlItem

        ' The index and counter follow the same scheme as the other combos, so an unmatched wanted
        ' coverage selects position 0.
        Dim IndiceSelezionato As Integer = 0
        Dim i As Integer = 0

        ' --------------------------------------------------------------------------------------
        ' Connessione al database
        ' --------------------------------------------------------------------------------------
        SQLDBConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            SQLDBConnection.Open()
        Catch ExceptionSQL As Exception
            Errore = True
            StringaErrore = ExceptionSQL.Message
        End Try

        If Not Errore Then
            ImageComboBoxTipiCopertura.Clear()
            ImageComboBoxTipiCopertura.Enabled = True

            ' --------------------------------------------------------------------------------------
            ' Carica il tipo copertura di sistema
            ' --------------------------------------------------------------------------------------
            StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
            StringaSQL &= " from ContrattiTipiCopertura"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFornitore = @SIDFornitore"
            StringaSQL &= "   and SIDContratto = @SIDContratto"
            ' The default coverage type is the row whose SIDCopertura equals the contract's SID,
            ' which mirrors the rule used for priorities.
            StringaSQL &= "   and SIDCopertura = @SIDContratto"

            Errore = False
            SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
            SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            SQLDBCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Try
                SQLDBDataReader = SQLDBCommand.ExecuteReader()
            Catch ExceptionSQL As Exception
                Errore = True
                StringaErrore = ExceptionSQL.Message
            End Try

            If Not Errore Then
                With SQLDBDataReader
                    If .HasRows Then
                        .Read()

                        SIDLetto = .GetGuid(0)
                        ' The default coverage type is listed first with the Predefinita suffix,
                        ' and no disabled flag is read for coverage types.
                        DescrizioneTipoCopertura = .GetString(1).Trim & " (" & My.Resources.Predefinita & ")"

                        item = New ImageControls.ImageControlItem
                        item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA))
                        item.Text = DescrizioneTipoCopertura
                        item.Tag = SIDLetto
                        ImageComboBoxTipiCopertura.AddItem(item)

                        If SIDLetto = SIDCoperturaSelezionato Then
                            IndiceSelezionato = i
                        End If

                        i += 1
                    End If

                    .Close()
                End With

                ' --------------------------------------------------------------------------------------
                ' Carica tutti gli altri tipi copertura tranne quello predefinito
                ' --------------------------------------------------------------------------------------
                StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                StringaSQL &= " from ContrattiTipiCopertura"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDFornitore = @SIDFornitore"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                ' The other coverage types of the contract follow, ordered by description.
                StringaSQL &= "   and SIDCopertura <> @SIDContratto"
                StringaSQL &= " order by DescrizioneCopertura"

                Errore = False
                SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
                SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                SQLDBCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Try
                    SQLDBDataReader = SQLDBCommand.ExecuteReader()
                Catch ExceptionSQL As Exception
                    Errore = True
                    StringaErrore = ExceptionSQL.Message
                End Try

                If Not Errore Then
                    With SQLDBDataReader
                        If .HasRows Then
                            While .Read()
                                SIDLetto = .GetGuid(0)
                                DescrizioneTipoCopertura = .GetString(1).Trim

                                item = New ImageControls.ImageControlItem
                                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA))
                                item.Text = DescrizioneTipoCopertura
                                item.Tag = SIDLetto
                                ImageComboBoxTipiCopertura.AddItem(item)

                                If SIDLetto = SIDCoperturaSelezionato Then
                                    IndiceSelezionato = i
                                End If

                                i += 1
                            End While
                        End If

                        .Close()
                    End With
                Else
                    item = New ImageControls.ImageControlItem
                    ' When the second query fails, an access-denied item with the forbidden
                    ' coverage icon is appended and selected.
                    item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA_VIETATA))
                    item.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiCopertura.AddItem(item)
                    ImageComboBoxTipiCopertura.SelectedIndex = 0
                End If
            Else
                item = New ImageControls.ImageControlItem
                item.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA_VIETATA))
                item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiCopertura.AddItem(item)
                ImageComboBoxTipiCopertura.SelectedIndex = 0
            End If

            SQLDBConnection.Close()
        End If

        ' ----------------------------------------------------------------------------
        ' Seleziona tra i tipi copertura
        ' ----------------------------------------------------------------------------
        If Errore Then
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            ' On error, only the coverage combo is disabled.
            ImageComboBoxTipiCopertura.Enabled = False
        Else
            If IndiceSelezionato > -1 Then
                ImageComboBoxTipiCopertura.SelectedIndex = IndiceSelezionato
            Else
                ImageComboBoxTipiCopertura.SelectedIndex = 0
            End If
        End If

        ' -------------------------------------------------------------
        ' Verifica che ci siano dei tipi copertura
        ' -------------------------------------------------------------
        If ImageComboBoxTipiCopertura.Items.Count <= 0 Then
            ImageComboBoxTipiCopertura.Enabled = False

            ' An empty list leaves SIDCopertura_internal at GUID_NULLO, and that value is then
            ' passed to the coverage periods control.
            SIDCopertura_internal = GUID_NULLO

            Exit Sub
        End If

        ' -------------------------------------------------------------
        ' Carica il SIDCopertura
        ' -------------------------------------------------------------
        Try
            ' The resolved coverage SID is what CaricaValoriTipoCopertura sends to the child
            ' control.
            SIDCopertura_internal = ImageComboBoxTipiCopertura.SelectedItem.Tag
        Catch ex As Exception
            SIDCopertura_internal = GUID_NULLO
        End Try
    End Sub

    '*********************************************************************************
    ' CaricaValoriFornitore
    '
    ' Carica i valori
    '*********************************************************************************
    Private Sub CaricaValoriFornitore()

    End Sub

    ' ***********************************************************************************
    ' CaricaValoriContratto
    '
    ' Carica il campo
    ' ***********************************************************************************
    Public Sub CaricaValoriContratto()
        Dim SQLDBConnection As SqlConnection
        Dim SQLDBCommand As SqlCommand
        Dim SQLDBDataReader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        ' Errore starts at the Boolean default, False, and becomes True on a failed open or a
        ' failed query.
        Dim Errore As Boolean

        ' TipoContratto defaults to SENZA_SCADENZA, so when no contract row matches (for instance
        ' with SIDContratto_internal at GUID_NULLO) the label shows the text for a contract
        ' without expiry.
        Dim TipoContratto As TipoContrattoAssistenza = TipoContrattoAssistenza.SENZA_SCADENZA
        Dim DataScadenza As Date
        Dim NumeroTicketMax As Long
        Dim NumeroTicketUsati As Long

        ' --------------------------------------------------------------------------------------
        ' Connessione al database
        ' --------------------------------------------------------------------------------------
        SQLDBConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            ' If the connection fails, an error message is shown and LabelTipoContratto is
            ' cleared.
            SQLDBConnection.Open()
        Catch ExceptionSQL As Exception
            Errore = True
            MsgBox(ExceptionSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then

            ' The contract read is the one left in the _internal fields by
            ' CaricaComboBoxContratti, so this must run after that load.
            StringaSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            StringaSQL &= " from Contratti"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFornitore = @SIDFornitore"
            StringaSQL &= "   and SIDContratto = @SIDContratto"

            Errore = False
            SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
            SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore_internal)
            SQLDBCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto_internal)
            Try
                SQLDBDataReader = SQLDBCommand.ExecuteReader()
            Catch ExceptionSQL As Exception
                Errore = True
                MsgBox(ExceptionSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With SQLDBDataReader
                    If .HasRows Then
                        ' Columns are read by a running index in the order of the select list: the
                        ' type as a byte converted to the enum, the expiry as a DateTime, then the
                        ' used and maximum tickets as Int32 widened into Long.
                        Dim z = 0

                        .Read()
                        TipoContratto = .GetByte(z)
                        z += 1

                        DataScadenza = .GetDateTime(z)
                        z += 1

                        NumeroTicketUsati = .GetInt32(z)
                        z += 1

                        NumeroTicketMax = .GetInt32(z)
                    End If

                    .Close()
                End With
            Else
                ' When the query fails, the values are reset and the label is cleared below.
                TipoContratto = TipoContrattoAssistenza.SENZA_SCADENZA
                DataScadenza = DATA_DUMMY
                NumeroTicketUsati = 0
                NumeroTicketMax = 0
            End If

            ' The label text and colour depend on the contract type. Only the dated and
            ' ticket-based types look at the expiry date or the ticket counts.
            Select Case TipoContratto
                Case TipoContrattoAssistenza.SENZA_SCADENZA
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black

                Case TipoContrattoAssistenza.A_SCADENZA
                    ' Only the date parts are compared, so a contract expiring today still shows
                    ' as active in black, while one that expired yesterday shows as expired in red
                    ' together with the date in FormatoDataLunga_inherited.
                    If DataScadenza.Date < Date.Today Then
                        LabelTipoContratto.Text = My.Resources.Il_contratto_è_scaduto & ". " & My.Resources.Scadenza & ": " & Format(DataScadenza, FormatoDataLunga_inherited)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Il_contratto_è_attivo & ". " & My.Resources.Scadenza & ": " & Format(DataScadenza, FormatoDataLunga_inherited)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If

                Case TipoContrattoAssistenza.A_CONSUMO
                    ' A ticket-based contract counts as expired once the used tickets reach the
                    ' maximum. With 10 of 10 it shows expired in red with "10/10", with 9 of 10 it
                    ' shows active with "9/10", and a maximum of 0 with no tickets used already
                    ' counts as expired.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Il_contratto_è_scaduto & ". " & My.Resources.Ticket_utilizzati & ": " & NumeroTicketUsati & "/" & NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Il_contratto_è_attivo & ". " & My.Resources.Ticket_utilizzati & ": " & NumeroTicketUsati & "/" & NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Black
                    End If

                Case Else
                    ' Any other byte value gets the unknown-type text in red.
                    LabelTipoContratto.Text = My.Resources.Il_contratto_è_di_tipo_sconosciuto
                    LabelTipoContratto.ForeColor = Color.Red

            End Select

            ' The connection is closed only after the label is set, on the path where Open
            ' succeeded.
            SQLDBConnection.Close()
        End If

        If Errore Then
            LabelTipoContratto.Text = ""
        End If
    End Sub

    ' ***********************************************************************************
    ' CaricaValoriTipoPriorità
    '
    ' Carica il campo
    ' ***********************************************************************************
    Private Sub CaricaValoriTipoPriorità()
        Dim SQLDBConnection As SqlConnection
        Dim SQLDBCommand As SqlCommand
        Dim SQLDBDataReader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean

        Dim MinutiResponse As Short
        Dim MinutiStartProcessing As Short
        Dim MinutiFix As Short

        ' --------------------------------------------------------------------------------------
        ' Connessione al database
        ' --------------------------------------------------------------------------------------
        SQLDBConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            SQLDBConnection.Open()
        Catch ExceptionSQL As Exception
            Errore = True
            MsgBox(ExceptionSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            ' This loads the minutes for the priority in SIDPriorità_internal, also filtered by
            ' supplier and contract, so it must follow CaricaComboBoxTipiPriorità.
            StringaSQL = "Select MinutiResponse, MinutiStartProcessing, MinutiFix"
            StringaSQL &= " from ContrattiTipiPriorità"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFornitore = @SIDFornitore"
            StringaSQL &= "   and SIDContratto = @SIDContratto"
            ' The parameter is spelled @SIDPriorita without the accent, and the name in the SQL
            ' text must match the one given to AddWithValue.
            StringaSQL &= "   and SIDPriorità = @SIDPriorita"

            SQLDBCommand = New SqlCommand(StringaSQL, SQLDBConnection)
            SQLDBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SQLDBCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore_internal)
            SQLDBCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto_internal)
            SQLDBCommand.Parameters.AddWithValue("@SIDPriorita", SIDPriorità_internal)
            Try
                SQLDBDataReader = SQLDBCommand.ExecuteReader()
            Catch ExceptionSQL As Exception
                Errore = True
                MsgBox(ExceptionSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With SQLDBDataReader
                    If .HasRows Then
                        .Read()

                        ' The three columns are read with GetInt16 to match the Short locals,
                        ' which makes GetInt16 throw if a column holds a different SQL type.
                        MinutiResponse = .GetInt16(0)
                        MinutiStartProcessing = .GetInt16(1)
                        MinutiFix = .GetInt16(2)
                    Else
                        ' With no matching row, all three labels end up showing 0, because the
                        ' Short locals already start at 0.
                        MinutiResponse = 0
                        MinutiFix = 0
                        MinutiFix = 0
                    End If

                    .Close()
                End With
            Else
                MinutiResponse = 0
                MinutiFix = 0
                MinutiFix = 0
            End If

            ' Short values are converted to text implicitly. If the connection or the query fails,
            ' the three labels are cleared.
            LabelMinutiResponse.Text = MinutiResponse
            LabelMinutiStartProcessing.Text = MinutiStartProcessing
            LabelMinutiFix.Text = MinutiFix

            SQLDBConnection.Close()
        End If

        If Errore Then
            LabelMinutiResponse.Text = ""
            LabelMinutiStartProcessing.Text = ""
            LabelMinutiFix.Text = ""
        End If
    End Sub

    ' ***********************************************************************************
    ' CaricaValoriTipoCopertura
    '
    ' Carica il campo
    ' ***********************************************************************************
    Private Sub CaricaValoriTipoCopertura()
        ' Coverage details are delegated to the child control, which receives the same server,
        ' database and timeout through CaricaDati.
        ControlloPeriodiCoperturaMultiLanguage.CaricaDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited)
        ' VisualizzaValori receives the organization and the three resolved SIDs. It is called
        ' after every coverage reload, so the child always reflects the latest combo choice.
        ControlloPeriodiCoperturaMultiLanguage.VisualizzaValori(SIDOrganizzazione_inherited, SIDFornitore_internal, SIDContratto_internal, SIDCopertura_internal)
    End Sub

    Private Sub ImageComboBoxFornitoriSupporto_Load(sender As Object, e As EventArgs) Handles ImageComboBoxFornitoriSupporto.Load

    End Sub

    Private Sub ImageComboBoxFornitoriSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxFornitoriSupporto.SelectedIndexChanged
        ' Any SelectedIndexChanged raised while the loading flag is True, including those caused
        ' by the loads' own SelectedIndex assignments, is ignored. Only changes made outside a
        ' load trigger the cascade.
        If Not SwControlloInCaricamento_inherited Then
            ' -------------------------------------------------------------
            ' Carica il SIDFornitore
            ' -------------------------------------------------------------
            Try
                ' The new supplier SID is read from the item's Tag, and access-denied items or
                ' unreadable Tags fall back to GUID_NULLO.
                SIDFornitore_internal = ImageComboBoxFornitoriSupporto.SelectedItem.Tag
            Catch ex As Exception
                SIDFornitore_internal = GUID_NULLO
            End Try

            ' -------------------------------------------------------------------------
            ' Carica i valori
            ' -------------------------------------------------------------------------
            SwControlloInCaricamento_inherited = True

            ' The flag was raised just above and stays up for the whole cascade, so the selections
            ' made inside the loads below do not re-enter these handlers.
            CaricaValoriFornitore()

            ' GUID_NULLO as the wanted contract expresses no preference, so the first item is
            ' chosen, which is the default contract when it exists. The SIDContratto_internal it
            ' writes back then drives the priority and coverage reloads.
            CaricaComboBoxContratti(SIDFornitore_internal, GUID_NULLO)
            CaricaValoriContratto()

            ' Priority and coverage also restart from their first item, using the contract just
            ' resolved.
            CaricaComboBoxTipiPriorità(SIDFornitore_internal, SIDContratto_internal, GUID_NULLO)
            CaricaValoriTipoPriorità()

            CaricaComboBoxTipiCopertura(SIDFornitore_internal, SIDContratto_internal, GUID_NULLO)
            CaricaValoriTipoCopertura()

            SwControlloInCaricamento_inherited = False

            ' The event is raised once after the full cascade, with the flag already lowered, so
            ' listeners read a consistent set of four SIDs.
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ImageComboBoxContratti_Load(sender As Object, e As EventArgs) Handles ImageComboBoxContratti.Load

    End Sub

    Private Sub ImageComboBoxContratti_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxContratti.SelectedIndexChanged
        If Not SwControlloInCaricamento_inherited Then
            ' -------------------------------------------------------------
            ' Carica il SIDContratto
            ' -------------------------------------------------------------
            Try
                ' The supplier list is left as it is, and only the levels below the contract are
                ' refreshed.
                SIDContratto_internal = ImageComboBoxContratti.SelectedItem.Tag
            Catch ex As Exception
                SIDContratto_internal = GUID_NULLO
            End Try

            ' -------------------------------------------------------------------------
            ' Carica i valori
            ' -------------------------------------------------------------------------
            SwControlloInCaricamento_inherited = True

            ' The contract's status label is refreshed before priorities and coverage are rebuilt
            ' for the new contract, and both of those restart from their first item.
            CaricaValoriContratto()

            CaricaComboBoxTipiPriorità(SIDFornitore_internal, SIDContratto_internal, GUID_NULLO)
            CaricaValoriTipoPriorità()

            CaricaComboBoxTipiCopertura(SIDFornitore_internal, SIDContratto_internal, GUID_NULLO)
            CaricaValoriTipoCopertura()

            SwControlloInCaricamento_inherited = False

            ' One values-changed notification is raised per user selection, after the dependent
            ' lists are consistent.
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ImageComboBoxTipiPriorità_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipiPriorità.Load

    End Sub

    Private Sub ImageComboBoxTipiPriorità_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipiPriorità.SelectedIndexChanged
        If Not SwControlloInCaricamento_inherited Then
            ' -------------------------------------------------------------
            ' Carica il SIDPriorità
            ' -------------------------------------------------------------
            Try
                ' The priority is a leaf of the cascade, so only its SID is updated before its
                ' minutes are reloaded.
                SIDPriorità_internal = ImageComboBoxTipiPriorità.SelectedItem.Tag
            Catch ex As Exception
                SIDPriorità_internal = GUID_NULLO
            End Try

            ' -------------------------------------------------------------------------
            ' Carica i valori
            ' -------------------------------------------------------------------------
            SwControlloInCaricamento_inherited = True

            ' A priority change affects only the three minute labels, while contract and coverage
            ' stay as they are.
            CaricaValoriTipoPriorità()

            SwControlloInCaricamento_inherited = False

            ' The base event is raised even when the new SID fell back to GUID_NULLO.
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ImageComboBoxTipiCopertura_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipiCopertura.Load

    End Sub

    Private Sub ImageComboBoxTipiCopertura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipiCopertura.SelectedIndexChanged
        If Not SwControlloInCaricamento_inherited Then
            ' -------------------------------------------------------------
            ' Carica il SIDCopertura
            ' -------------------------------------------------------------
            Try
                ' The coverage type is also a leaf, so changing it only refreshes the child
                ' periods control.
                SIDCopertura_internal = ImageComboBoxTipiCopertura.SelectedItem.Tag
            Catch ex As Exception
                SIDCopertura_internal = GUID_NULLO
            End Try

            ' -------------------------------------------------------------------------
            ' Carica i valori
            ' -------------------------------------------------------------------------
            SwControlloInCaricamento_inherited = True

            ' The child control is reloaded with the current supplier, contract and the new
            ' coverage SID.
            CaricaValoriTipoCopertura()

            SwControlloInCaricamento_inherited = False

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Returns the current supplier SID. Before the first render this is the value passed to
    ''' CaricaDati, and afterwards it is the Tag of the selected item, or GUID_NULLO when the list
    ''' is empty or the Tag cannot be read.
    ''' </summary>
    Public ReadOnly Property SIDFornitore As Guid
        Get
            Return SIDFornitore_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the current contract SID, kept in step with the contract combo by its load and its
    ''' selection handler.
    ''' </summary>
    Public ReadOnly Property SIDContratto As Guid
        Get
            Return SIDContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the current priority SID, reset to the first item of the list whenever the supplier
    ''' or contract changes.
    ''' </summary>
    Public ReadOnly Property SIDPriorità As Guid
        Get
            Return SIDPriorità_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the current coverage SID, which is also the value last sent to the coverage periods
    ''' control.
    ''' </summary>
    Public ReadOnly Property SIDCopertura As Guid
        Get
            Return SIDCopertura_internal
        End Get
    End Property

End Class

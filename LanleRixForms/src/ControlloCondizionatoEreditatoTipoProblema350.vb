' Drives three cascading image combo boxes that pick a problem type at three levels for an
' organization, each with a read-only notes box, all filled from the TipiProblema1/2/3 tables over
' SQL Server. A caller must first run CaricaDati or CaricaDatiConTipoChiamata, which stores the
' starting selection and empties the combos, and then Renderizza, which fills level 1 and cascades
' down to levels 2 and 3. Choosing an item at one level reloads only the levels beneath it. While
' a reload runs, the inherited loading flag is raised so that the SelectedIndexChanged handlers do
' nothing. Once the control has been rendered, the SIDTipoProblemaNSelezionato properties read the
' current choice from the Tag of each combo's selected item.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Public Class ControlloCondizionatoEreditatoTipoProblema350
#Region "Dichiarazioni"

    ''' <summary>
    ''' Starting SIDs passed to CaricaDati*, kept until the first Renderizza. The Selezionato
    ''' properties also return them while SwControlloMaiRenderizzato_inherited is still True.
    ''' </summary>
    Private SIDTipoProblema1SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3SelezionatoIniziale_internal As Guid = GUID_NULLO
#End Region 'Dichiarazioni


#Region "Metodi Pubblici"
#Region "Inizializzazzione"

    ''' <summary>
    ''' Prepares the control without a ticket type. It leaves SIDTipoChiamata_inherited and both
    ''' unauthorized-display flags at whatever values they already hold, and it queries nothing; the
    ''' combos stay empty until Renderizza is called.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1Selezionato As Guid, ByVal SIDTipoProblema2Selezionato As Guid, ByVal SIDTipoProblema3Selezionato As Guid)
        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Setting this flag makes the next Renderizza load from the stored starting SIDs instead
        ' of the combos' current selection. Until then, the Selezionato properties return those
        ' stored SIDs.
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoProblema1SelezionatoIniziale_internal = SIDTipoProblema1Selezionato
        SIDTipoProblema2SelezionatoIniziale_internal = SIDTipoProblema2Selezionato
        SIDTipoProblema3SelezionatoIniziale_internal = SIDTipoProblema3Selezionato

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        ' Empties all three combos under the loading flag, so values from any earlier load are
        ' gone before Renderizza runs.
        ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Same preparation as CaricaDati, plus a ticket type. A non-null SIDTipoChiamata makes every
    ''' query compute authorization with dbo.FNTipoChiamataTipoProblemaAutorizzato, and it turns on
    ''' the "no usable problem types" warning.
    ''' </summary>
    Public Sub CaricaDatiConTipoChiamata(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwMostraElementiNonAutorizzati As Boolean, ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal SIDTipoProblema1SelezionatoIniziale As Guid, ByVal SIDTipoProblema2SelezionatoIniziale As Guid, ByVal SIDTipoProblema3SelezionatoIniziale As Guid)
        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        SIDTipoProblema1SelezionatoIniziale_internal = SIDTipoProblema1SelezionatoIniziale
        SIDTipoProblema2SelezionatoIniziale_internal = SIDTipoProblema2SelezionatoIniziale
        SIDTipoProblema3SelezionatoIniziale_internal = SIDTipoProblema3SelezionatoIniziale
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' "Only necessary" has meaning only when unauthorized items are shown, so it is forced to
        ' False otherwise. With flags True/True, only an unauthorized item whose SID equals the
        ' one to select is listed; with True/False, every unauthorized item is listed.
        If SwMostraElementiNonAutorizzati_inherited Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        ResettaImageComboBox()
    End Sub
#End Region 'Inizializzazzione

#Region "Aggiorna immagin combo Box"

    ''' <summary>
    ''' Runs when the control loads: sets the localized captions, makes the labels transparent and
    ''' fixes the tab order.
    ''' </summary>
    Private Sub ControlloCondizionatoTipoProblema350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim IndiceTabOrder As Integer = 0
        GlobalizzaControlli()

        'Inizializza le etichette del controllo
        LabelDescrizioneTipoProblema1.BackColor = Color.Transparent
        LabelDescrizioneTipoProblema2.BackColor = Color.Transparent
        LabelDescrizioneTipoProblema3.BackColor = Color.Transparent

        ' Tab order alternates combo and notes box per level: combo1=0, notes1=1, combo2=2,
        ' notes2=3, combo3=4, notes3=5.
        IndiceTabOrder = 0
        '-------------------------------------------------------------------------
        'Inzializza il Tab order del controllo
        ImageComboBoxTipiProblema1.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        TextBoxNoteTipoProblema1.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ImageComboBoxTipiProblema2.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        TextBoxNoteTipoProblema2.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ImageComboBoxTipiProblema3.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        TextBoxNoteTipoProblema3.TabIndex = IndiceTabOrder
    End Sub

    Private Sub ImageComboTipiProblema1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema1.Load

    End Sub

    ''' <summary>
    ''' A user change at level 1 reloads levels 2 and 3. The reload is skipped while the code itself
    ''' is filling the combos, since those fills raise this same event.
    ''' </summary>
    Private Sub ImageComboTipiProblema1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema1.SelectedIndexChanged
        If Not SwControlloInCaricamento_inherited Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ' Passing GUID_NULLO as the level-2 target matches no row, so the selected index keeps
            ' its starting value of 0. The first listed level-2 item is selected, and from it the
            ' first level-3 item.
            CaricaControlli_Livello2(SIDTipoProblema1Selezionato, GUID_NULLO, GUID_NULLO)
            ' Called only after the lower levels are reloaded and the notes and enabled states are
            ' refreshed, so any listener reads a consistent selection across all three levels.
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub

    Private Sub ImageComboTipiProblema2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema2.Load

    End Sub

    ''' <summary>
    ''' A level-2 change keeps level 1 and reloads only level 3 under the new level-1/level-2 pair.
    ''' Level 3 lands on its first item, because GUID_NULLO is passed as its target.
    ''' </summary>
    Private Sub ImageComboTipiProblema2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema2.SelectedIndexChanged
        If Not SwControlloInCaricamento_inherited Then
            SwControlloModificatoMaNonSalvato_inherited = True
            CaricaControlli_Livello3(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, GUID_NULLO)
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub

    Private Sub ImageComboTipiProblema3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema3.Load

    End Sub

    ''' <summary>
    ''' Level 3 has nothing below it, so a change only refreshes the notes boxes and the enabled
    ''' states before the base notification is called.
    ''' </summary>
    Private Sub ImageComboTipiProblema3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema3.SelectedIndexChanged
        If Not SwControlloInCaricamento_inherited Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ControllaValorizzazioneControllo()
            ControllaVisualizzazioneControllo()
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Fills the three captions from the resource file so they follow the current UI culture.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        LabelDescrizioneTipoProblema1.Text = My.Resources.Tipo_di_problema_di_primo_livello
        LabelDescrizioneTipoProblema2.Text = My.Resources.Tipo_di_problema_di_secondo_livello
        LabelDescrizioneTipoProblema3.Text = My.Resources.Tipo_di_problema_di_terzo_livello
    End Sub

    ''' <summary>
    ''' Raising the loading flag around the clears keeps the SelectedIndexChanged handlers from
    ''' reloading levels or marking the control as modified.
    ''' </summary>
    Private Sub ResettaImageComboBox()
        SwControlloInCaricamento_inherited = True
        ImageComboBoxTipiProblema1.Items.Clear()
        ImageComboBoxTipiProblema2.Items.Clear()
        ImageComboBoxTipiProblema3.Items.Clear()

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Full reload from the top. Each lower level is filled only if the level above ended up with a
    ''' selection; otherwise that level is emptied, so no level lists children of a missing parent.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(ByVal SIDTipoProblema1Iniziale As Guid, ByVal SIDTipoProblema2Iniziale As Guid, ByVal SIDTipoProblema3Iniziale As Guid)
        ' Raised for the whole cascade. The selections set inside the Carica* methods fire
        ' SelectedIndexChanged, and the handlers must ignore them.
        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiProblema1(SIDTipoProblema1Iniziale)

        If ImageComboBoxTipiProblema1.SelectedItem IsNot Nothing Then
            ' The parent passed here is the one actually selected in combo 1, not the requested
            ' SIDTipoProblema1Iniziale. If that SID was not listed, level 2 follows whichever
            ' level-1 item was selected instead.
            CaricaImageComboBoxTipiProblema2(SIDTipoProblema1Selezionato, SIDTipoProblema2Iniziale)
            If ImageComboBoxTipiProblema2.SelectedItem IsNot Nothing Then
                CaricaImageComboBoxTipiProblema3(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Iniziale)
            Else
                ImageComboBoxTipiProblema3.Items.Clear()
            End If
        Else
            ' With no level-1 item selected, both dependent levels are emptied, so their notes
            ' clear and ControllaVisualizzazioneControllo disables them.
            ImageComboBoxTipiProblema2.Items.Clear()
            ImageComboBoxTipiProblema3.Items.Clear()
        End If


        ' Notes are refreshed before the enabled states are set. Both steps read the final
        ' selections that the loads above produced.
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()


        ' Lowered only at the end, so that from here on only user choices trigger the cascading
        ' handlers.
        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Reloads levels 2 and 3 under a given level-1 SID, leaving combo 1 untouched. Level 3 is
    ''' loaded only if level 2 gets a selection.
    ''' </summary>
    Private Sub CaricaControlli_Livello2(ByVal SIDTipoProblema1Iniziale As Guid, ByVal SIDTipoProblema2Iniziale As Guid, ByVal SIDTipoProblema3Iniziale As Guid)
        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiProblema2(SIDTipoProblema1Iniziale, SIDTipoProblema2Iniziale)

        If ImageComboBoxTipiProblema2.SelectedItem IsNot Nothing Then
            CaricaImageComboBoxTipiProblema3(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Iniziale)
        Else
            ImageComboBoxTipiProblema3.Items.Clear()
        End If

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Reloads only level 3 for the given level-1/level-2 pair, then refreshes the notes and
    ''' enabled states.
    ''' </summary>
    Private Sub CaricaControlli_Livello3(ByVal SIDTipoProblema1Iniziale As Guid, ByVal SIDTipoProblema2Iniziale As Guid, ByVal SIDTipoProblema3Iniziale As Guid)
        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiProblema3(SIDTipoProblema1Iniziale, SIDTipoProblema2Iniziale, SIDTipoProblema3Iniziale)

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Fills combo 1 with two queries on one connection. The first reads the system row
    ''' (SIDTipoProblema1 = GUID_SISTEMA), which is shown first under the "undefined" label. The
    ''' second reads every other row, ordered by description. Each row carries an authorization bit
    ''' that decides whether it is listed normally, listed as unauthorized, or skipped. At the end,
    ''' the item whose SID equals SIDTipoProblema1DaSelezionare is selected, or else the first item.
    ''' </summary>
    Public Sub CaricaImageComboBoxTipiProblema1(ByVal SIDTipoProblema1DaSelezionare As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim sSql As String = ""
        Dim SwErrore As Boolean = False
        Dim sMessaggioErrore As String = ""
        Dim SIDTipoProblema1 As Guid
        Dim DescrizioneTipoProblema1 As String = ""
        Dim NoteTipoProblema1 As String = ""
        Dim ElementoSelezionato As ImageControls.ImageControlItem
        Dim IndiceElementoSelezionato As Integer = 0
        ' Position the next added item will take in the combo. It counts only the rows actually
        ' added, so skipped unauthorized rows do not shift it.
        Dim IndiceControl As Integer = 0 'contatore che serve ad individuare l'indice all'interno del tablelayoutpanel del controllo da selezionare sulla base dell'ID passato al controllo
        Dim SwRecordTrovato As Boolean = False 'utilizzato per stabilire se è stato trovato almeno un elemento da inserire nella combo
        Dim OggettoTipoProblema1 As OggettoTipoProblema
        Dim IndiceColonna As Integer
        '-------------------------------------------------------------------------------

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Connessione.Open()
        Catch exception As Exception
            SwErrore = True
            sMessaggioErrore = exception.Message
        End Try

        ' If the connection fails to open, the combo is neither cleared nor filled; the only
        ' effect is the error message at the end.
        If Not SwErrore Then

            ' Enabled is set here only so the combo can be filled.
            ' ControllaVisualizzazioneControllo later sets the real state from the configuration.
            ImageComboBoxTipiProblema1.Clear()
            ImageComboBoxTipiProblema1.Enabled = True

            sSql = "Select SIDTipoProblema1, DescrizioneTipoProblema1, NoteTipoProblema1,"
            ' With a ticket type, the fourth column is the database function's verdict for this
            ' level-1 SID, with levels 2 and 3 passed as GUID_NULLO. Without one, it is a constant
            ' 1, so every row counts as authorized and the unauthorized branch is never taken.
            If SIDTipoChiamata_inherited <> GUID_NULLO Then
                sSql += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                sSql += "                                             @SIDTipoChiamata,"
                sSql += "                                             SIDTipoProblema1, @GuidNullo, @GuidNullo)"
            Else
                sSql += "   cast(1 as bit)"
            End If
            sSql += " from TipiProblema1"
            sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' First query: the system row only. It is read first so that, when listed, it takes
            ' index 0 ahead of the ordered rows.
            sSql += "   and SIDTipoProblema1 = @GuidSistema"

            SwErrore = False
            Comando = New SqlCommand(sSql, Connessione)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
            Try
                DataReader = Comando.ExecuteReader
            Catch exception As Exception
                SwErrore = True
                sMessaggioErrore = exception.Message
            End Try
            ' If the first query fails, the else branch below puts a single ACCESSO_NEGATO item in
            ' the combo and selects it. The error itself is shown at the end.
            If Not SwErrore Then
                With DataReader
                    If .HasRows Then
                        ' A single Read: only the first returned row is used.
                        .Read()
                        IndiceColonna = 0
                        SIDTipoProblema1 = .GetGuid(IndiceColonna)
                        IndiceColonna += 1
                        ' The description column is skipped: IndiceColonna moves past it without
                        ' reading, and the resource text replaces the database name for the system
                        ' row.
                        DescrizioneTipoProblema1 = My.Resources.Tipo_di_problema_non_definito 'rimpiazza il nome del tipo di problema di sistema
                        IndiceColonna += 1
                        NoteTipoProblema1 = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1
                        ' Column 3 is the authorization bit: from the database function when a
                        ' ticket type is set, otherwise constant 1.
                        If .GetBoolean(IndiceColonna) Then
                            SwRecordTrovato = True
                            ' Only the level-1 SID, description and notes are filled. The other
                            ' SIDs are GUID_NULLO, and the Selezionato property for level 1 reads
                            ' SIDTipoProblema1 from this Tag.
                            OggettoTipoProblema1 = New OggettoTipoProblema(SIDTipoProblema1, GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "", NoteTipoProblema1, "", "")
                            ElementoSelezionato = New ImageControls.ImageControlItem
                            ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1))
                            ElementoSelezionato.Text = DescrizioneTipoProblema1
                            ElementoSelezionato.Tag = OggettoTipoProblema1
                            ImageComboBoxTipiProblema1.AddItem(ElementoSelezionato)

                            ' For example, if the target is the system SID and the row is listed,
                            ' IndiceElementoSelezionato becomes 0 and IndiceControl moves to 1 for
                            ' the next row.
                            If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then
                                IndiceElementoSelezionato = IndiceControl
                            End If
                            IndiceControl += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoProblema1 = SIDTipoProblema1DaSelezionare) Then
                            SwRecordTrovato = True
                            OggettoTipoProblema1 = New OggettoTipoProblema(SIDTipoProblema1, GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "", NoteTipoProblema1, "", "")
                            ElementoSelezionato = New ImageControls.ImageControlItem
                            ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                            ' An unauthorized item gets the forbidden icon and the lower-cased
                            ' NON_AUTORIZZATO suffix, but it stays selectable and keeps a full
                            ' Tag.
                            ElementoSelezionato.Text = DescrizioneTipoProblema1 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ElementoSelezionato.Tag = OggettoTipoProblema1
                            ImageComboBoxTipiProblema1.AddItem(ElementoSelezionato)

                            If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then
                                IndiceElementoSelezionato = IndiceControl
                            End If
                            IndiceControl += 1
                        End If
                    End If
                    ' The reader must be closed before the next command runs on this same
                    ' connection, because a connection allows only one open reader unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With


                sSql = "Select SIDTipoProblema1, DescrizioneTipoProblema1, NoteTipoProblema1,"
                If SIDTipoChiamata_inherited <> GUID_NULLO Then
                    sSql += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                    sSql += "                                             @SIDTipoChiamata,"
                    sSql += "                                             SIDTipoProblema1, @GuidNullo, @GuidNullo)"
                Else
                    sSql += "   cast(1 as bit)"
                End If
                sSql += " from TipiProblema1"
                sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Second query: every non-system row for the organization, ordered by description.
                ' Its rows follow the system row and continue its IndiceControl count.
                sSql += "   and SIDTipoProblema1 <> @GuidSistema"
                sSql += " order by DescrizioneTipoProblema1"

                SwErrore = False
                Comando = New SqlCommand(sSql, Connessione)
                Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    DataReader = Comando.ExecuteReader
                Catch exception As Exception
                    SwErrore = True
                    sMessaggioErrore = exception.Message
                End Try
                If Not SwErrore Then
                    With DataReader
                        ' Each row goes through the same three-way decision as the system row:
                        ' listed as authorized, listed as unauthorized, or skipped.
                        If .HasRows Then
                            Do While .Read()
                                IndiceColonna = 0
                                SIDTipoProblema1 = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                ' Unlike the system row, the real database description is used
                                ' here.
                                DescrizioneTipoProblema1 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                NoteTipoProblema1 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                If .GetBoolean(IndiceColonna) Then
                                    SwRecordTrovato = True
                                    OggettoTipoProblema1 = New OggettoTipoProblema(SIDTipoProblema1, GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "", NoteTipoProblema1, "", "")
                                    ElementoSelezionato = New ImageControls.ImageControlItem
                                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1))
                                    ElementoSelezionato.Text = DescrizioneTipoProblema1
                                    ElementoSelezionato.Tag = OggettoTipoProblema1
                                    ImageComboBoxTipiProblema1.AddItem(ElementoSelezionato)

                                    If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceControl
                                    End If
                                    IndiceControl += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoProblema1 = SIDTipoProblema1DaSelezionare) Then
                                    SwRecordTrovato = True
                                    OggettoTipoProblema1 = New OggettoTipoProblema(SIDTipoProblema1, GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "", NoteTipoProblema1, "", "")
                                    ElementoSelezionato = New ImageControls.ImageControlItem
                                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                                    ElementoSelezionato.Text = DescrizioneTipoProblema1 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ElementoSelezionato.Tag = OggettoTipoProblema1
                                    ImageComboBoxTipiProblema1.AddItem(ElementoSelezionato)

                                    If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceControl
                                    End If
                                    IndiceControl += 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' The second query failed. Items already added from the first query stay,
                    ' ACCESSO_NEGATO is appended, and SelectedIndex 0 is set. The error message
                    ' then follows.
                    ElementoSelezionato = New ImageControls.ImageControlItem
                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                    ElementoSelezionato.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiProblema1.AddItem(ElementoSelezionato)
                    ImageComboBoxTipiProblema1.SelectedIndex = 0
                End If
            Else
                ' The first query failed. The combo, which was cleared above, holds only
                ' ACCESSO_NEGATO. That item has no Tag, so the Selezionato property returns
                ' GUID_NULLO for it.
                ElementoSelezionato = New ImageControls.ImageControlItem
                ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                ElementoSelezionato.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiProblema1.AddItem(ElementoSelezionato)
                ImageComboBoxTipiProblema1.SelectedIndex = 0
            End If
            ' Closed only after both readers are done. On the paths where Open failed, there is
            ' nothing to close.
            Connessione.Close()
        End If

        ' SwErrore holds the result of the last step that ran: the connection open or the most
        ' recent query.
        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(sMessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        Else
            If SwRecordTrovato Then
                ' IndiceElementoSelezionato starts at 0 and is only ever set to IndiceControl
                ' values, so this branch always runs. With no SID match, it selects item 0: the
                ' system row if listed, otherwise the first row by description.
                If IndiceElementoSelezionato > -1 Then
                    ImageComboBoxTipiProblema1.SelectedIndex = IndiceElementoSelezionato
                Else
                    ImageComboBoxTipiProblema1.SelectedIndex = 0
                End If
            Else
                ' An empty combo triggers the warning only when a ticket type is set. Without one,
                ' every row is authorized, so the combo can only be empty when the table has no
                ' rows.
                If SIDTipoChiamata_inherited <> GUID_NULLO Then

                    ' The inherited flag limits the warning to once across all three levels and
                    ' repeated loads, for as long as that flag stays set. It is set even when
                    ' messages are turned off.
                    If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            MsgBox(My.Resources.Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same two-query pattern as level 1, for the rows of TipiProblema2 under the given level-1
    ''' SID: the system row first, then the rest by description. The item matching
    ''' SIDTipoProblema2DaSelezionare is selected, or else the first item.
    ''' </summary>
    Public Sub CaricaImageComboBoxTipiProblema2(ByVal SIDTipoProblema1DaSelezionare As Guid, ByVal SIDTipoProblema2DaSelezionare As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim sSql As String = ""
        Dim SwErrore As Boolean = False
        Dim sMessaggioErrore As String = ""
        Dim SIDTipoProblema2 As Guid
        Dim DescrizioneTipoProblema2 As String = ""
        Dim NoteTipoProblema2 As String = ""

        Dim ElementoSelezionato As ImageControls.ImageControlItem
        Dim IndiceElementoSelezionato As Integer = 0
        Dim IndiceControl As Integer = 0 'contatore che serve ad individuare l'indice all'interno del tablelayoutpanel del controllo da selezionare sulla base dell'ID passato al controllo
        Dim SwRecordTrovato As Boolean = False 'utilizzato per stabilire se è stato trovato almeno un elemento da inserire nella combo
        Dim OggettoTipoProblema2 As OggettoTipoProblema
        Dim IndiceColonna As Integer
        '-------------------------------------------------------------------------------

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))


        Try
            Connessione.Open()
        Catch exception As Exception
            SwErrore = True
            sMessaggioErrore = exception.Message
        End Try

        If Not SwErrore Then

            ' Cleared only after the connection opens. If Open fails, combo 2 keeps its earlier
            ' items, while a failing query still replaces them.
            ImageComboBoxTipiProblema2.Clear()
            ImageComboBoxTipiProblema2.Enabled = True

            sSql = "Select SIDTipoProblema2, DescrizioneTipoProblema2, NoteTipoProblema2,"
            If SIDTipoChiamata_inherited <> GUID_NULLO Then
                sSql += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                sSql += "                                             @SIDTipoChiamata,"
                ' Level-2 authorization uses both SID columns of the row, with level 3 passed as
                ' GUID_NULLO.
                sSql += "                                             SIDTipoProblema1, SIDTipoProblema2, @GuidNullo)"
            Else
                sSql += "   cast(1 as bit)"
            End If
            sSql += " from TipiProblema2"
            sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
            sSql += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            ' The parent filter restricts the rows to children of the given level-1 SID. With
            ' GUID_NULLO as the parent, normally nothing matches and the combo stays empty.
            sSql += "   and SIDTipoProblema2 = @GuidSistema"   'forza il tipo di problema di sistema

            SwErrore = False
            Comando = New SqlCommand(sSql, Connessione)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1DaSelezionare)
            Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
            Try
                DataReader = Comando.ExecuteReader
            Catch exception As Exception
                SwErrore = True
                sMessaggioErrore = exception.Message
            End Try
            If Not SwErrore Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        IndiceColonna = 0
                        SIDTipoProblema2 = .GetGuid(IndiceColonna)
                        IndiceColonna += 1
                        ' The query already filters on GUID_SISTEMA, so the replacement label is
                        ' the path taken; the else branch reads the stored description.
                        If SIDTipoProblema2 = GUID_SISTEMA Then
                            DescrizioneTipoProblema2 = My.Resources.Tipo_di_problema_non_definito 'rimpiazza il nome del tipo di problema di sistema
                        Else
                            DescrizioneTipoProblema2 = .GetString(IndiceColonna).Trim
                        End If
                        IndiceColonna += 1
                        NoteTipoProblema2 = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1
                        If .GetBoolean(IndiceColonna) Then
                            SwRecordTrovato = True
                            ' The Tag carries the parent's SID as well as the level-2 SID, with
                            ' only the level-2 description and notes filled.
                            ' VisualizzaValoriTipoProblema2 reads NoteTipoProblema2 from it.
                            OggettoTipoProblema2 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "", "", NoteTipoProblema2, "")
                            ElementoSelezionato = New ImageControls.ImageControlItem
                            ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
                            ElementoSelezionato.Text = DescrizioneTipoProblema2
                            ElementoSelezionato.Tag = OggettoTipoProblema2
                            ImageComboBoxTipiProblema2.AddItem(ElementoSelezionato)

                            If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then
                                IndiceElementoSelezionato = IndiceControl
                            End If
                            IndiceControl += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoProblema2 = SIDTipoProblema2DaSelezionare) Then
                            SwRecordTrovato = True
                            OggettoTipoProblema2 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "", "", NoteTipoProblema2, "")
                            ElementoSelezionato = New ImageControls.ImageControlItem
                            ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                            ElementoSelezionato.Text = DescrizioneTipoProblema2 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ElementoSelezionato.Tag = OggettoTipoProblema2
                            ImageComboBoxTipiProblema2.AddItem(ElementoSelezionato)

                            If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then
                                IndiceElementoSelezionato = IndiceControl
                            End If
                            IndiceControl += 1
                        End If
                    End If
                    .Close()
                End With


                ' Second query: the non-system level-2 rows under the same parent, ordered by
                ' description.
                sSql = "Select SIDTipoProblema2, DescrizioneTipoProblema2, NoteTipoProblema2,"
                If SIDTipoChiamata_inherited <> GUID_NULLO Then
                    sSql += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                    sSql += "                                             @SIDTipoChiamata,"
                    sSql += "                                             SIDTipoProblema1, SIDTipoProblema2, @GuidNullo)"
                Else
                    sSql += "   cast(1 as bit)"
                End If
                sSql += " from TipiProblema2"
                sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
                sSql += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                sSql += "   and SIDTipoProblema2 <> @GuidSistema"
                sSql += "  order by DescrizioneTipoProblema2"

                SwErrore = False
                Comando = New SqlCommand(sSql, Connessione)
                Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1DaSelezionare)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    DataReader = Comando.ExecuteReader
                Catch exception As Exception
                    SwErrore = True
                    sMessaggioErrore = exception.Message
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Do While .Read()
                                IndiceColonna = 0
                                SIDTipoProblema2 = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                DescrizioneTipoProblema2 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                NoteTipoProblema2 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                If .GetBoolean(IndiceColonna) Then
                                    SwRecordTrovato = True
                                    OggettoTipoProblema2 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "", "", NoteTipoProblema2, "")
                                    ElementoSelezionato = New ImageControls.ImageControlItem
                                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
                                    ElementoSelezionato.Text = DescrizioneTipoProblema2
                                    ElementoSelezionato.Tag = OggettoTipoProblema2
                                    ImageComboBoxTipiProblema2.AddItem(ElementoSelezionato)

                                    If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceControl
                                    End If
                                    IndiceControl += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoProblema2 = SIDTipoProblema2DaSelezionare) Then
                                    SwRecordTrovato = True
                                    OggettoTipoProblema2 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "", "", NoteTipoProblema2, "")
                                    ElementoSelezionato = New ImageControls.ImageControlItem
                                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                                    ElementoSelezionato.Text = DescrizioneTipoProblema2 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ElementoSelezionato.Tag = OggettoTipoProblema2
                                    ImageComboBoxTipiProblema2.AddItem(ElementoSelezionato)

                                    If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceControl
                                    End If
                                    IndiceControl += 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' The second level-2 query failed: ACCESSO_NEGATO is appended after any system
                    ' row already added and index 0 is selected.
                    ElementoSelezionato = New ImageControls.ImageControlItem
                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO))
                    ElementoSelezionato.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiProblema2.AddItem(ElementoSelezionato)
                    ImageComboBoxTipiProblema2.SelectedIndex = 0
                End If
            Else
                ' The first level-2 query failed: combo 2 shows only ACCESSO_NEGATO, which has no
                ' Tag.
                ElementoSelezionato = New ImageControls.ImageControlItem
                ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO))
                ElementoSelezionato.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiProblema2.AddItem(ElementoSelezionato)
                ImageComboBoxTipiProblema2.SelectedIndex = 0
            End If

            Connessione.Close()
        End If

        ' The outcome handling matches level 1: on error, the message if enabled; otherwise the
        ' matched or first item, or the once-only warning when the combo is empty and a ticket
        ' type is set.
        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(sMessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        Else
            If SwRecordTrovato Then
                If IndiceElementoSelezionato > -1 Then
                    ImageComboBoxTipiProblema2.SelectedIndex = IndiceElementoSelezionato
                Else
                    ImageComboBoxTipiProblema2.SelectedIndex = 0
                End If
            Else
                If SIDTipoChiamata_inherited <> GUID_NULLO Then

                    If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            MsgBox(My.Resources.Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills combo 3 with the rows of TipiProblema3 under a level-1/level-2 pair. It follows the
    ''' same pattern as the other levels: the system row first, then the rest by description, with
    ''' the authorization bit deciding how each row is listed.
    ''' </summary>
    Public Sub CaricaImageComboBoxTipiProblema3(ByVal SIDTipoProblema1DaSelezionare As Guid, ByVal SIDTipoProblema2DaSelezionare As Guid, ByVal SIDTipoProblema3DaSelezionare As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim sSql As String = ""
        Dim SwErrore As Boolean = False
        Dim sMessaggioErrore As String = ""
        Dim SIDTipoProblema3 As Guid
        Dim DescrizioneTipoProblema3 As String = ""
        Dim NoteTipoProblema3 As String = ""
        Dim ElementoSelezionato As ImageControls.ImageControlItem
        Dim IndiceElementoSelezionato As Integer = 0
        Dim IndiceControl As Integer = 0 'contatore che serve ad individuare l'indice all'interno del tablelayoutpanel del controllo da selezionare sulla base dell'ID passato al controllo
        Dim SwRecordTrovato As Boolean = False 'utilizzato per stabilire se è stato trovato almeno un elemento da inserire nella combo
        Dim OggettoTipoProblema3 As OggettoTipoProblema
        Dim IndiceColonna As Integer = 0
        '-------------------------------------------------------------------------------

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))


        Try
            Connessione.Open()
        Catch exception As Exception
            SwErrore = True
            sMessaggioErrore = exception.Message
        End Try

        If Not SwErrore Then

            ImageComboBoxTipiProblema3.Clear()
            ImageComboBoxTipiProblema3.Enabled = True

            sSql = "Select SIDTipoProblema3, DescrizioneTipoProblema3, NoteTipoProblema3,"
            If SIDTipoChiamata_inherited <> GUID_NULLO Then
                sSql += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                sSql += "                                             @SIDTipoChiamata,"
                ' All three SID columns of the row go to the authorization function, so a level-3
                ' item is judged on its full path.
                sSql += "                                             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
            Else
                sSql += "   cast(1 as bit)"
            End If
            sSql += " from TipiProblema3"
            sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
            sSql += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            sSql += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            ' The level-3 queries use no @GuidNullo, so that parameter is not added to these
            ' commands.
            sSql += "   and SIDTipoProblema3 = @GuidSistema"   'forza il tipo di problema di sistema

            SwErrore = False
            Comando = New SqlCommand(sSql, Connessione)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1DaSelezionare)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2DaSelezionare)
            Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
            Try
                DataReader = Comando.ExecuteReader
            Catch exception As Exception
                SwErrore = True
                sMessaggioErrore = exception.Message
            End Try
            If Not SwErrore Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        IndiceColonna = 0
                        SIDTipoProblema3 = .GetGuid(IndiceColonna)
                        IndiceColonna += 1
                        ' The query already returns only the system row here, so the "undefined"
                        ' label is normally used.
                        If SIDTipoProblema3 = GUID_SISTEMA Then
                            DescrizioneTipoProblema3 = My.Resources.Tipo_di_problema_non_definito 'rimpiazza il nome del tipo di problema di sistema
                        Else
                            DescrizioneTipoProblema3 = .GetString(IndiceColonna).Trim
                        End If
                        IndiceColonna += 1
                        NoteTipoProblema3 = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1
                        If .GetBoolean(IndiceColonna) Then
                            SwRecordTrovato = True
                            ' The Tag holds the full path: both parent SIDs plus the level-3 SID,
                            ' with only the level-3 description and notes filled.
                            OggettoTipoProblema3 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3, "", "", NoteTipoProblema3)
                            ElementoSelezionato = New ImageControls.ImageControlItem
                            ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
                            ElementoSelezionato.Text = DescrizioneTipoProblema3
                            ElementoSelezionato.Tag = OggettoTipoProblema3
                            ImageComboBoxTipiProblema3.AddItem(ElementoSelezionato)

                            If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then
                                IndiceElementoSelezionato = IndiceControl
                            End If
                            IndiceControl += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoProblema3 = SIDTipoProblema3DaSelezionare) Then
                            SwRecordTrovato = True
                            OggettoTipoProblema3 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3, "", "", NoteTipoProblema3)
                            ElementoSelezionato = New ImageControls.ImageControlItem
                            ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                            ElementoSelezionato.Text = DescrizioneTipoProblema3 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ElementoSelezionato.Tag = OggettoTipoProblema3
                            ImageComboBoxTipiProblema3.AddItem(ElementoSelezionato)

                            If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then
                                IndiceElementoSelezionato = IndiceControl
                            End If
                            IndiceControl += 1
                        End If
                    End If
                    .Close()
                End With

                ' Second query: the non-system level-3 rows for this pair, ordered by description.
                sSql = "Select SIDTipoProblema3, DescrizioneTipoProblema3, NoteTipoProblema3,"
                If SIDTipoChiamata_inherited <> GUID_NULLO Then
                    sSql += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                    sSql += "                                             @SIDTipoChiamata,"
                    sSql += "                                             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
                Else
                    sSql += "   cast(1 as bit)"
                End If
                sSql += " from TipiProblema3"
                sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
                sSql += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                sSql += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                sSql += "   and SIDTipoProblema3 <> @GuidSistema"
                sSql += "  order by DescrizioneTipoProblema3"

                SwErrore = False
                Comando = New SqlCommand(sSql, Connessione)
                Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1DaSelezionare)
                Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2DaSelezionare)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    DataReader = Comando.ExecuteReader
                Catch exception As Exception
                    SwErrore = True
                    sMessaggioErrore = exception.Message
                End Try
                If Not SwErrore Then
                    With DataReader
                        If .HasRows Then
                            Do While .Read()
                                IndiceColonna = 0
                                SIDTipoProblema3 = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                DescrizioneTipoProblema3 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                NoteTipoProblema3 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                If .GetBoolean(IndiceColonna) Then
                                    SwRecordTrovato = True
                                    OggettoTipoProblema3 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3, "", "", NoteTipoProblema3)
                                    ElementoSelezionato = New ImageControls.ImageControlItem
                                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
                                    ElementoSelezionato.Text = DescrizioneTipoProblema3
                                    ElementoSelezionato.Tag = OggettoTipoProblema3
                                    ImageComboBoxTipiProblema3.AddItem(ElementoSelezionato)

                                    If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceControl
                                    End If
                                    IndiceControl += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoProblema3 = SIDTipoProblema3DaSelezionare) Then
                                    SwRecordTrovato = True
                                    OggettoTipoProblema3 = New OggettoTipoProblema(SIDTipoProblema1DaSelezionare, SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3, "", "", NoteTipoProblema3)
                                    ElementoSelezionato = New ImageControls.ImageControlItem
                                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                                    ElementoSelezionato.Text = DescrizioneTipoProblema3 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ElementoSelezionato.Tag = OggettoTipoProblema3
                                    ImageComboBoxTipiProblema3.AddItem(ElementoSelezionato)

                                    If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceControl
                                    End If
                                    IndiceControl += 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' The second level-3 query failed: ACCESSO_NEGATO is appended and index 0 is
                    ' selected.
                    ElementoSelezionato = New ImageControls.ImageControlItem
                    ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO))
                    ElementoSelezionato.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiProblema3.AddItem(ElementoSelezionato)
                    ImageComboBoxTipiProblema3.SelectedIndex = 0
                End If
            Else
                ' The first level-3 query failed: combo 3 holds only ACCESSO_NEGATO.
                ElementoSelezionato = New ImageControls.ImageControlItem
                ElementoSelezionato.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO))
                ElementoSelezionato.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiProblema3.AddItem(ElementoSelezionato)
                ImageComboBoxTipiProblema3.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(sMessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        Else
            ' Same selection rule as the other levels: the item whose SID matched, otherwise index
            ' 0.
            If SwRecordTrovato Then
                If IndiceElementoSelezionato > -1 Then
                    ImageComboBoxTipiProblema3.SelectedIndex = IndiceElementoSelezionato
                Else
                    ImageComboBoxTipiProblema3.SelectedIndex = 0
                End If
            Else

                ' The warning shares the single inherited flag, so an empty level 3 does not
                ' repeat a warning already shown for level 1 or 2.
                If SIDTipoChiamata_inherited <> GUID_NULLO Then

                    If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            MsgBox(My.Resources.Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the notes of each selected item into its read-only box. It is called after every
    ''' reload and every level-3 change.
    ''' </summary>
    Friend Overrides Sub ControllaValorizzazioneControllo()
        VisualizzaValoriTipoProblema1()
        VisualizzaValoriTipoProblema2()
        VisualizzaValoriTipoProblema3()
    End Sub

    ''' <summary>
    ''' Sets the enabled or read-only state of all six child controls from the stored configuration.
    ''' A value outside the three cases leaves them unchanged.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()
        Select Case TipoConfigurazioneControlloCorrente_inherited
            ' In ENABLED mode, a combo is enabled only if it has a selection, so an empty
            ' dependent level cannot be opened. The notes boxes stay read-only because they only
            ' show database text.
            Case TipoConfigurazioneControllo.ENABLED
                If ImageComboBoxTipiProblema1.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiProblema1.Enabled = True
                Else
                    ImageComboBoxTipiProblema1.Enabled = False
                End If
                TextBoxNoteTipoProblema1.ReadOnly = True
                If ImageComboBoxTipiProblema2.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiProblema2.Enabled = True
                Else
                    ImageComboBoxTipiProblema2.Enabled = False
                End If
                TextBoxNoteTipoProblema2.ReadOnly = True
                If ImageComboBoxTipiProblema3.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiProblema3.Enabled = True
                Else
                    ImageComboBoxTipiProblema3.Enabled = False
                End If
                TextBoxNoteTipoProblema3.ReadOnly = True

            ' READ_ONLY locks the combos but leaves the notes boxes enabled and read-only, so
            ' their text can still be selected and copied.
            Case TipoConfigurazioneControllo.READ_ONLY
                ImageComboBoxTipiProblema1.Enabled = False
                TextBoxNoteTipoProblema1.ReadOnly = True
                ImageComboBoxTipiProblema2.Enabled = False
                TextBoxNoteTipoProblema2.ReadOnly = True
                ImageComboBoxTipiProblema3.Enabled = False
                TextBoxNoteTipoProblema3.ReadOnly = True
            ' DISABLED turns off all six controls, including the notes boxes.
            Case TipoConfigurazioneControllo.DISABLED
                ImageComboBoxTipiProblema1.Enabled = False
                TextBoxNoteTipoProblema1.Enabled = False
                ImageComboBoxTipiProblema2.Enabled = False
                TextBoxNoteTipoProblema2.Enabled = False
                ImageComboBoxTipiProblema3.Enabled = False
                TextBoxNoteTipoProblema3.Enabled = False
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Shows the level-1 notes of the selected item, or an empty string when nothing is selected or
    ''' the item has no Tag, as with ACCESSO_NEGATO.
    ''' </summary>
    Private Sub VisualizzaValoriTipoProblema1()
        If ImageComboBoxTipiProblema1.SelectedItem IsNot Nothing AndAlso ImageComboBoxTipiProblema1.SelectedItem.Tag IsNot Nothing Then
            ' Tag is typed Object, so reading NoteTipoProblema1 relies on late binding and
            ' resolves at run time on the OggettoTipoProblema stored by the level-1 load.
            TextBoxNoteTipoProblema1.Text = ImageComboBoxTipiProblema1.SelectedItem.Tag.NoteTipoProblema1
        Else
            TextBoxNoteTipoProblema1.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The level-2 equivalent: reads NoteTipoProblema2 from the selected Tag, or clears the box.
    ''' </summary>
    Private Sub VisualizzaValoriTipoProblema2()
        If ImageComboBoxTipiProblema2.SelectedItem IsNot Nothing AndAlso ImageComboBoxTipiProblema2.SelectedItem.Tag IsNot Nothing Then
            TextBoxNoteTipoProblema2.Text = ImageComboBoxTipiProblema2.SelectedItem.Tag.NoteTipoProblema2
        Else
            TextBoxNoteTipoProblema2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The level-3 equivalent: reads NoteTipoProblema3 from the selected Tag, or clears the box.
    ''' </summary>
    Private Sub VisualizzaValoriTipoProblema3()
        If ImageComboBoxTipiProblema3.SelectedItem IsNot Nothing AndAlso ImageComboBoxTipiProblema3.SelectedItem.Tag IsNot Nothing Then
            TextBoxNoteTipoProblema3.Text = ImageComboBoxTipiProblema3.SelectedItem.Tag.NoteTipoProblema3
        Else
            TextBoxNoteTipoProblema3.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills and cascades all three combos. On the first call after CaricaDati*, it uses the stored
    ''' starting SIDs. On later calls, it reloads from the current selection, which keeps the user's
    ''' choice when the data is refreshed.
    ''' </summary>
    Public Sub Renderizza()
        If SwControlloMaiRenderizzato_inherited Then
            ' The flag is cleared before loading, so that inside CaricaControlli_Livello1 the
            ' Selezionato properties read the freshly filled combos and not the starting SIDs.
            SwControlloMaiRenderizzato_inherited = False
            Me.CaricaControlli_Livello1(SIDTipoProblema1SelezionatoIniziale_internal, SIDTipoProblema2SelezionatoIniziale_internal, SIDTipoProblema3SelezionatoIniziale_internal)
        Else
            Me.CaricaControlli_Livello1(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Selezionato)
        End If
    End Sub

#End Region 'Metodi Pubblici

#Region "Metodi ed Eventi proprietà"

    ''' <summary>
    ''' Puts the focus on the level-1 combo, the first stop in the tab order set on Load.
    ''' </summary>
    Public Sub SetFocusIniziale()
        ImageComboBoxTipiProblema1.Focus()
    End Sub

    ''' <summary>
    ''' Returns the selected level-1 SID. Before the first Renderizza, it returns the starting SID
    ''' passed to CaricaDati*. After that, it returns the Tag's SID, or GUID_NULLO when nothing is
    ''' selected or the Tag is missing or of another type.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema1Selezionato() As Guid
        Get
            Dim SIDTipoProblema1SelezionatoTemp As Guid
            Dim OggettoTipoProblema As OggettoTipoProblema

            ' With no selected item, reading .Tag throws and the catch supplies an all-GUID_NULLO
            ' object. A Tag of another type fails the CType and takes the same path.
            Try
                OggettoTipoProblema = CType(ImageComboBoxTipiProblema1.SelectedItem.Tag, OggettoTipoProblema)
                ' Covers items added without a Tag, such as ACCESSO_NEGATO: their Tag is Nothing,
                ' and the property returns GUID_NULLO.
                If OggettoTipoProblema Is Nothing Then OggettoTipoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch exception As Exception
                OggettoTipoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            ' Until the first render, the combos are empty, so the stored starting value is
            ' returned instead.
            If SwControlloMaiRenderizzato_inherited Then
                SIDTipoProblema1SelezionatoTemp = SIDTipoProblema1SelezionatoIniziale_internal
            Else
                SIDTipoProblema1SelezionatoTemp = OggettoTipoProblema.SIDTipoProblema1
            End If
            Return SIDTipoProblema1SelezionatoTemp
        End Get
    End Property

    ''' <summary>
    ''' Level-2 version of the same rule: the starting SID before the first render, afterwards
    ''' SIDTipoProblema2 from the selected item's Tag, or GUID_NULLO.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema2Selezionato() As Guid
        Get
            Dim SIDTipoProblema2SelezionatoTemp As Guid
            Dim OggettoTipoProblema As OggettoTipoProblema

            Try
                OggettoTipoProblema = CType(ImageComboBoxTipiProblema2.SelectedItem.Tag, OggettoTipoProblema)
                If OggettoTipoProblema Is Nothing Then OggettoTipoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch exception As Exception
                OggettoTipoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            ' Returns the stored starting SID while the control has never been rendered.
            If SwControlloMaiRenderizzato_inherited Then
                SIDTipoProblema2SelezionatoTemp = SIDTipoProblema2SelezionatoIniziale_internal
            Else
                SIDTipoProblema2SelezionatoTemp = OggettoTipoProblema.SIDTipoProblema2
            End If
            Return SIDTipoProblema2SelezionatoTemp
        End Get
    End Property

    ''' <summary>
    ''' Level-3 version of the same rule: the starting SID before the first render, afterwards
    ''' SIDTipoProblema3 from the selected item's Tag, or GUID_NULLO.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema3Selezionato() As Guid
        Get
            Dim SIDTipoProblema3SelezionatoTemp As Guid
            Dim OggettoTipoProblema As OggettoTipoProblema

            Try
                OggettoTipoProblema = CType(ImageComboBoxTipiProblema3.SelectedItem.Tag, OggettoTipoProblema)
                If OggettoTipoProblema Is Nothing Then OggettoTipoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch exception As Exception
                OggettoTipoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            ' Returns the stored starting SID while the control has never been rendered.
            If SwControlloMaiRenderizzato_inherited Then
                SIDTipoProblema3SelezionatoTemp = SIDTipoProblema3SelezionatoIniziale_internal
            Else
                SIDTipoProblema3SelezionatoTemp = OggettoTipoProblema.SIDTipoProblema3
            End If
            Return SIDTipoProblema3SelezionatoTemp
        End Get
    End Property
#End Region 'Metodi ed Eventi proprietà

End Class

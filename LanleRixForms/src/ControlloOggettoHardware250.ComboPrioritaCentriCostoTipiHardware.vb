' Keeps a hardware object control's selections in step with the database and builds a readable
' hardware label from the current choices. Each SelectedIndexChanged handler does nothing while
' FinestraInCaricamento is True. Otherwise it copies the selected item's Tag into a SID field, may
' query SQL Server to refill the dependent combo, and ends with ModificaValori. The cost-centre
' and hardware-type handlers recover from a failed connection or query in the same way: they put
' back the SIDs saved in the *Iniziale fields, raise FinestraInCaricamento while reselecting so
' the handlers do not re-enter, insert an access-denied item and lock the combos. All queries
' share the StringaSQL field.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports System.Xml.Serialization
Imports System.Data.SqlClient

Partial Public Class ControlloOggettoHardware250
    Inherits System.Windows.Forms.UserControl

    ' Variabili private del controllo

    ' Variabili pubbliche del controllo

    ' Hardware

    ' Variabili originali per verificare le modifiche

    Public Function CalcolaStringaHardwareEstesa() As String
        ' Crea la stringa di descrizione
        Dim CalcoloStringaHardwareEstesa As String = ""
        ' The result is built from two parts: the hardware part, made of the trimmed type,
        ' producer and model texts joined by single spaces, and the object part, made of the
        ' quoted description and the NetBIOS name in parentheses.
        Dim DescrizioneOggetto As String = ""

        ' Carica la descrizione dell'hardware
        If DescrizioneHardware <> "" Then DescrizioneOggetto = """" & DescrizioneHardware & """"

        ' Carica il nome netbios
        If NomeNetBIOS <> "" Then
            ' A space goes before the parenthesis only when a quoted description precedes it. For
            ' example, description Rack and name PC01 give "Rack" (PC01), while the name alone
            ' gives (PC01).
            If DescrizioneHardware <> "" Then
                DescrizioneOggetto = DescrizioneOggetto & " (" & NomeNetBIOS & ")"
            Else
                DescrizioneOggetto = DescrizioneOggetto & "(" & NomeNetBIOS & ")"
            End If
        End If

        ' Carica il tipo di hardware
        If ImageComboTipiHardware.SelectedItem IsNot Nothing Then
            ' A combo with no selection adds nothing. The first non-empty part starts the string,
            ' so it never begins with a space.
            CalcoloStringaHardwareEstesa = Trim(ImageComboTipiHardware.SelectedItem.Text)
        End If

        ' Carica il produttore
        If ImageComboProduttoriHardware.SelectedItem IsNot Nothing Then
            ' Testing the trimmed accumulator treats a type whose text was only blanks as missing,
            ' so the producer is not preceded by a space.
            If Trim(CalcoloStringaHardwareEstesa) = "" Then
                CalcoloStringaHardwareEstesa = Trim(ImageComboProduttoriHardware.SelectedItem.Text)
            Else
                CalcoloStringaHardwareEstesa = CalcoloStringaHardwareEstesa & " " & Trim(ImageComboProduttoriHardware.SelectedItem.Text)
            End If
        End If

        ' Carica il modello
        If ImageComboModelliHardware.SelectedItem IsNot Nothing Then
            If Trim(CalcoloStringaHardwareEstesa) = "" Then
                CalcoloStringaHardwareEstesa = Trim(ImageComboModelliHardware.SelectedItem.Text)
            Else
                CalcoloStringaHardwareEstesa = CalcoloStringaHardwareEstesa & " " & Trim(ImageComboModelliHardware.SelectedItem.Text)
            End If
        End If

        ' Controlla se deve inserire almeno la descrizione e il nome netbios dell'oggetto
        If Trim(CalcoloStringaHardwareEstesa) = "" Then
            ' When no combo has a selection, the result is only the object part, which may itself
            ' be empty. Otherwise the object part is appended. For example, type Server, no
            ' producer and model M1 with description Rack give Server M1 "Rack".
            CalcoloStringaHardwareEstesa = DescrizioneOggetto
        ElseIf DescrizioneOggetto <> "" Then
            CalcoloStringaHardwareEstesa = CalcoloStringaHardwareEstesa & " " & DescrizioneOggetto
        End If

        Return CalcoloStringaHardwareEstesa

    End Function

    ''' <summary>
    ''' Reads the selected contract and priority, then looks up that pair's response and fix minutes
    ''' in ContrattiTipiPriorità and shows them in the two labels. When the guard is off,
    ''' ModificaValori runs on every path, including after a failure.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean

        ' The restore routines set this flag to True while they change SelectedIndex from code, so
        ' that reselection does not start another query.
        If Me.FinestraInCaricamento = False Then

            ' Carica il contratto selezionato
            Me.SIDContratto = ImageComboContratti.SelectedItem.Tag

            ' Carica la priorità selezionata
            Me.SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            ' Apre la connessione
            SqlConnection = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            ' A failed Open is only flagged. The exception message is not shown or passed on.
            Try
                SqlConnection.Open()
            Catch ex As Exception
                ErroreConnessione = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            ' If the connection fails, it is handled as a failed lookup, and ModificaValori still
            ' runs.
            If ErroreConnessione = False Then

                ' Carica il tempo di risposta e il tempo di fix correnti
                StringaSQL = "Select MinutiResponse, MinutiFix"
                ' The SQL text is fixed and the three values are supplied as parameters, so the
                ' selected GUIDs are never concatenated into the query.
                StringaSQL = StringaSQL & " from ContrattiTipiPriorità"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDContratto = @SIDContratto"
                StringaSQL = StringaSQL & "   and SIDPriorità = @SIDPriorita"
                SqlCommand = New SqlCommand(Me.StringaSQL, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                SqlCommand.Parameters.AddWithValue("@SIDPriorita", Me.SIDPriorità)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ErroreComando = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If ErroreComando = False Then
                    With SqlDataReader
                        ' Only the first matching row is read. With no row, both durations fall
                        ' back to 0.
                        If .HasRows Then
                            .Read()
                            ' GetInt16 does no conversion, so both columns must be smallint. Any
                            ' other column type raises InvalidCastException here, outside the Try.
                            Me.MinutiResponse = .GetInt16(0)
                            Me.MinutiFix = .GetInt16(1)
                        Else
                            Me.MinutiResponse = 0
                            Me.MinutiFix = 0
                        End If
                        ' The reader is closed before the connection is closed in the steps that
                        ' follow.
                        .Close()
                    End With
                Else
                    ' A failed query is handled like a denied priority: the priority is set to
                    ' GUID_NULLO, the combo is locked and both durations become 0.
                    ImpostaPrioritàNegata()
                End If
                ' The labels are set after both branches, so the zeros left by a failure are
                ' displayed.
                Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                Me.LabelMinutiFix1.Text = Me.MinutiFix

                ' Chiude la connessione
                SqlConnection.Close()

            Else

                ' When the connection cannot be opened, the result is the same as a failed query.
                ImpostaPrioritàNegata()
                Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                Me.LabelMinutiFix1.Text = Me.MinutiFix

            End If

            ' Modifica i valori
            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Adds the forbidden-priority item after a failed priority lookup or connection.
    ''' </summary>
    Private Sub ImpostaPrioritàNegata()
        ' Appends one item with the forbidden-priority icon whose text and Tag are GUID_NULLO,
        ' then disables the combo. It does not clear the existing items or change the selection.
        ' It also sets SIDPriorità and both durations to their empty values, so the callers' label
        ' updates show 0.
        Dim ControlloPriorità As ImageControls.ImageControlItem

        ControlloPriorità = New ImageControls.ImageControlItem()
        ControlloPriorità.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
        Me.SIDPriorità = GUID_NULLO
        ControlloPriorità.Text = Me.SIDPriorità.ToString
        ControlloPriorità.Tag = Me.SIDPriorità
        ImageComboTipiPriorità.AddItem(ControlloPriorità)
        ImageComboTipiPriorità.Enabled = False
        Me.MinutiResponse = 0
        Me.MinutiFix = 0
    End Sub

    ''' <summary>
    ''' Needs no query of its own. It stores the chosen coverage and redraws the hourly chart for
    ''' the organisation, contract and coverage currently held in the fields.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged

        If Me.FinestraInCaricamento = False Then

            ' Carica la copertura selezionata
            Me.SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag

            ' Disegna il grafico con la nuova copertura pianificata oraria
            DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)

            ' Modifica i valori
            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Changing the first-level cost centre empties both lower levels and reloads the second level
    ''' from CentriSubCosto for that centre.
    ''' </summary>
    Private Sub ImageComboCentriCosto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged

        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SIDEstratto As Guid
        Dim ControlloCentroSubCosto As ImageControls.ImageControlItem

        If Me.FinestraInCaricamento = False Then

            ' Legge il sid del centro di costo
            Me.SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag

            ' Svuota e abilita i controlli dei centri di secondo e terzo livello
            Me.ImageComboCentriSubCosto.Clear()
            ' Both lower combos are cleared before the load so that new rows are not appended to
            ' an old list. They are re-enabled to undo an earlier disable.
            Me.ImageComboCentriSubSubCosto.Clear()
            Me.ImageComboCentriSubCosto.Enabled = True
            Me.ImageComboCentriSubSubCosto.Enabled = True

            ' Apre la connessione
            SqlConnection = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                SqlConnection.Open()
            Catch ex As Exception
                ErroreConnessione = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            If ErroreConnessione = False Then

                ' Carica la stringa di ricerca
                StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                ' The rows are ordered by description, so index 0, which is reselected after each
                ' added row, ends on the alphabetically first centre.
                StringaSQL = StringaSQL & " from CentriSubCosto"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDCentroCosto = @SIDCentroCosto"
                StringaSQL = StringaSQL & " order by DescrizioneCentroSubCosto"

                ' Carica i centri sub-costo di competenza
                SqlCommand = New SqlCommand(Me.StringaSQL, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ErroreComando = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If ErroreComando = False Then
                    With SqlDataReader
                        If .HasRows Then
                            ' Each row becomes one combo item. A row whose SID is GUID_SISTEMA is
                            ' shown with the resource text for an undefined second level instead
                            ' of its stored description.
                            Do While .Read()

                                ' Legge il sid ed il nome del centro sub-costo
                                SIDEstratto = .GetGuid(0)
                                Me.DescrizioneCentroSubCosto = Trim(.GetString(1))

                                ' Aggiunge un centro sub-costo
                                ControlloCentroSubCosto = New ImageControls.ImageControlItem()
                                ' The icon is looked up by key through IndexOfKey, so a key that
                                ' is missing from the image list gives index -1.
                                ControlloCentroSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                If SIDEstratto = GUID_SISTEMA Then
                                    ControlloCentroSubCosto.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    ControlloCentroSubCosto.Tag = GUID_SISTEMA
                                Else
                                    ControlloCentroSubCosto.Text = Me.DescrizioneCentroSubCosto
                                    ControlloCentroSubCosto.Tag = SIDEstratto
                                End If
                                ImageComboCentriSubCosto.AddItem(ControlloCentroSubCosto)
                                ImageComboCentriSubCosto.SelectedIndex = 0

                            Loop

                            ' Carica il SID del centro sub-costo selezionato
                            Me.SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag

                        Else

                            ' Disabilita sia i centri sub-costo che i centri sub-sub-costo
                            ImageComboCentriSubCosto.Enabled = False
                            ImageComboCentriSubSubCosto.Enabled = False

                            ' With no second-level centres, both lower levels are locked and their
                            ' SIDs become GUID_NULLO.
                            Me.SIDCentroSubCosto = GUID_NULLO
                            Me.SIDCentroSubSubCosto = GUID_NULLO

                        End If

                        ' The reader is closed in both branches before the connection is closed.
                        .Close()

                    End With
                Else

                    ' A failed query gives up the new selection and goes back to the cost centre
                    ' the control was loaded with.
                    RipristinaCentroCostoIniziale()

                End If

                ' Chiude la connessione
                SqlConnection.Close()

            Else

                ' A failed connection leads to the same restore.
                RipristinaCentroCostoIniziale()

            End If

            ' Modifica i valori
            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Restores and locks the loaded cost centre after a failed sub-centre lookup or connection.
    ''' </summary>
    Private Sub RipristinaCentroCostoIniziale()
        ' Puts back the three cost-centre SIDs from their *Iniziale copies and reselects the
        ' matching first-level item. It adds one access-denied item, tagged with the initial
        ' second-level SID, to the sub-cost combo, which the caller has already cleared. It then
        ' locks the first two levels and leaves the third-level combo as the caller left it.
        Dim Indice As Integer
        Dim ControlloCentroSubCosto As ImageControls.ImageControlItem

        ' Ripristina la situazione iniziale sul combo
        Me.SIDCentroCosto = Me.SIDCentroCostoIniziale
        Me.SIDCentroSubCosto = Me.SIDCentroSubCostoIniziale
        Me.SIDCentroSubSubCosto = Me.SIDCentroSubSubCostoIniziale

        ' The guard stays True for every SelectedIndex change made below, so none of the handlers
        ' runs a query or calls ModificaValori until it is cleared.
        Me.FinestraInCaricamento = True
        ' Items are matched by comparing the string forms of Tag and SID. The loop does not stop
        ' at the first match, so with duplicate tags the last one is selected, and with no match
        ' the selection is left unchanged.
        For Indice = 0 To ImageComboCentriCosto.Items.Count - 1
            If ImageComboCentriCosto.Items.Item(Indice).Tag.ToString = Me.SIDCentroCosto.ToString Then
                ImageComboCentriCosto.SelectedIndex = Indice
            End If
        Next Indice
        ControlloCentroSubCosto = New ImageControls.ImageControlItem()
        ControlloCentroSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
        ControlloCentroSubCosto.Text = My.Resources.ACCESSO_NEGATO
        ControlloCentroSubCosto.Tag = Me.SIDCentroSubCosto
        ImageComboCentriSubCosto.AddItem(ControlloCentroSubCosto)
        ' The caller cleared the combo first, so the denied item is the only entry and index 0
        ' selects it.
        ImageComboCentriSubCosto.SelectedIndex = 0
        Me.FinestraInCaricamento = False
        ' The combos are disabled after the guard is cleared, so the user cannot pick again until
        ' the control is reloaded.
        ImageComboCentriCosto.Enabled = False
        ImageComboCentriSubCosto.Enabled = False
    End Sub

    ''' <summary>
    ''' Rereads the first- and second-level SIDs, then reloads the third level from
    ''' CentriSubSubCosto, filtered by organisation, cost centre and sub-centre.
    ''' </summary>
    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged

        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SIDEstratto As Guid
        Dim Indice As Integer
        Dim ControlloCentroSubCosto As ImageControls.ImageControlItem

        If Me.FinestraInCaricamento = False Then

            ' Legge il sid del centro di costo
            Me.SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag

            ' Legge il sid del centro di secondo livello
            Me.SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag

            ' Svuota il controllo del centro di terzo livello
            Me.ImageComboCentriSubSubCosto.Clear()

            ' Abilita il controllo del centro di terzo livello
            Me.ImageComboCentriSubSubCosto.Enabled = True

            ' Apre la connessione
            SqlConnection = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                SqlConnection.Open()
            Catch ex As Exception
                ErroreConnessione = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            ' A failed connection restores nothing here: the third-level combo stays empty and
            ' enabled, and ModificaValori still runs.
            If ErroreConnessione = False Then

                ' Carica la stringa di ricerca
                StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                StringaSQL = StringaSQL & " from CentriSubSubCosto"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDCentroCosto = @SIDCentroCosto"
                StringaSQL = StringaSQL & "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                StringaSQL = StringaSQL & " order by DescrizioneCentroSubSubCosto"

                ' Carica i centri sub-sub-costo di competenza
                SqlCommand = New SqlCommand(Me.StringaSQL, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)
                SqlCommand.Parameters.AddWithValue("@SIDCentroSubCosto", Me.SIDCentroSubCosto)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ErroreComando = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If ErroreComando = False Then
                    With SqlDataReader
                        If .HasRows Then
                            ' Uses the same pattern as the second level: one item per row,
                            ' GUID_SISTEMA shown with the resource text for an undefined third
                            ' level, and index 0 reselected after each add.
                            Do While .Read()

                                ' Legge il sid ed il nome del centro sub-sub-costo
                                SIDEstratto = .GetGuid(0)
                                Me.DescrizioneCentroSubSubCosto = Trim(.GetString(1))

                                ' Aggiunge un centro sub-sub-costo
                                ControlloCentroSubCosto = New ImageControls.ImageControlItem()
                                ControlloCentroSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                If SIDEstratto = GUID_SISTEMA Then
                                    ControlloCentroSubCosto.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                    ControlloCentroSubCosto.Tag = GUID_SISTEMA
                                Else
                                    ControlloCentroSubCosto.Text = Me.DescrizioneCentroSubSubCosto
                                    ControlloCentroSubCosto.Tag = SIDEstratto
                                End If
                                ImageComboCentriSubSubCosto.AddItem(ControlloCentroSubCosto)
                                ImageComboCentriSubSubCosto.SelectedIndex = 0

                            Loop

                            ' Legge il SID del centro di costo sub-sub-costo selezionato
                            Me.SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag

                        Else

                            ' Disabilita i centri sub-sub-costo
                            ImageComboCentriSubSubCosto.Enabled = False

                            ' With no third-level centres, the combo is locked and its SID becomes
                            ' GUID_NULLO.
                            Me.SIDCentroSubSubCosto = GUID_NULLO

                        End If
                        .Close()
                    End With

                Else

                    ' Ripristina la situazione iniziale sul combo
                    Me.SIDCentroCosto = Me.SIDCentroCostoIniziale
                    ' This is the inline form of the restore routine. It also clears the
                    ' second-level combo, which this handler did not empty, and marks all three
                    ' levels as access denied.
                    Me.SIDCentroSubCosto = Me.SIDCentroSubCostoIniziale
                    Me.SIDCentroSubSubCosto = Me.SIDCentroSubSubCostoIniziale

                    ' The guard keeps the reselection of the first level, and the Clear and
                    ' SelectedIndex calls on the lower combos, from triggering their handlers.
                    Me.FinestraInCaricamento = True
                    For Indice = 0 To ImageComboCentriCosto.Items.Count - 1
                        If ImageComboCentriCosto.Items.Item(Indice).Tag.ToString = Me.SIDCentroCosto.ToString Then
                            ImageComboCentriCosto.SelectedIndex = Indice
                        End If
                    Next Indice

                    ' Svuota i centri sub-costo
                    ImageComboCentriSubCosto.Clear()
                    ControlloCentroSubCosto = New ImageControls.ImageControlItem()
                    ControlloCentroSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ControlloCentroSubCosto.Text = My.Resources.ACCESSO_NEGATO
                    ControlloCentroSubCosto.Tag = Me.SIDCentroSubCosto
                    ImageComboCentriSubCosto.AddItem(ControlloCentroSubCosto)
                    ImageComboCentriSubCosto.SelectedIndex = 0

                    ' The third-level denied item carries the initial third-level SID, so that
                    ' level still holds its saved value.
                    ControlloCentroSubCosto = New ImageControls.ImageControlItem()
                    ControlloCentroSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                    ControlloCentroSubCosto.Text = My.Resources.ACCESSO_NEGATO
                    ControlloCentroSubCosto.Tag = Me.SIDCentroSubSubCosto
                    ImageComboCentriSubSubCosto.AddItem(ControlloCentroSubCosto)
                    ImageComboCentriSubSubCosto.SelectedIndex = 0
                    ' All three combos are locked after the guard is cleared, so the restored
                    ' values cannot be changed from the user interface.
                    Me.FinestraInCaricamento = False

                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Enabled = False
                End If

                ' Chiude la connessione
                SqlConnection.Close()

            End If

            ' Modifica i valori
            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Selecting a third-level centre has no dependent combo, so the handler only records the SID
    ''' and calls ModificaValori.
    ''' </summary>
    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged

        If Me.FinestraInCaricamento = False Then

            ' Carica il centro di terzo livello selezionato
            Me.SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag

            ' Modifica i valori
            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Changing the hardware type empties the producer and model combos and reloads the producers
    ''' for that type from ProduttoriHardware. Only the producer combo is re-enabled here.
    ''' </summary>
    Private Sub ImageComboTipiHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged

        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SIDEstratto As Guid
        Dim ControlloProduttoreHardware As ImageControls.ImageControlItem

        If Me.FinestraInCaricamento = False Then

            ' Legge il sid della tipologia hardware
            Me.SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag

            ' Svuota il controllo del produttore di hardware ed il modello
            Me.ImageComboProduttoriHardware.Clear()
            ' Both combos are cleared before the query so that a failure or an empty result leaves
            ' no stale producers or models.
            Me.ImageComboModelliHardware.Clear()

            ' Abilita il controllo del produttore hardware
            Me.ImageComboProduttoriHardware.Enabled = True

            ' Apre la connessione
            SqlConnection = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                SqlConnection.Open()
            Catch ex As Exception
                ErroreConnessione = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            If ErroreConnessione = False Then

                ' Carica la stringa di ricerca dei produttori di hardware
                StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
                StringaSQL = StringaSQL & " from ProduttoriHardware"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDTipoHardware = @SIDTipoHardware"
                StringaSQL = StringaSQL & " order by DescrizioneProduttore"

                ' Carica i produttori di competenza
                SqlCommand = New SqlCommand(Me.StringaSQL, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDTipoHardware", Me.SIDTipoHardware)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ErroreComando = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If ErroreComando = False Then
                    With SqlDataReader
                        If .HasRows Then
                            Do While .Read()

                                ' Legge il sid ed il nome del produttore di hardware
                                SIDEstratto = .GetGuid(0)
                                Me.DescrizioneProduttore = Trim(.GetString(1))

                                ' Aggiunge un produttore di hardware
                                ControlloProduttoreHardware = New ImageControls.ImageControlItem()
                                ' Producer items reuse the icon of the selected hardware type
                                ' instead of an icon looked up by key.
                                ControlloProduttoreHardware.Image = ImageComboTipiHardware.SelectedItem.Image
                                ' A producer whose SID is GUID_SISTEMA is shown with the resource
                                ' text for an undefined producer.
                                If SIDEstratto = GUID_SISTEMA Then
                                    ControlloProduttoreHardware.Text = My.Resources.Produttore_non_definito
                                    ControlloProduttoreHardware.Tag = GUID_SISTEMA
                                Else
                                    ControlloProduttoreHardware.Text = Me.DescrizioneProduttore
                                    ControlloProduttoreHardware.Tag = SIDEstratto
                                End If
                                ImageComboProduttoriHardware.AddItem(ControlloProduttoreHardware)
                                ' Rows are ordered by description, so resetting to index 0 after
                                ' each add leaves the alphabetically first producer selected when
                                ' its SID is read.
                                ImageComboProduttoriHardware.SelectedIndex = 0

                            Loop

                            ' Carica il SID del produttore selezionato
                            Me.SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

                        Else

                            ' Disabilita sia i produttori hardware che i modelli hardware
                            ImageComboProduttoriHardware.Enabled = False
                            ImageComboModelliHardware.Enabled = False

                            ' With no producers for the type, both producer and model are locked
                            ' and their SIDs become GUID_NULLO.
                            Me.SIDProduttoreHardware = GUID_NULLO
                            Me.SIDModelloHardware = GUID_NULLO

                        End If
                        .Close()
                    End With
                Else

                    ' A failed producer query goes back to the hardware type the control was
                    ' loaded with.
                    RipristinaTipoHardwareIniziale()
                End If

                ' Chiude la connessione
                SqlConnection.Close()

            Else

                ' A failed connection leads to the same restore.
                RipristinaTipoHardwareIniziale()

            End If

            ' Modifica i valori
            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Restores and locks the loaded hardware type after a failed producer lookup or connection.
    ''' </summary>
    Private Sub RipristinaTipoHardwareIniziale()
        ' Puts back the type, producer and model SIDs from their *Iniziale copies and reselects
        ' the matching type with the guard raised. It adds one access-denied producer item tagged
        ' with the initial producer SID, then locks the type and producer combos. The model combo
        ' was only cleared by the caller and is otherwise left as it was.
        Dim Indice As Integer
        Dim ControlloProduttoreHardware As ImageControls.ImageControlItem

        ' Ripristina la situazione iniziale sul combo
        Me.SIDTipoHardware = Me.SIDTipoHardwareIniziale
        Me.SIDProduttoreHardware = Me.SIDProduttoreHardwareIniziale
        Me.SIDModelloHardware = Me.SIDModelloHardwareIniziale

        Me.FinestraInCaricamento = True
        For Indice = 0 To ImageComboTipiHardware.Items.Count - 1
            ' Tags and SIDs are compared as strings. The last matching item wins, and with no
            ' match the previous selection stays.
            If ImageComboTipiHardware.Items.Item(Indice).Tag.ToString = Me.SIDTipoHardware.ToString Then
                ImageComboTipiHardware.SelectedIndex = Indice
            End If
        Next Indice
        ControlloProduttoreHardware = New ImageControls.ImageControlItem()
        ' The denied producer uses the unknown-forbidden icon, indexed directly rather than
        ' through IndexOfKey.
        ControlloProduttoreHardware.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        ControlloProduttoreHardware.Text = My.Resources.ACCESSO_NEGATO
        ControlloProduttoreHardware.Tag = Me.SIDProduttoreHardware
        ImageComboProduttoriHardware.AddItem(ControlloProduttoreHardware)
        ' The caller cleared the producer combo, so index 0 is the denied item just added.
        ImageComboProduttoriHardware.SelectedIndex = 0
        Me.FinestraInCaricamento = False
        ' The combos are disabled only after the guard is cleared, matching the order used for the
        ' cost centres.
        ImageComboTipiHardware.Enabled = False
        ImageComboProduttoriHardware.Enabled = False
    End Sub

End Class

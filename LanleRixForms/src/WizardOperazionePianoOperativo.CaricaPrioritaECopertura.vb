' Shows a selected support contract's status, fills the priority and coverage pickers of a wizard
' control, and shows the details of whichever entry is selected. Each method opens its own
' SqlConnection from the shared server and database settings, runs inline SQL filtered by the
' organisation id, reads rows positionally by column index, and closes the connection. The two
' loader functions keep only rows that a database function authorises for the three stored
' problem-type ids and the contract. They then select an entry and call
' VisualizzaValoriTipoPriorità or VisualizzaValoriTipoCopertura with the ids stored in that item's
' Tag, then ImpostaBottoni. The coverage details are drawn by hand as one rectangle per weekly
' period on a cloned chart bitmap through DisegnaRettangolo.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa.ModuliStampa
Imports LanleRix.IconeHardware.Icone

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

#Region " Codice Generato da Progettazione Windows Form "

#End Region

    ''' <summary>
    ''' Writes the contract's type and state into LabelTipoContratto and picks black for a usable
    ''' contract and red for an expired or exhausted one. A failed connection or query leaves the
    ''' label empty and shows no message.
    ''' </summary>
    Public Sub VisualizzaValoriContratto(ByVal SIDContratto As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim ErroreTrovato As Boolean = False
        Dim Frase As String = ""

        Dim Indice As Integer = 0
        Dim TipoContratto As TipoContrattoAssistenza = TipoContrattoAssistenza.SENZA_SCADENZA
        Dim DataScadenzaContratto As Date = DATA_DUMMY
        Dim NumeroTicketMax As Integer = 0
        Dim NumeroTicketUsati As Integer = 0

        Dim SP As New SP(ConnectionTimeOut_internal)

        'Carica dati Contratto
        LabelTipoContratto.Text = ""

        ' If Open throws, the flag skips every later step, so the label keeps the empty text it
        ' was just given.
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreTrovato = True
            Dim tmp As String = ex.Message
        End Try
        If ErroreTrovato = False Then
            Frase = "select TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati"
            Frase += "  from Contratti"
            Frase += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Frase += "    and SIDContratto = '" & SIDContratto.ToString & "'"
            Comando = New SqlCommand(Frase, Connessione)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                Dim msg As String = ex.Message
                ErroreTrovato = True
            End Try
            If ErroreTrovato = False Then
                With Reader
                    If .HasRows Then
                        ' If several rows match, each Read overwrites the locals, so only the last
                        ' row's values reach the label.
                        While .Read()
                            Indice = 0
                            TipoContratto = CType(.GetByte(Indice), TipoContrattoAssistenza)
                            Indice += 1
                            DataScadenzaContratto = .GetDateTime(Indice)
                            Indice += 1
                            NumeroTicketMax = .GetInt32(Indice)
                            Indice += 1
                            NumeroTicketUsati = .GetInt32(Indice)
                        End While

                        ' The type is tested as the raw byte 0 here, while the two later cases are
                        ' tested against enum members.
                        If CType(TipoContratto, Byte) = 0 Then
                            LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                            LabelTipoContratto.ForeColor = Color.Black
                        End If

                        If TipoContratto = TipoContrattoAssistenza.A_SCADENZA Then
                            ' Only the date parts are compared, so a contract expiring today still
                            ' counts as active. One that expired yesterday gets the red expired
                            ' text.
                            If DataScadenzaContratto.Date < DateTime.Today Then
                                LabelTipoContratto.Text = My.Resources.Il_contratto_è_scaduto & ". " & My.Resources.Data_scadenza & ": " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Il_contratto_è_attivo & ". " & My.Resources.Data_scadenza & ": " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If

                        If TipoContratto = TipoContrattoAssistenza.A_CONSUMO Then
                            ' Used tickets equal to the maximum already counts as exhausted. For
                            ' example, 10/10 is red and 9/10 is black. A maximum of 0 with 0 used
                            ' is also red.
                            If NumeroTicketUsati >= NumeroTicketMax Then
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto & ". " & My.Resources.Ticket_utilizzati & ": " & NumeroTicketUsati & "/" & NumeroTicketMax
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo & ". " & My.Resources.Ticket_utilizzati & ": " & NumeroTicketUsati & "/" & NumeroTicketMax
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If
                    End If
                    ' The reader is closed before the connection, and only on the path where
                    ' ExecuteReader succeeded.
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ImageComboTipiPriorità for the contract in two passes: first the row whose priority
    ''' id equals the contract id, then every other priority sorted by description. Only authorised
    ''' rows are kept. It returns False only when a query or the connection failed. Finding no
    ''' authorised priority still returns True, but the combo is disabled.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_ContrattiTipiPriorità(ByVal SIDContrattoSelezionato As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim ErroreTrovato As Boolean = False
        ' Frase serves both as the SQL text and as the holder of an exception message, which is
        ' shown by the MsgBox below.
        Dim Frase, Descrizione As String, SIDPriorità As Guid
        Dim OK_è_presente_almeno_una_priorità As Boolean = False

        Dim Indice As Integer = 0
        Dim Contatore As Integer = 0
        ' Starts at 0, so if the stored selected priority is not among the added items, the first
        ' item gets selected.
        Dim IndicePrioritàSelezionato As Integer = 0

        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'Carica priorità
        ImageComboTipiPriorità.Items.Clear()
        ' The combo is re-enabled on every call because a previous call may have disabled it when
        ' nothing was authorised.
        ImageComboTipiPriorità.Enabled = True
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreTrovato = True
            Frase = ex.Message
        End Try
        Dim OggettoContrattoTipoPriorità As OggettoContrattoTipoPriorità250
        If ErroreTrovato = False Then
            Dim ImageControlItem As ImageControls.ImageControlItem
            Frase = "select SIDPriorità, DescrizionePriorità,"
            ' The third column is the result of a database function given the organisation, the
            ' three problem-type ids, the contract and each row's priority id. The reader below
            ' takes it as a Boolean that decides whether the row is shown.
            Frase += "   dbo.FNTipoProblemaContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            Frase += "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "',"
            Frase += "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "',"
            Frase += "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "',"
            Frase += "         '" & SIDContrattoSelezionato.ToString & "',"
            Frase += "         SIDPriorità)"
            Frase += "  from ContrattiTipiPriorità"
            Frase += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Frase += "    and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
            'ATTENZIONE: la priorità che coincide con SIDContrattoSelezionato è la priorità fittizia per lo sconto
            Frase += "    and SIDPriorità = '" & SIDContrattoSelezionato.ToString & "'"
            Comando = New SqlCommand(Frase, Connessione)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                Frase = ex.Message
                ErroreTrovato = True
            End Try
            If ErroreTrovato = False Then
                With Reader
                    If .HasRows Then
                        While .Read()
                            Indice = 0
                            ' The column order is fixed by the select list: 0 is the id, 1 is the
                            ' description and 2 is the authorisation flag.
                            SIDPriorità = .GetGuid(Indice)
                            Indice += 1
                            ' Only this first-pass row gets the localized "default" text appended
                            ' in parentheses, which marks it apart from the sorted rows added
                            ' later.
                            Descrizione = Trim(.GetString(Indice)) & " (" & My.Resources.Predefinito & ")"
                            Indice += 1
                            ' Unauthorised rows are skipped entirely and do not advance Contatore,
                            ' so Contatore stays equal to the next combo index.
                            If .GetBoolean(Indice) = True Then
                                OK_è_presente_almeno_una_priorità = True
                                OggettoContrattoTipoPriorità = New OggettoContrattoTipoPriorità250(SIDContrattoSelezionato, SIDPriorità)
                                ImageControlItem = New ImageControls.ImageControlItem()
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = Descrizione
                                ImageControlItem.Tag = OggettoContrattoTipoPriorità
                                ImageComboTipiPriorità.AddItem(ImageControlItem)
                                ' The combo index of the previously selected priority is
                                ' remembered so that it can be restored after the rebuild. For
                                ' example, if it is the third item added, the index is 2.
                                If SIDPriorità = SIDPrioritàSelezionato_internal Then
                                    IndicePrioritàSelezionato = Contatore
                                End If
                                Contatore += 1
                            End If
                        End While
                    End If
                    ' The first reader must be closed before the second ExecuteReader on the same
                    ' connection, because a SqlConnection normally allows only one open reader at
                    ' a time.
                    .Close()
                End With
                'seconda query. la priorità fittizia viene esclusa
                Frase = "select SIDPriorità, DescrizionePriorità,"
                Frase += "   dbo.FNTipoProblemaContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                Frase += "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "',"
                Frase += "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "',"
                Frase += "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "',"
                Frase += "         '" & SIDContrattoSelezionato.ToString & "',"
                Frase += "         SIDPriorità)"
                Frase += "  from ContrattiTipiPriorità"
                Frase += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Frase += "    and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
                'ATTENZIONE: la priorità che coincide con SIDContrattoSelezionato è la priorità fittizia per lo sconto
                Frase += "    and SIDPriorità <> '" & SIDContrattoSelezionato.ToString & "'"
                ' Only this second pass is sorted, so the default entry from the first pass always
                ' stays at index 0 when it is authorised.
                Frase += "  order by DescrizionePriorità"
                Comando = New SqlCommand(Frase, Connessione)
                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As Exception
                    Frase = ex.Message
                    ErroreTrovato = True
                End Try
                If ErroreTrovato = False Then
                    With Reader
                        If .HasRows Then
                            While .Read()
                                Indice = 0
                                SIDPriorità = .GetGuid(Indice)
                                Indice += 1
                                ' The description is trimmed with no suffix, unlike the first
                                ' pass.
                                Descrizione = Trim(.GetString(Indice))
                                Indice += 1
                                If .GetBoolean(Indice) = True Then
                                    OK_è_presente_almeno_una_priorità = True
                                    OggettoContrattoTipoPriorità = New OggettoContrattoTipoPriorità250(SIDContrattoSelezionato, SIDPriorità)
                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
                                    ImageControlItem.Text = Descrizione
                                    ImageControlItem.Tag = OggettoContrattoTipoPriorità
                                    ImageComboTipiPriorità.AddItem(ImageControlItem)
                                    If SIDPriorità = SIDPrioritàSelezionato_internal Then
                                        IndicePrioritàSelezionato = Contatore
                                    End If
                                    Contatore += 1
                                End If
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If
            ' The connection is closed whether or not the queries succeeded, but only after it was
            ' opened successfully.
            Connessione.Close()
        Else
            ' A message box appears only when opening the connection failed. A failed query sets
            ' the flag silently.
            MsgBox(Frase, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        'gestione etichette tipiPriorità
        If ErroreTrovato = True Or OK_è_presente_almeno_una_priorità = False Then
            ' Clears the time labels so that no values from a previously selected priority stay
            ' visible while the combo is disabled.
            ImageComboTipiPriorità.Enabled = False
            LabelMinutiResponse.Text = ""
            LabelMinutiStartProcessing.Text = ""
            LabelMinutiFix.Text = ""
            ' ImpostaBottoni runs on both branches, after the combo state and labels have been
            ' settled.
            ImpostaBottoni()
        Else
            'Seleziono il tipo di priorità
            If IndicePrioritàSelezionato > -1 Then
                ' Setting SelectedIndex is what makes SelectedItem available on the next line.
                ImageComboTipiPriorità.SelectedIndex = IndicePrioritàSelezionato
            Else
                ImageComboTipiPriorità.SelectedIndex = 0
            End If
            ' The Tag holds the contract and priority ids set when the item was added, so the
            ' details below load for exactly that pair.
            Dim OggettoContrattoTipoPrioritàSelezionato As OggettoContrattoTipoPriorità250 = CType(ImageComboTipiPriorità.SelectedItem.Tag, OggettoContrattoTipoPriorità250)
            VisualizzaValoriTipoPriorità(OggettoContrattoTipoPrioritàSelezionato.SIDContratto, OggettoContrattoTipoPrioritàSelezionato.SIDPriorità)
            ImpostaBottoni()
        End If
        ' The result reflects only database errors, not whether any priority was found.
        Return Not ErroreTrovato

    End Function

    ''' <summary>
    ''' Fills the three time labels from the ContrattiTipiPriorità row of the given contract and
    ''' priority. The columns are read as Int16.
    ''' </summary>
    Public Sub VisualizzaValoriTipoPriorità(ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim ErroreTrovato As Boolean = False
        Dim Frase As String = ""

        Dim Indice As Integer = 0

        ' These defaults mean that a successful query with no matching row shows 0 in all three
        ' labels.
        Dim LeggiMinutiResponse As Int16 = 0
        Dim LeggiMinutiStartProcessing As Int16 = 0
        Dim LeggiMinutiFix As Int16 = 0

        Dim SP As New SP(ConnectionTimeOut_internal)

        'Carica dati TipoPriorità
        LabelMinutiResponse.Text = ""
        ' The labels are cleared first, so a connection or query failure leaves them blank rather
        ' than showing stale values.
        LabelMinutiStartProcessing.Text = ""
        LabelMinutiFix.Text = ""
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreTrovato = True
            Dim tmp As String = ex.Message
        End Try
        If ErroreTrovato = False Then
            Frase = "select MinutiResponse, MinutiStartProcessing, MinutiFix"
            Frase += "  from ContrattiTipiPriorità"
            Frase += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Frase += "    and SIDContratto = '" & SIDContratto.ToString & "'"
            Frase += "    and SIDPriorità = '" & SIDPriorità.ToString & "'"
            Comando = New SqlCommand(Frase, Connessione)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                Dim msg As String = ex.Message
                ErroreTrovato = True
            End Try
            If ErroreTrovato = False Then
                With Reader
                    If .HasRows Then
                        ' With several matching rows, the last one read wins.
                        While .Read()
                            Indice = 0
                            LeggiMinutiResponse = .GetInt16(Indice)
                            Indice += 1
                            LeggiMinutiStartProcessing = .GetInt16(Indice)
                            Indice += 1
                            LeggiMinutiFix = .GetInt16(Indice)
                        End While
                    End If
                    .Close()
                End With
                ' The Int16 values are implicitly converted to text for the labels.
                LabelMinutiResponse.Text = LeggiMinutiResponse
                LabelMinutiStartProcessing.Text = LeggiMinutiStartProcessing
                LabelMinutiFix.Text = LeggiMinutiFix
            End If
            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Works like the priority loader but for ContrattiTipiCopertura: a default row whose coverage
    ''' id equals the contract id comes first, then the other authorised coverages sorted by
    ''' description. When none is available, the chart is replaced instead of the time labels being
    ''' cleared.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_ContrattiTipiCopertura(ByVal SIDContrattoSelezionato As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim ErroreTrovato As Boolean = False
        Dim Frase, Descrizione As String, SIDCopertura As Guid
        Dim OK_è_presente_almeno_una_copertura As Boolean = False

        Dim Indice As Integer = 0
        Dim Contatore As Integer = 0
        Dim IndiceCoperturaSelezionata As Integer = 0

        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'Carica coperture
        ImageComboTipiCopertura.Items.Clear()
        ' The combo is re-enabled here because both this function and
        ' VisualizzaValoriTipoCopertura can disable it.
        ImageComboTipiCopertura.Enabled = True
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreTrovato = True
            Frase = ex.Message
        End Try
        Dim OggettoContrattoTipoCopertura As OggettoContrattoTipoCopertura250
        If ErroreTrovato = False Then
            Dim ImageControlItem As ImageControls.ImageControlItem
            Frase = "select SIDCopertura, DescrizioneCopertura,"
            ' The coverage authorisation function gets the same arguments as the priority one,
            ' with the row's coverage id last, and its Boolean result filters the rows.
            Frase += "   dbo.FNTipoProblemaContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            Frase += "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "',"
            Frase += "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "',"
            Frase += "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "',"
            Frase += "         '" & SIDContrattoSelezionato.ToString & "',"
            Frase += "         SIDCopertura)"
            Frase += "  from ContrattiTipiCopertura"
            Frase += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Frase += "    and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
            'ATTENZIONE: la copertura che coincide con SIDContrattoSelezionato è la copertura fittizia per lo sconto
            Frase += "    and SIDCopertura = '" & SIDContrattoSelezionato.ToString & "'"
            Comando = New SqlCommand(Frase, Connessione)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                Frase = ex.Message
                ErroreTrovato = True
            End Try
            If ErroreTrovato = False Then
                With Reader
                    If .HasRows Then
                        While .Read()
                            Indice = 0
                            SIDCopertura = .GetGuid(Indice)
                            Indice += 1
                            ' Only the first-pass coverage gets the localized "default" suffix.
                            Descrizione = Trim(.GetString(Indice)) & " (" & My.Resources.Predefinito & ")"
                            Indice += 1
                            If .GetBoolean(Indice) = True Then
                                OK_è_presente_almeno_una_copertura = True
                                OggettoContrattoTipoCopertura = New OggettoContrattoTipoCopertura250(SIDContrattoSelezionato, SIDCopertura)
                                ImageControlItem = New ImageControls.ImageControlItem()
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = Descrizione
                                ImageControlItem.Tag = OggettoContrattoTipoCopertura
                                ImageComboTipiCopertura.AddItem(ImageControlItem)
                                If SIDCopertura = SIDCoperturaSelezionato_internal Then
                                    IndiceCoperturaSelezionata = Contatore
                                End If
                                ' Contatore advances only for added items, so
                                ' IndiceCoperturaSelezionata matches a real combo position.
                                Contatore += 1
                            End If
                        End While
                    End If
                    ' This close is required before the second query reuses the same connection.
                    .Close()
                End With

                'seconda query. la copertura fittizia viene esclusa
                Frase = "select SIDCopertura, DescrizioneCopertura,"
                Frase += "   dbo.FNTipoProblemaContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                Frase += "         '" & SIDTipoProblema1OperazioneGoTo_internal.ToString & "',"
                Frase += "         '" & SIDTipoProblema2OperazioneGoTo_internal.ToString & "',"
                Frase += "         '" & SIDTipoProblema3OperazioneGoTo_internal.ToString & "',"
                Frase += "         '" & SIDContrattoSelezionato.ToString & "',"
                Frase += "         SIDCopertura)"
                Frase += "  from ContrattiTipiCopertura"
                Frase += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Frase += "    and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
                'ATTENZIONE: la copertura che coincide con SIDContrattoSelezionato è la copertura fittizia per lo sconto
                Frase += "    and SIDCopertura <> '" & SIDContrattoSelezionato.ToString & "'"
                ' Sorting applies only to the non-default coverages, so the default entry stays
                ' first.
                Frase += "  order by DescrizioneCopertura"
                Comando = New SqlCommand(Frase, Connessione)
                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As Exception
                    Frase = ex.Message
                    ErroreTrovato = True
                End Try
                If ErroreTrovato = False Then
                    With Reader
                        If .HasRows Then
                            While .Read()
                                Indice = 0
                                SIDCopertura = .GetGuid(Indice)
                                Indice += 1
                                ' The description is trimmed with no suffix, unlike the first
                                ' pass.
                                Descrizione = Trim(.GetString(Indice))
                                Indice += 1
                                If .GetBoolean(Indice) = True Then
                                    OK_è_presente_almeno_una_copertura = True
                                    OggettoContrattoTipoCopertura = New OggettoContrattoTipoCopertura250(SIDContrattoSelezionato, SIDCopertura)
                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
                                    ImageControlItem.Text = Descrizione
                                    ImageControlItem.Tag = OggettoContrattoTipoCopertura
                                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                                    If SIDCopertura = SIDCoperturaSelezionato_internal Then
                                        IndiceCoperturaSelezionata = Contatore
                                    End If
                                    Contatore += 1
                                End If
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If

            ' The connection is closed only when it was opened successfully.
            Connessione.Close()
        Else
            ' A message box appears only when opening the connection failed. Query errors are
            ' silent apart from the return value.
            MsgBox(Frase, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        'gestione etichette tipiCopertura
        If ErroreTrovato = True Or OK_è_presente_almeno_una_copertura = False Then
            ' With nothing authorized, the coverage combo is disabled. This branch also replaces
            ' the coverage chart with a copy of the forbidden template.
            ImageComboTipiCopertura.Enabled = False
            ' Clone gives the chart its own bitmap, so later drawing never alters the hidden
            ' template image.
            PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
            ImpostaBottoni()
        Else
            'Seleziono il tipo di copertura
            If IndiceCoperturaSelezionata > -1 Then
                ' Restores the previously selected coverage if it was found, otherwise index 0 is
                ' selected.
                ImageComboTipiCopertura.SelectedIndex = IndiceCoperturaSelezionata
            Else
                ImageComboTipiCopertura.SelectedIndex = 0
            End If
            ' The Tag carries the contract and coverage ids used to draw the chart.
            Dim OggettoContrattoTipoCoperturaSelezionato As OggettoContrattoTipoCopertura250 = CType(ImageComboTipiCopertura.SelectedItem.Tag, OggettoContrattoTipoCopertura250)
            VisualizzaValoriTipoCopertura(OggettoContrattoTipoCoperturaSelezionato.SIDContratto, OggettoContrattoTipoCoperturaSelezionato.SIDCopertura)
            ImpostaBottoni()
        End If
        ' Returns False only on a database error. An empty result still returns True.
        Return Not ErroreTrovato

    End Function

    ''' <summary>
    ''' Draws the weekly coverage chart for a contract and coverage. Each stored period, given as a
    ''' day number and start and end times, becomes a rectangle in that day's column, and its
    ''' vertical extent is proportional to the minutes of the day.
    ''' </summary>
    Private Sub VisualizzaValoriTipoCopertura(ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim Frase As String = ""
        Dim ErroreTrovato As Boolean = False

        Dim GiornoDellaSettimana As Byte = 0
        Dim OraInizio, OraFine As Date

        Dim StartingPoint As Long = 0
        Dim Scala As Double = 0
        Dim OraFinePosizione As Single = 0

        Dim StartingX_Verticale, SpostamentoX_Verticale, SpostamentoY_Settimana As Integer

        Dim RectX1, RectY1, RectX2, RectY2 As Long

        Dim SP As New SP(ConnectionTimeOut_internal)

        'Carica dati TipoCopertura
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreTrovato = True
            Dim tmp As String = ex.Message
        End Try
        If ErroreTrovato = False Then
            'Impostazioni variabili del Grafico
            StartingPoint = 15
            ' Vertically, a whole day maps onto pixel rows 15 to 83 of the template bitmap.
            Dim EndPoint As Long = 83
            StartingX_Verticale = 43 'ascissa di partenza dei rettangoli rappresentativi
            SpostamentoX_Verticale = 22 'distanza orizzontale tra un tipo giorno e l'altro
            ' This value is added to the column's left x, so it acts as the width of each
            ' rectangle. Columns start at x 43 and are 22 pixels apart.
            SpostamentoY_Settimana = 11
            ' Scala is 68 / 1440, about 0.0472 pixels per minute of a 1440-minute day.
            Scala = (EndPoint - StartingPoint) / 1440

            Frase = "Select GiornoDellaSettimana, OraInizio, OraFine"
            Frase += " from ContrattiTipiCoperturaPeriodi"
            Frase += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Frase += "   and SIDContratto = '" & SIDContratto.ToString & "'"
            Frase += "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
            ' Sorting by day and then start time draws the periods column by column, top to
            ' bottom.
            Frase += " order by GiornoDellaSettimana, OraInizio"
            Comando = New SqlCommand(Frase, Connessione)

            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreTrovato = True
                Dim tmp As String = ex.Message
            End Try

            If ErroreTrovato = False Then
                ' The old image is taken first and disposed only after the new clone is in place,
                ' so the PictureBox never holds a disposed bitmap. The fresh clone also erases the
                ' rectangles of the previous coverage.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
                With Reader
                    If .HasRows Then
                        While .Read()
                            ' The day is read as a byte, and the times as DateTime values of which
                            ' only hour and minute are used.
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)
                            Dim Int32_OraInizio As Single = OraInizio.Hour * 60 + OraInizio.Minute
                            ' The end time is converted to minutes since midnight. For example,
                            ' 17:00 becomes 1020.
                            OraFinePosizione = OraFine.Hour * 60 + OraFine.Minute
                            ' se minore della precedente ma slitta al giorno dopo allora è 1440
                            If OraFine <> OraInizio And OraFinePosizione = 0 Then
                                OraFinePosizione = 1440
                            End If
                            ' For example, a start of 08:30 is 510 minutes, and 510 × 0.0472 + 15
                            ' gives about 39.08. An end of 17:00 gives about 63.17. Assigning
                            ' these to the Long coordinates rounds them to rows 39 and 63.
                            Dim OraInizioPosizione As Single = Int32_OraInizio * Scala + StartingPoint
                            OraFinePosizione = OraFinePosizione * Scala + StartingPoint

                            ' Day 1 uses the first column. For example, day 2 gives x from 43 + 22
                            ' = 65 to 65 + 11 = 76.
                            RectX1 = StartingX_Verticale + (GiornoDellaSettimana - 1) * SpostamentoX_Verticale
                            RectY1 = OraInizioPosizione
                            RectX2 = StartingX_Verticale + (GiornoDellaSettimana - 1) * SpostamentoX_Verticale + SpostamentoY_Settimana
                            RectY2 = OraFinePosizione

                            ' Each rectangle is drawn with a magenta fill and a black border
                            ' directly onto the chart's pixels. A point outside the bitmap would
                            ' make SetPixel throw.
                            DisegnaRettangolo(PictureBoxGrafico.Image, RectX1, RectY1, RectX2, RectY2, Color.Magenta, Color.Black)

                        End While
                    End If

                    .Close()
                End With
            Else
                ' A failed period query disables the coverage combo and shows a copy of the
                ' forbidden template instead of the chart.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
            End If

            ' A failed Open leaves the chart showing whatever image it had before.
            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Paints a filled rectangle pixel by pixel with SetPixel, using the inclusive corners (x1, y1)
    ''' and (x2, y2) given in either order. Pixels on the outer rows and columns get ColoreEsterno
    ''' and the rest get ColoreInterno.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
        Dim PuntoX, PuntoY As Long
        ' The four branches only choose loop directions so that each loop runs from the smaller
        ' coordinate to the larger one. When y1 equals y2, the Else branch runs and draws a single
        ' row.
        If y1 < y2 Then
            For PuntoY = y1 To y2
                If x1 < x2 Then
                    For PuntoX = x1 To x2
                        ' A pixel is a border pixel when it lies on either vertical edge.
                        ' Otherwise it is a border pixel only on the first or last row. For
                        ' example, a 3 × 3 rectangle has just its centre pixel filled with the
                        ' interior color.
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                        Else
                            If PuntoY = y1 Or PuntoY = y2 Then
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For PuntoX = x2 To x1
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                        Else
                            If PuntoY = y1 Or PuntoY = y2 Then
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        Else
            ' This branch covers y2 < y1 and also the zero-height case y1 = y2, where every pixel
            ' of the single row is drawn in the border color.
            For PuntoY = y2 To y1
                If x1 < x2 Then
                    For PuntoX = x1 To x2
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                        Else
                            If PuntoY = y1 Or PuntoY = y2 Then
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For PuntoX = x2 To x1
                        If PuntoX = x1 Or PuntoX = x2 Then
                            SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                        Else
                            If PuntoY = y1 Or PuntoY = y2 Then
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(PuntoX, PuntoY, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub
End Class

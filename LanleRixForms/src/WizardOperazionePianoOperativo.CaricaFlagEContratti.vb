' Loads, for a wizard that builds an operative-plan operation, the level-2 and level-3 problem
' types, the authorization flags of the chosen problem type and the contracts usable with it,
' through parameterized queries on SQL Server. Each method opens its own connection from
' SP.StringaConnessione with the control's server, database and timeout, and reads rows with a
' SqlDataReader. The rows fill ImageCombo items whose Tag carries a typed object, or set flag
' fields that drive which radio buttons are enabled. Failures go into a local SwErrore flag rather
' than being rethrown, and every method calls ImpostaBottoni before returning the negation of that
' flag. The flag and contract loaders read the level 1–3 ids from the SID…OperazioneGoTo_internal
' fields, so those must be set first; the contract loader then goes on to contract display,
' priority loading and coverage loading.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills ImageComboTipiProblema2 with the level-2 problem types of the current organization
    ''' under the given level-1 type, ordered by description, and preselects the one equal to
    ''' SIDTipoProblema2Selezionato_internal. Returns True only when the connection opens, the query
    ''' runs and at least one row comes back; otherwise the level-2 and level-3 combos are disabled
    ''' and their note boxes emptied.
    ''' </summary>
    Public Function CaricaTipiProblema2NuovaOperazioneGoTo(ByVal SIDTipoProblema1 As Guid) As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim Comando_SQL As String
        Dim SIDTipoProblema2 As Guid
        Dim DescrizioneTipoProblema2 As String
        Dim NoteTipoProblema2 As String
        Dim Stringa As String = ""
        Dim k As Integer
        Dim i As Integer = 0
        Dim NewOggettoTipoProblema2 As OggettoTipoProblema
        Dim iOggettoComboItem As LanleRix.ImageControls.ImageControlItem
        Dim SP As LanleRix.StoredProcedures.SP
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim IndexItemSelezionato As Integer = 0

        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Both combos are emptied because level-3 entries belong to a level-2 choice, and level-3
        ' items from a previous level-2 list would otherwise survive the reload.
        ImageComboTipiProblema2.Items.Clear()
        ImageComboTipiProblema3.Items.Clear()

        '*** Connessione a database
        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' A failed Open is not rethrown: SwErrore skips the query, and the method ends in the
        ' disabled-combo branch below and returns False.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            Stringa = ex.Message
        End Try
        If SwErrore = False Then
            '*** Carica dati sezione per l'utente
            Comando_SQL = "select SIDTipoProblema2, DescrizioneTipoProblema2, NoteTipoProblema2"
            Comando_SQL += "  from TipiProblema2"
            Comando_SQL += "  where SIDOrganizzazione = @SIDOrganizzazione"
            Comando_SQL += "    and SIDTipoProblema1 = @SIDTipoProblema1"
            Comando_SQL += "  order by DescrizioneTipoProblema2"
            ' Both filters go in as parameters, so the organization comes from
            ' SIDOrganizzazione_internal and the level-1 id from the argument, not from the combo
            ' state.
            Comando = New SqlClient.SqlCommand(Comando_SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Try
                Dati = Comando.ExecuteReader()
            Catch ex As Exception
                Stringa = ex.Message
                SwErrore = True
            End Try

            If SwErrore = False Then
                With Dati
                    ' An empty result counts as an error, so a level-1 type with no level-2
                    ' children disables the chain instead of leaving an empty, enabled combo.
                    If .HasRows Then
                        While .Read()
                            ' k walks the columns in SELECT order: 0 is the id, 1 the description,
                            ' 2 the notes. Reordering the query needs the same change here.
                            k = 0
                            SIDTipoProblema2 = .GetGuid(k) : k += 1
                            DescrizioneTipoProblema2 = Trim(.GetString(k)) : k += 1
                            NoteTipoProblema2 = Trim(.GetString(k)) : k += 1
                            ' The item object carries the level-1 and level-2 ids, GUID_NULLO in
                            ' the third id position and empty strings for the texts this level
                            ' does not supply. It travels in the item's Tag, so handlers can read
                            ' the ids back from the selected item.
                            NewOggettoTipoProblema2 = New OggettoTipoProblema(SIDTipoProblema1, SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "", "", NoteTipoProblema2, "")
                            iOggettoComboItem = New LanleRix.ImageControls.ImageControlItem
                            iOggettoComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                            iOggettoComboItem.Text = NewOggettoTipoProblema2.DescrizioneTipoProblema2
                            iOggettoComboItem.Tag = NewOggettoTipoProblema2
                            ImageComboTipiProblema2.AddItem(iOggettoComboItem)

                            ' i counts the items added so far, so it equals the combo index of the
                            ' current row. For example, with rows A, B and C and the stored
                            ' selection on B, IndexItemSelezionato becomes 1. When nothing
                            ' matches, it keeps its initial 0 and the first item is chosen.
                            If SIDTipoProblema2 = SIDTipoProblema2Selezionato_internal Then
                                IndexItemSelezionato = i
                            End If

                            i += 1
                        End While
                    Else
                        SwErrore = True
                    End If
                    .Close()
                End With
                Dati = Nothing
            End If
            ' This is reached whether the query worked or not, so the connection opened above is
            ' closed on every path that opened it.
            Connessione.Close()
            '*** Libera e distruge l'oggetto
            Connessione = Nothing
            Comando = Nothing

        End If
        ' On failure the note boxes of both levels are cleared as well, since they would otherwise
        ' describe items that are no longer listed.
        If SwErrore = True Then
            ImageComboTipiProblema2.Enabled = False
            ImageComboTipiProblema3.Enabled = False
            TextBoxNoteTipoProblema2.Text = ""
            TextBoxNoteTipoProblema3.Text = ""
            ImpostaBottoni()
        Else
            ImageComboTipiProblema2.Enabled = True
            ImageComboTipiProblema3.Enabled = True
            ' The index found in the loop picks the level-2 item shown. The level-3 combo is only
            ' enabled here, not filled.
            If IndexItemSelezionato > -1 Then
                ImageComboTipiProblema2.SelectedIndex = IndexItemSelezionato
            Else
                ImageComboTipiProblema2.SelectedIndex = 0
            End If
            ImpostaBottoni()
        End If

        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Same flow as the level-2 loader, one level down: lists the level-3 types under the given
    ''' level-1 and level-2 pair and preselects SIDTipoProblema3Selezionato_internal. It returns
    ''' False on a connection or query failure, or when the pair has no level-3 children. Only the
    ''' level-3 combo and note box are cleared or disabled, so the level-2 selection stays as it is.
    ''' </summary>
    Public Function CaricaTipiProblema3NuovaOperazioneGoTo(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid) As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim Comando_SQL As String
        Dim SIDTipoProblema3 As Guid
        Dim DescrizioneTipoProblema3 As String
        Dim NoteTipoProblema3 As String
        Dim Stringa As String = ""
        Dim k As Integer
        Dim i As Integer = 0
        Dim NewOggettoTipoProblema3 As OggettoTipoProblema
        Dim iOggettoComboItem As LanleRix.ImageControls.ImageControlItem
        Dim SP As LanleRix.StoredProcedures.SP
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim IndexItemSelezionato As Integer = 0

        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Only the level-3 list is reset here; the level-2 list, which supplies the arguments, is
        ' left untouched.
        ImageComboTipiProblema3.Items.Clear()

        '*** Connessione a database
        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            Stringa = ex.Message
        End Try
        If SwErrore = False Then
            '*** Carica dati sezione per l'utente
            Comando_SQL = "select SIDTipoProblema3, DescrizioneTipoProblema3, NoteTipoProblema3"
            Comando_SQL += "  from TipiProblema3"
            Comando_SQL += "  where SIDOrganizzazione = @SIDOrganizzazione"
            ' Level-3 rows are matched on both parent ids together with the organization, which
            ' keeps the list within one branch of the three-level hierarchy.
            Comando_SQL += "    and SIDTipoProblema1 = @SIDTipoProblema1"
            Comando_SQL += "    and SIDTipoProblema2 = @SIDTipoProblema2"
            Comando_SQL += "  order by DescrizioneTipoProblema3"
            Comando = New SqlClient.SqlCommand(Comando_SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            Try
                Dati = Comando.ExecuteReader()
            Catch ex As Exception
                Stringa = ex.Message
                SwErrore = True
            End Try

            If SwErrore = False Then
                With Dati
                    If .HasRows Then
                        While .Read()
                            k = 0
                            SIDTipoProblema3 = .GetGuid(k) : k += 1
                            DescrizioneTipoProblema3 = Trim(.GetString(k)) : k += 1
                            NoteTipoProblema3 = Trim(.GetString(k)) : k += 1
                            ' All three ids are known at this level. The description and notes
                            ' fill the level-3 text positions, while the level-2 text positions
                            ' stay empty.
                            NewOggettoTipoProblema3 = New OggettoTipoProblema(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, "", "", DescrizioneTipoProblema3, "", "", NoteTipoProblema3)

                            iOggettoComboItem = New LanleRix.ImageControls.ImageControlItem
                            iOggettoComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                            iOggettoComboItem.Text = NewOggettoTipoProblema3.DescrizioneTipoProblema3
                            iOggettoComboItem.Tag = NewOggettoTipoProblema3
                            ImageComboTipiProblema3.AddItem(iOggettoComboItem)

                            ' Same index bookkeeping as in the level-2 loader: the stored level-3
                            ' selection is found by id, and with no match the item at index 0 is
                            ' selected.
                            If SIDTipoProblema3 = SIDTipoProblema3Selezionato_internal Then
                                IndexItemSelezionato = i
                            End If

                            i += 1
                        End While
                    Else
                        ' No rows means the chosen level-2 type has no level-3 entries, so the
                        ' combo is disabled and the method reports failure.
                        SwErrore = True
                    End If
                    .Close()
                End With
                Dati = Nothing
            End If
            Connessione.Close()
            '*** Libera e distruge l'oggetto
            Connessione = Nothing
            Comando = Nothing
        End If

        ' Failure leaves the level-2 combo enabled, so the user can pick another level-2 type and
        ' this list can be reloaded.
        If SwErrore = True Then
            ImageComboTipiProblema3.Enabled = False
            TextBoxNoteTipoProblema3.Text = ""
            ImpostaBottoni()
        Else
            ImageComboTipiProblema3.Enabled = True
            If IndexItemSelezionato > -1 Then
                ImageComboTipiProblema3.SelectedIndex = IndexItemSelezionato
            Else
                ImageComboTipiProblema3.SelectedIndex = 0
            End If
            ImpostaBottoni()
        End If

        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Reads the eight authorization flags of the problem type identified by the three
    ''' SID…OperazioneGoTo_internal fields and stores them in the Sw…_internal fields. From these
    ''' flags it decides which contract, support-group and object radio buttons are enabled and
    ''' which are checked. Returns False if the connection or query fails, if no TipiProblema3 row
    ''' matches the ids, or if no object kind remains selectable; in the last case it also shows a
    ''' critical message.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_Flags() As Boolean
        Dim i As Integer = 0
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim Comando_SQL As String = ""
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SwErrore As Boolean = False
        Dim Stringa As String

        'Questo codice deve risultare identico su tutti i file WizardOperazionePianoOperativo

        '*** Connessione a database
        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            Stringa = ex.Message
        End Try
        If SwErrore = False Then
            ' Each selected column is a scalar SQL function evaluated on the TipiProblema3 row of
            ' the three ids. One round trip therefore returns all eight flags as bit values, which
            ' are read below with GetBoolean.
            Comando_SQL = "select dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Comando_SQL += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoConContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Comando_SQL += "   dbo.FNTipoProblemaAutorizzazionePerContrattoPredefinitoSuOggetto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Comando_SQL += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Comando_SQL += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Comando_SQL += "   dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Comando_SQL += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Comando_SQL += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
            Comando_SQL += " from TipiProblema3"
            Comando_SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando_SQL += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Comando_SQL += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            Comando_SQL += "   and SIDTipoProblema3 = @SIDTipoProblema3"
            Comando = New SqlClient.SqlCommand(Comando_SQL, Connessione)
            ' The three type ids come from fields, not from arguments, so the GoTo ids must be
            ' assigned before this call. With stale ids, the flags of a different problem type are
            ' loaded.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1OperazioneGoTo_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2OperazioneGoTo_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3OperazioneGoTo_internal)
            Try
                Dati = Comando.ExecuteReader()
            Catch ex As Exception
                'Errore
                SwErrore = True
                Stringa = ex.Message
            End Try

            If SwErrore = False Then
                With Dati
                    If .HasRows = True Then
                        'Posiziona sul primo risultato
                        .Read()

                        ' i indexes the eight columns in SELECT order, so the order of the
                        ' GetBoolean calls must match the order of the functions in the query, or
                        ' flags land in the wrong fields. Only the first row is read, even if more
                        ' match.
                        i = 0
                        SwUtilizzabileSenzaContratto_internal = .GetBoolean(i) : i += 1
                        SwUtilizzabileConContratto_internal = .GetBoolean(i) : i += 1
                        SwAutorizzaContrattoPredefinitoSuOggetto_internal = .GetBoolean(i) : i += 1

                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = .GetBoolean(i) : i += 1

                        SwAutorizzatoPerServiziEnterprise_internal = .GetBoolean(i) : i += 1
                        SwAutorizzatoPerPostazioni_internal = .GetBoolean(i) : i += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal = .GetBoolean(i) : i += 1
                        SwAutorizzatoPerOggettiHardware_internal = .GetBoolean(i) : i += 1
                    Else
                        ' A missing row is reported with the "object does not exist" resource
                        ' text, and all flag fields keep their previous values.
                        SwErrore = True
                        Stringa = My.Resources.L_oggetto_non_esiste
                    End If
                    .Close()
                End With 'Dati
                Dati = Nothing

                ' The "no contract" radio follows the without-contract flag and the "specific
                ' contract" radio follows the with-contract flag. The "default contract on object"
                ' radio needs both the with-contract flag and its own flag, so it is disabled
                ' whenever contracts are not usable at all.
                If SwErrore = False Then 'Tutto OK
                    If SwUtilizzabileSenzaContratto_internal = True Then
                        Me.RadioButtonSceltaContrattoNessunContratto.Enabled = True
                    Else
                        Me.RadioButtonSceltaContrattoNessunContratto.Enabled = False
                    End If

                    If SwUtilizzabileConContratto_internal = True Then
                        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Enabled = True
                        If SwAutorizzaContrattoPredefinitoSuOggetto_internal = True Then
                            Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled = True
                        Else
                            Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled = False
                        End If

                    Else
                        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled = False
                        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Enabled = False
                    End If


                    'Imposta lo stato di abilitazione del controllo in base all'esistenza di contratti
                    'utilizzabili per assegnazione
                    'Imposta valore site del controllo in base agli elementi abilitati
                    If Me.RadioButtonSceltaContrattoNessunContratto.Enabled = True Then
                        ' The checked contract option follows a fixed priority among the enabled
                        ' ones: no contract, then the object's default contract, then a specific
                        ' contract. For example, without=False, with=True and default=True check
                        ' the default-contract radio. With all three radios disabled nothing is
                        ' checked here, and the previous check stays.
                        Me.RadioButtonSceltaContrattoNessunContratto.Checked = True
                    Else
                        If Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled = True Then
                            Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Checked = True
                        Else
                            If Me.RadioButtonSceltaContrattoSpecificaUnContratto.Enabled = True Then
                                Me.RadioButtonSceltaContrattoSpecificaUnContratto.Checked = True
                            End If
                        End If
                    End If

                    ' Only the "default support group" radio depends on a flag; the "specific
                    ' support group" radio keeps whatever Enabled state it already has.
                    If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = True Then
                        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Enabled = True
                    Else
                        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Enabled = False
                    End If

                    'Imposta lo stato di abilitazione del controllo in base all'esistenza di gruppi supporto
                    'utilizzabili per assegnazione
                    'Imposta valore site del controllo in base agli elementi abilitati
                    If Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Enabled = True Then
                        ' Same priority as for contracts: the default group wins when allowed;
                        ' otherwise the specific group is checked if enabled; otherwise the checks
                        ' are left untouched.
                        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Checked = True
                    Else
                        If Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Enabled = True Then
                            Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked = True
                        End If
                    End If

                    ' The "default object" radio depends on the kind of object the operation group
                    ' works on. For OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO it is unchecked and
                    ' disabled, and for the other three listed kinds it is enabled only when that
                    ' kind's flag allows it. A kind not listed in the Select leaves the radio as
                    ' it was.
                    Select Case TipoOggettoGruppoOggettiPianoOperativo_internal
                        Case TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
                            Me.RadioButtonSceltaOggettoOggettoPredefinito.Checked = False
                            Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = False
                        Case TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
                            ' Hardware objects are allowed through either flag, direct hardware or
                            ' hardware contained in workstations. For example, hardware=False with
                            ' contained=True still enables the radio.
                            If SwAutorizzatoPerOggettiHardware_internal = True Or _
                               SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal = True Then
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = True
                            Else
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Checked = False
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = False
                            End If
                        Case TipoOggettoOperazionePianoOperativo.POSTAZIONE
                            If SwAutorizzatoPerPostazioni_internal = True Then
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = True
                            Else
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Checked = False
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = False
                            End If
                        Case TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE
                            If SwAutorizzatoPerServiziEnterprise_internal = True Then
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = True
                            Else
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Checked = False
                                Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = False
                            End If
                    End Select

                    'Imposta lo stato site del controllo RadioButtonSceltaOggettoServizioEnterprise
                    If SwAutorizzatoPerServiziEnterprise_internal = True Then
                        ' Each explicit object-kind radio is driven by its flag alone. When it is
                        ' disabled, it is also unchecked and its panel and browse button are
                        ' hidden, so a disabled kind cannot stay selected. Enabling does not make
                        ' the panel or button visible again.
                        Me.RadioButtonSceltaOggettoServizioEnterprise.Enabled = True
                    Else
                        Me.RadioButtonSceltaOggettoServizioEnterprise.Checked = False
                        Me.RadioButtonSceltaOggettoServizioEnterprise.Enabled = False
                        Me.PanelServizioEnterprise.Visible = False
                        Me.ButtonSfogliaServizioEnterprise.Visible = False
                    End If

                    'Imposta lo stato site del controllo RadioButtonSceltaOggettoPostazione
                    If SwAutorizzatoPerPostazioni_internal = True Then
                        Me.RadioButtonSceltaOggettoPostazione.Enabled = True
                    Else
                        Me.RadioButtonSceltaOggettoPostazione.Checked = False
                        Me.RadioButtonSceltaOggettoPostazione.Enabled = False
                        Me.PanelPostazione.Visible = False
                        Me.ButtonSfogliaPostazione.Visible = False
                    End If

                    'Imposta lo stato site del controllo RadioButtonSceltaOggettoOggettoHardware
                    If SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal = True Or _
                        SwAutorizzatoPerOggettiHardware_internal = True Then
                        ' The hardware radio uses the same either-flag rule as the hardware case
                        ' of the Select above.
                        Me.RadioButtonSceltaOggettoOggettoHardware.Enabled = True
                    Else
                        Me.RadioButtonSceltaOggettoOggettoHardware.Checked = False
                        Me.RadioButtonSceltaOggettoOggettoHardware.Enabled = False
                        Me.PanelOggettoHardware.Visible = False
                        Me.ButtonSfogliaOggettoHardware.Visible = False
                    End If

                    ' With all four object options disabled, the operation has no selectable
                    ' target. Every option is unchecked, every panel and browse button hidden and
                    ' the user warned, and the method returns False even though the flags loaded.
                    If (Me.RadioButtonSceltaOggettoOggettoPredefinito.Enabled = False And Me.RadioButtonSceltaOggettoServizioEnterprise.Enabled = False And Me.RadioButtonSceltaOggettoPostazione.Enabled = False And Me.RadioButtonSceltaOggettoOggettoHardware.Enabled = False) Then
                        Me.RadioButtonSceltaOggettoOggettoPredefinito.Checked = False
                        Me.PanelOggettoPredefinito.Visible = False
                        Me.RadioButtonSceltaOggettoServizioEnterprise.Checked = False
                        Me.PanelServizioEnterprise.Visible = False
                        Me.ButtonSfogliaServizioEnterprise.Visible = False
                        Me.RadioButtonSceltaOggettoPostazione.Checked = False
                        Me.PanelPostazione.Visible = False
                        Me.ButtonSfogliaPostazione.Visible = False
                        Me.RadioButtonSceltaOggettoOggettoHardware.Checked = False
                        Me.PanelOggettoHardware.Visible = False
                        Me.ButtonSfogliaOggettoHardware.Visible = False

                        MsgBox(My.Resources.Nessun_tipo_di_oggetto_può_essere_selezionato_per_questo_tipo_di_problema, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        SwErrore = True
                    End If

                End If 'Fine Tutto OK
            End If 'If SwErrore = False
            ' Closed only on the path where Open succeeded; nothing below uses the connection.
            Connessione.Close()
            Connessione = Nothing
            Comando = Nothing
        End If 'If SwErrore = False

        'Aggiorna stato operazione per l'utente
        ImpostaBottoni()

        ' ImpostaBottoni above is called on every path, failure included, before the result is
        ' returned.
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Fills ImageComboContratti with the contracts that FNTipoProblemaContrattoAutorizzato allows
    ''' for the problem type in the GoTo fields: first the system contract GUID_SISTEMA, labelled as
    ''' the default, then the others ordered by description. Contracts that are not authorized are
    ''' skipped. With at least one listed, it selects SIDContrattoSelezionato_internal or the first
    ''' item and loads that contract's values, priorities and coverage types. Otherwise it warns
    ''' once and shows the "not available" panel in specific-contract mode. Returns False only on
    ''' connection or query failure.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_Contratti() As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim Comando_SQL As String = ""
        Dim Stringa As String = ""
        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String
        Dim SwAutorizzatoPerAssegnazione As Boolean
        Dim Counter As Integer
        Dim i As Integer = 0
        Dim IndexItemSelezionato As Integer = 0
        Dim iOggettoComboItem As LanleRix.ImageControls.ImageControlItem
        Dim SP As LanleRix.StoredProcedures.SP
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The at-least-one flag is reset before loading because both queries only ever set it to
        ' True. Without the reset, a previous load could mask an empty list.
        SwAlmenoUnContrattoAutorizzato_internal = False
        ImageComboContratti.Items.Clear()
        ' The combo is enabled up front, and nothing in this method disables it; emptiness is
        ' signalled through the panels below instead.
        ImageComboContratti.Enabled = True
        '*** Connessione a database
        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            Stringa = ex.Message
        End Try

        If SwErrore = False Then
            ' The first query fetches only the system contract by id, so it ends up first in the
            ' combo regardless of where its description would sort.
            Comando_SQL = "select SIDContratto, DescrizioneContratto,"
            Comando_SQL += "   dbo.FNTipoProblemaContrattoAutorizzato(@SIDOrganizzazione,"
            Comando_SQL += "         @SIDTipoProblema1,"
            Comando_SQL += "         @SIDTipoProblema2,"
            Comando_SQL += "         @SIDTipoProblema3,"
            Comando_SQL += "         SIDContratto)"
            Comando_SQL += "  from Contratti"
            Comando_SQL += "  where SIDOrganizzazione = @SIDOrganizzazione"
            Comando_SQL += "    and SIDContratto = @SIDContrattoSistema"

            Comando = New SqlClient.SqlCommand(Comando_SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1OperazioneGoTo_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2OperazioneGoTo_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3OperazioneGoTo_internal)
            ' The function gets the organization and the three type ids as parameters and the
            ' contract id from each row, so the third column says, contract by contract, whether
            ' this problem type may use it.
            Comando.Parameters.AddWithValue("@SIDContrattoSistema", GUID_SISTEMA)
            Try
                Dati = Comando.ExecuteReader()
            Catch ex As Exception
                Stringa = ex.Message
                SwErrore = True
            End Try
            If SwErrore = False Then
                With Dati
                    'Poichè il primo risultato restituito può essere considerato la configurazione globale,
                    'viene presa nota di tale risultato e successivamente contrassegnato con un testo differente.
                    If .HasRows Then
                        ' At most one row is read here, since the filter is on a single contract
                        ' id. Counter follows the column order: id, description, authorization
                        ' flag.
                        .Read()
                        Counter = 0
                        SIDContratto = .GetGuid(Counter) : Counter += 1
                        DescrizioneContratto = Trim(.GetString(Counter)) : Counter += 1
                        SwAutorizzatoPerAssegnazione = .GetBoolean(Counter) : Counter += 1
                        ' The system contract gets the Predefinito resource text in parentheses,
                        ' and the marked text is what both the item and its Tag carry.
                        If SIDContratto = GUID_SISTEMA Then
                            DescrizioneContratto += " (" & My.Resources.Predefinito & ")"
                        End If
                        ' A system contract that is not authorized is left out, so the list may
                        ' start with an ordinary contract.
                        If SwAutorizzatoPerAssegnazione = True Then
                            SwAlmenoUnContrattoAutorizzato_internal = True
                            iOggettoComboItem = New LanleRix.ImageControls.ImageControlItem
                            iOggettoComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                            iOggettoComboItem.Text = DescrizioneContratto
                            iOggettoComboItem.Tag = New OggettoContratto350(GUID_NULLO, SIDContratto, DescrizioneContratto, 0, DATA_DUMMY, 0, 0)
                            ImageComboContratti.AddItem(iOggettoComboItem)

                            ' i is shared by both queries and grows only when an item is added, so
                            ' it stays equal to the combo index across the two result sets. For
                            ' example, the system contract goes to index 0 and contracts X and Y
                            ' to 1 and 2; a stored selection on Y gives IndexItemSelezionato = 2.
                            If SIDContratto = SIDContrattoSelezionato_internal Then
                                IndexItemSelezionato = i
                            End If

                            i += 1
                        End If
                    End If
                    .Close()
                End With 'Dati
                Dati = Nothing

                '*** Carica dati sezione per l'utente
                Comando_SQL = "select SIDContratto, DescrizioneContratto,"
                Comando_SQL += "   dbo.FNTipoProblemaContrattoAutorizzato(@SIDOrganizzazione,"
                Comando_SQL += "         @SIDTipoProblema1,"
                Comando_SQL += "         @SIDTipoProblema2,"
                Comando_SQL += "         @SIDTipoProblema3,"
                Comando_SQL += "         SIDContratto)"
                Comando_SQL += "  from Contratti"
                Comando_SQL += "  where SIDOrganizzazione = @SIDOrganizzazione"
                ' The second query takes every other contract of the organization; the <> keeps
                ' the system contract from appearing twice.
                Comando_SQL += "    and SIDContratto <> @SIDContrattoSistema"
                Comando_SQL += "  order by DescrizioneContratto"

                ' A new command is built on the same connection, which works because the first
                ' reader was already closed above.
                Comando = New SqlClient.SqlCommand(Comando_SQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1OperazioneGoTo_internal)
                Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2OperazioneGoTo_internal)
                Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3OperazioneGoTo_internal)
                Comando.Parameters.AddWithValue("@SIDContrattoSistema", GUID_SISTEMA)
                Try
                    Dati = Comando.ExecuteReader()
                Catch ex As Exception
                    Stringa = ex.Message
                    SwErrore = True
                End Try
                If SwErrore = False Then
                    With Dati
                        If .HasRows Then
                            While .Read()
                                Counter = 0
                                SIDContratto = .GetGuid(Counter) : Counter += 1
                                DescrizioneContratto = Trim(.GetString(Counter)) : Counter += 1
                                ' No Counter increment follows the last column, because Counter is
                                ' reset at the start of each row.
                                SwAutorizzatoPerAssegnazione = .GetBoolean(Counter)
                                If SwAutorizzatoPerAssegnazione = True Then
                                    SwAlmenoUnContrattoAutorizzato_internal = True
                                    iOggettoComboItem = New LanleRix.ImageControls.ImageControlItem
                                    iOggettoComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                    iOggettoComboItem.Text = DescrizioneContratto
                                    iOggettoComboItem.Tag = New OggettoContratto350(GUID_NULLO, SIDContratto, DescrizioneContratto, 0, DATA_DUMMY, 0, 0)
                                    ImageComboContratti.AddItem(iOggettoComboItem)

                                    If SIDContratto = SIDContrattoSelezionato_internal Then
                                        IndexItemSelezionato = i
                                    End If

                                    i += 1
                                End If
                            End While
                        End If
                        .Close()
                    End With 'Dati
                    Dati = Nothing
                End If
            End If

            ' Closed after both queries on every path where Open succeeded, including a failed
            ' second query.
            Connessione.Close()
            '*** Libera e distruge l'oggetto
            Connessione = Nothing
            Comando = Nothing
        Else
            'Non è riuscito a collegarsi al database
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' A failure and an empty authorized list take the same branch. After a connection failure
        ' the user therefore sees the exception message and then, unless it was already shown, the
        ' no-contract warning.
        If SwErrore = True Or SwAlmenoUnContrattoAutorizzato_internal = False Then
            ' The flag is set before the MsgBox, so the warning appears once, and later reloads
            ' stay silent while the flag remains True.
            If SwAvvisoNessunContrattoUtilizzabileGiàVisualizzato_internal = False Then
                SwAvvisoNessunContrattoUtilizzabileGiàVisualizzato_internal = True
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' The specific-contract panel is hidden on every path of this branch. The "not
            ' available" panel replaces it only in specific-contract mode, so other modes show
            ' neither panel.
            If Me.RadioButtonSceltaContrattoSpecificaUnContratto.Checked = True Then
                Me.PanelContenitoreContrattoSpecifico.Visible = False
                Me.PanelContenitoreContrattoSpecificoNonDisponibile.Visible = True
            Else
                Me.PanelContenitoreContrattoSpecifico.Visible = False
                Me.PanelContenitoreContrattoSpecificoNonDisponibile.Visible = False
            End If

            'Aggiorna stato operazione per l'utente
            ImpostaBottoni()
        Else
            ' With contracts available, the specific-contract panel follows the specific-contract
            ' radio: shown when it is checked, with both panels hidden otherwise.
            If Me.RadioButtonSceltaContrattoSpecificaUnContratto.Checked = True Then
                Me.PanelContenitoreContrattoSpecifico.Visible = True
                Me.PanelContenitoreContrattoSpecificoNonDisponibile.Visible = False
            Else
                Me.PanelContenitoreContrattoSpecifico.Visible = False
                Me.PanelContenitoreContrattoSpecificoNonDisponibile.Visible = False
            End If

            ' The combo holds at least one item here, because the at-least-one flag is only set
            ' while adding an item. When no match moved the index from 0, the first contract is
            ' selected, which is the system contract whenever it is authorized.
            If IndexItemSelezionato > -1 Then
                ImageComboContratti.SelectedIndex = IndexItemSelezionato
            Else
                ImageComboContratti.SelectedIndex = 0
            End If

            ' The Tag is read back as the OggettoContratto350 built while loading, and its
            ' SIDContratto drives the three follow-up loads. The selection must be set first,
            ' because SelectedItem is what supplies the contract.
            Dim NewOggettoContratto As OggettoContratto350 = ImageComboContratti.SelectedItem.Tag
            'Visualizza valori contratto
            VisualizzaValoriContratto(NewOggettoContratto.SIDContratto)

            'Carica priorità
            Call CaricaDatiAutorizzatiPerTipoProblema_ContrattiTipiPriorità(NewOggettoContratto.SIDContratto)

            'Carico tipi copertura
            Call CaricaDatiAutorizzatiPerTipoProblema_ContrattiTipiCopertura(NewOggettoContratto.SIDContratto)

            'Aggiorna stato operazione per l'utente
            ImpostaBottoni()
        End If

        ' The result is also True when no contract was authorized; an empty list shows only
        ' through SwAlmenoUnContrattoAutorizzato_internal and the panels.
        Return Not SwErrore

    End Function


End Class

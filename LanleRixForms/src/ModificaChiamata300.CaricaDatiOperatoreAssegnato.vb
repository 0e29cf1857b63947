' Loads and shows the assignment data of one call, identified by organization, reference year and
' call number: its support group, assignment date, the logins and description of the operators
' involved, and a combo of the support groups available. It also handles the suspend, reactivate
' and close buttons. CaricaDatiOperatoreAssegnato opens one connection and works in three phases
' in a fixed order: the assignment row, then the operator description (only when an assignment
' date was read), then the group list. The group list's selected entry is the one whose identifier
' matches the SIDGruppoSupporto set in the first phase. Each lookup tries the history table and
' then three views in turn, moving on only when a query throws, and falls back to the closed-calls
' view when a query runs but returns no row. The button handlers call a dialog or a
' stored-procedure wrapper and, on success, raise ValoriGiàModificati and reload the affected
' sections through the Carica* methods.
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

Partial Public Class ModificaChiamata300
    Inherits UserControl

#Region "Dichiarazioni"

#Region "Eventi"

#End Region

#Region "Variabili"

#End Region

#Region "Assegnazione chiamata"
#End Region

#Region "Sospensione e gruppo di supporto"
#End Region

#Region "Controlli"
#End Region

#End Region


    ''' <summary>
    ''' Rebuilds the assignment labels and the support-group combo from the database. Results are
    ''' kept in the members SIDGruppoSupporto, DataAssegnazione, LoginOperatoreAssegnazione,
    ''' LoginOperatoreAssegnato and DescrizioneOperatoreAssegnato, and later phases read them: the
    ''' description phase tests DataAssegnazione, and the combo selection compares against
    ''' SIDGruppoSupporto. A failing ExecuteReader is caught and turned into a fallback query or an
    ''' access-denied display instead of an error dialog.
    ''' </summary>
    Private Sub CaricaDatiOperatoreAssegnato()

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        ' Set only when opening the connection fails; it gates every query, so without a
        ' connection only the combo clearing and the button disabling take effect.
        Dim ErroreGenerico As Boolean
        ' Reused for whichever query is being tried: it is reset before each new attempt, so after
        ' a fallback chain it is True only if every query in that chain threw.
        Dim ErroreTabella As Boolean

        ' Holds the last caught exception message: failures overwrite it, while the closed-calls
        ' retries append to it after " - ". It is shown to the user only for a connection failure.
        Dim MessaggioErrore As String

        Dim CommandTextGruppiSupporto As String
        Dim CommandText1 As String
        Dim CommandText2 As String
        Dim CommandText3 As String
        Dim CommandText4 As String

        ' Becomes True just before the fourth query of a chain runs, so an empty result from the
        ' closed-calls view is not looked up again in that same view. It is never reset inside the
        ' method.
        Dim OperatoreNonTrovato As Boolean
        ' Becomes True when a query from the first three sources ran but returned no row; it
        ' triggers one extra run of CommandText4. It is not reset between the first and second
        ' phase, so a True left by the first phase also sends the description phase to the
        ' closed-calls view.
        Dim CercareNelleChiuse As Boolean

        MessaggioErrore = ""
        CommandTextGruppiSupporto = ""
        CommandText1 = ""
        CommandText2 = ""
        CommandText3 = ""
        CommandText4 = ""

        OperatoreNonTrovato = False
        CercareNelleChiuse = False

        ' rendi disponibile il bottone Assegna Chiamata (lo ripristino sempre perchè potrebbe essere stato disabilitato in precedenza)
        ButtonAssegnaChiamata.Enabled = True

        Dim Identificatore As Guid
        Dim ImageItem As ImageControlItem
        ' IndiceCorrente tracks the combo position of the next added item.
        ' IndiceGruppoSupportoSelezionato starts at 0, so the first entry is selected when the
        ' call's group is not among the loaded ones.
        Dim IndiceCorrente As Integer
        Dim IndiceGruppoSupportoSelezionato As Integer

        IndiceGruppoSupportoSelezionato = 0
        IndiceCorrente = 0

        ' Cleared up front so that calling the method again rebuilds the list instead of appending
        ' to it.
        ImageComboGruppiSupporto.Clear()

        ' preparo la connessione
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' The open is tried on its own, so a connection failure is reported once and all queries
        ' are skipped.
        Try
            Connessione.Open()
        Catch objException As Exception
            ' Impossibile aprire la connessione.
            ErroreGenerico = True
            MessaggioErrore = objException.Message
            ' Assigning is blocked because the groups cannot be loaded without a connection.
            ButtonAssegnaChiamata.Enabled = False
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

        If Not ErroreGenerico Then
            ' Everything after a successful open runs inside this Try, so its Finally closes the
            ' connection whatever happens in the three phases.
            Try
            ' preparo la prima query 
            CommandText1 = "Select SIDGruppoSupporto, DataAssegnazione,"
            ' suser_sname turns the stored SIDs of the assigning and the assigned operator into
            ' login names; they come back as columns 2 and 3, after the group GUID (0) and the
            ' date (1).
            CommandText1 = CommandText1 & " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione),"
            CommandText1 = CommandText1 & " suser_sname(StoricoChiamate.SIDOperatoreAssegnato)"
            CommandText1 = CommandText1 & " from StoricoChiamate"
            ' The organization GUID is quoted as a string literal, while year and call number are
            ' concatenated as bare numbers. The same three-part key filters every query in this
            ' method.
            CommandText1 = CommandText1 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            CommandText1 = CommandText1 & "   and AnnoRiferimento = " & AnnoRiferimento
            CommandText1 = CommandText1 & "   and NumeroChiamata = " & NumeroChiamata


            ' preparo la seconda query 
            CommandText2 = "Select SIDGruppoSupporto, DataAssegnazione,"
            ' Same columns and key as the first query, read from the view
            ' VWStoricoChiamateNonAssegnateEAssegnateAMe instead of the base table.
            CommandText2 = CommandText2 & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione),"
            CommandText2 = CommandText2 & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato)"
            CommandText2 = CommandText2 & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            CommandText2 = CommandText2 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            CommandText2 = CommandText2 & "   and AnnoRiferimento = " & AnnoRiferimento
            CommandText2 = CommandText2 & "   and NumeroChiamata = " & NumeroChiamata


            ' preparo la terza query 
            CommandText3 = "Select SIDGruppoSupporto, DataAssegnazione,"
            ' Same columns and key again, from VWStoricoChiamateAssegnateAMe.
            CommandText3 = CommandText3 & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione),"
            CommandText3 = CommandText3 & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato)"
            CommandText3 = CommandText3 & " from VWStoricoChiamateAssegnateAMe"
            CommandText3 = CommandText3 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            CommandText3 = CommandText3 & "   and AnnoRiferimento = " & AnnoRiferimento
            CommandText3 = CommandText3 & "   and NumeroChiamata = " & NumeroChiamata


            ' preparo la quarta query 
            CommandText4 = "Select SIDGruppoSupporto, DataAssegnazione,"
            ' The closed-calls source is both the last step of the chain and the target of the
            ' separate retry when an earlier source returns no row.
            CommandText4 = CommandText4 & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnazione),"
            CommandText4 = CommandText4 & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnato)"
            CommandText4 = CommandText4 & " from VWStoricoChiamateChiuse"
            CommandText4 = CommandText4 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            CommandText4 = CommandText4 & "   and AnnoRiferimento = " & AnnoRiferimento
            CommandText4 = CommandText4 & "   and NumeroChiamata = " & NumeroChiamata


            ' The sources are tried strictly in order 1, 2, 3, 4, and a later one runs only when
            ' the previous ExecuteReader threw. A query that runs but returns no row does not
            ' advance the chain; that case is handled after it.
            Comando = New SqlCommand(CommandText1, Connessione)
            Try
                DataReader = Comando.ExecuteReader
            Catch objException As Exception
                ' Impossibile eseguire la prima select.
                ErroreTabella = True
                MessaggioErrore = objException.Message
            End Try

            If ErroreTabella Then
                ' riprovo ad eseguire la seconda select
                ErroreTabella = False

                Comando = New SqlCommand(CommandText2, Connessione)
                Try
                    DataReader = Comando.ExecuteReader
                Catch objException As Exception
                    ' Impossibile eseguire la seconda select.
                    ErroreTabella = True
                    MessaggioErrore = objException.Message
                End Try

                If ErroreTabella Then
                    ' riprovo ad eseguire la terza select
                    ErroreTabella = False

                    Comando = New SqlCommand(CommandText3, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader
                    Catch objException As Exception
                        ' Impossibile eseguire la terza select.
                        ErroreTabella = True
                        MessaggioErrore = objException.Message
                    End Try

                    If ErroreTabella Then
                        ' riprovo ad eseguire la quarta select
                        ErroreTabella = False
                        ' Set before the closed-calls query runs, so an empty result from it does
                        ' not trigger the retry against the same view below.
                        OperatoreNonTrovato = True

                        Comando = New SqlCommand(CommandText4, Connessione)
                        Try
                            DataReader = Comando.ExecuteReader
                        Catch objException As Exception
                            ' Impossibile eseguire la quarta select.
                            ErroreTabella = True
                            MessaggioErrore = objException.Message
                        End Try

                    End If
                End If
            End If

            ' If all four sources threw, this whole block is skipped: the labels keep their
            ' earlier text and the assignment members are not reassigned here.
            If Not ErroreTabella Then
                With DataReader
                    ' Only the first row returned is read; any further rows matching the key are
                    ' ignored.
                    If .HasRows = True Then
                        ' leggi la riga
                        .Read()

                        ' Estrai l'identificatore del gruppo di supporto
                        SIDGruppoSupporto = .GetGuid(0)
                        Try
                            ' A NULL or non-date value makes GetDateTime throw. DATA_DUMMY then
                            ' marks "no assignment", which later blanks the date label and skips
                            ' the description phase.
                            DataAssegnazione = .GetDateTime(1)
                        Catch objException As Exception
                            DataAssegnazione = DATA_DUMMY
                        End Try
                        ' Logins are read only when there is a real assignment date. A failing
                        ' read shows "---\---", so the label is visibly filled; no date leaves
                        ' both logins empty.
                        If DataAssegnazione <> DATA_DUMMY Then
                            Try
                                LoginOperatoreAssegnazione = .GetString(2)
                            Catch objException As Exception
                                LoginOperatoreAssegnazione = "---\---"
                            End Try
                            Try
                                LoginOperatoreAssegnato = .GetString(3)
                            Catch objException As Exception
                                LoginOperatoreAssegnato = "---\---"
                            End Try
                        Else
                            LoginOperatoreAssegnazione = ""
                            LoginOperatoreAssegnato = ""
                        End If
                    ElseIf Not OperatoreNonTrovato Then
                        ' chiamata non trovata: la cerco anche fra le chiamate chiuse
                        CercareNelleChiuse = True
                    End If

                    ' Closed before any other command runs, because the same connection is reused.
                    ' With a reader still open, the next ExecuteReader on it fails unless the
                    ' connection allows multiple active result sets.
                    .Close()
                End With

                ' Retries the call against closed calls and parses the row exactly as above. If
                ' this also returns no row, nothing is assigned, and the members keep the values
                ' they had before the call.
                If CercareNelleChiuse Then
                    ErroreTabella = False

                    Comando = New SqlCommand(CommandText4, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader
                    Catch objException As Exception
                        ' Impossibile eseguire la select sulle chiamate chiuse.
                        ErroreTabella = True
                        ' Appended rather than overwritten, so the message from the chain that led
                        ' here is kept in front.
                        MessaggioErrore = MessaggioErrore & " - " & objException.Message
                    End Try

                    If Not ErroreTabella Then
                        With DataReader
                            If .HasRows = True Then
                                ' leggi la riga
                                .Read()

                                ' Estrai l'identificatore del gruppo di supporto
                                SIDGruppoSupporto = .GetGuid(0)
                                Try
                                    DataAssegnazione = .GetDateTime(1)
                                Catch objException As Exception
                                    DataAssegnazione = DATA_DUMMY
                                End Try
                                If DataAssegnazione <> DATA_DUMMY Then
                                    Try
                                        LoginOperatoreAssegnazione = .GetString(2)
                                    Catch objException As Exception
                                        LoginOperatoreAssegnazione = "---\---"
                                    End Try
                                    Try
                                        LoginOperatoreAssegnato = .GetString(3)
                                    Catch objException As Exception
                                        LoginOperatoreAssegnato = "---\---"
                                    End Try
                                Else
                                    LoginOperatoreAssegnazione = ""
                                    LoginOperatoreAssegnato = ""
                                End If
                            End If

                            .Close()
                        End With
                    End If
                End If

                ' The labels are written from the members, not from the reader. When no source
                ' found the call, they show whatever the members held before.
                LabelOperatoreAssegnato2.Text = LoginOperatoreAssegnato
                LabelOperatoreAssegnazione2.Text = LoginOperatoreAssegnazione
                If DataAssegnazione <> DATA_DUMMY Then
                    ' Formatted with FormatoDataOraLunga_internal. DATA_DUMMY gives an empty label
                    ' instead of a dummy date.
                    LabelDataAssegnazione2.Text = Format(DataAssegnazione, FormatoDataOraLunga_internal)
                Else
                    LabelDataAssegnazione2.Text = ""
                End If
            End If

            '----

            ' ora carico la descrizione dell'operatore assegnato solo se l'ho trovato
            ErroreTabella = False
            ' The description lookup needs a real assignment date. DataAssegnazione is not reset
            ' at the start of the method, so after a first phase where every query threw, this
            ' test uses the value held from before.
            If DataAssegnazione <> DATA_DUMMY Then


                ' preparo la prima query 

                CommandText1 = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                ' The inner join keeps a row only if the call's assigned operator (SIDOperatoreNT)
                ' belongs to the call's support group in the same organization. Otherwise the
                ' query runs and returns no row, even though the call exists.
                CommandText1 = CommandText1 & " from StoricoChiamate"
                CommandText1 = CommandText1 & " inner join GruppiSupportoOperatori"
                CommandText1 = CommandText1 & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                CommandText1 = CommandText1 & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                CommandText1 = CommandText1 & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                CommandText1 = CommandText1 & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CommandText1 = CommandText1 & "   and StoricoChiamate.AnnoRiferimento = " & AnnoRiferimento
                CommandText1 = CommandText1 & "   and StoricoChiamate.NumeroChiamata = " & NumeroChiamata

                ' preparo la seconda query 
                CommandText2 = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                ' Same join and key as the first description query, on the view
                ' VWStoricoChiamateNonAssegnateEAssegnateAMe.
                CommandText2 = CommandText2 & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                CommandText2 = CommandText2 & " inner join GruppiSupportoOperatori"
                CommandText2 = CommandText2 & "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                CommandText2 = CommandText2 & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                CommandText2 = CommandText2 & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                CommandText2 = CommandText2 & " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CommandText2 = CommandText2 & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento
                CommandText2 = CommandText2 & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & NumeroChiamata

                ' preparo la terza query 
                CommandText3 = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                ' Same join and key, on VWStoricoChiamateAssegnateAMe.
                CommandText3 = CommandText3 & " from VWStoricoChiamateAssegnateAMe"
                CommandText3 = CommandText3 & " inner join GruppiSupportoOperatori"
                CommandText3 = CommandText3 & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                CommandText3 = CommandText3 & "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                CommandText3 = CommandText3 & "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                CommandText3 = CommandText3 & " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CommandText3 = CommandText3 & "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento
                CommandText3 = CommandText3 & "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & NumeroChiamata

                ' preparo la quarta query 
                CommandText4 = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                ' Same join and key, on the closed-calls view, which is also used by the
                ' empty-result retry below.
                CommandText4 = CommandText4 & " from VWStoricoChiamateChiuse"
                CommandText4 = CommandText4 & " inner join GruppiSupportoOperatori"
                CommandText4 = CommandText4 & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                CommandText4 = CommandText4 & "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                CommandText4 = CommandText4 & "   and VWStoricoChiamateChiuse.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                CommandText4 = CommandText4 & " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CommandText4 = CommandText4 & "   and VWStoricoChiamateChiuse.AnnoRiferimento = " & AnnoRiferimento
                CommandText4 = CommandText4 & "   and VWStoricoChiamateChiuse.NumeroChiamata = " & NumeroChiamata


                ' Same fallback chain as the first phase: each later source runs only when the
                ' previous ExecuteReader threw.
                Comando = New SqlCommand(CommandText1, Connessione)
                Try
                    DataReader = Comando.ExecuteReader
                Catch objException As Exception
                    ' Impossibile eseguire la prima select.
                    ErroreTabella = True
                    MessaggioErrore = objException.Message
                End Try

                If ErroreTabella Then
                    ' riprovo ad eseguire la seconda select
                    ErroreTabella = False

                    Comando = New SqlCommand(CommandText2, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader
                    Catch objException As Exception
                        ' Impossibile eseguire la seconda select.
                        ErroreTabella = True
                        MessaggioErrore = objException.Message
                    End Try

                    If ErroreTabella Then
                        ' riprovo ad eseguire la terza select
                        ErroreTabella = False

                        Comando = New SqlCommand(CommandText3, Connessione)
                        Try
                            DataReader = Comando.ExecuteReader
                        Catch objException As Exception
                            ' Impossibile eseguire la terza select.
                            ErroreTabella = True
                            MessaggioErrore = objException.Message
                        End Try
                        If ErroreTabella Then
                            ' As in the first phase, this is set just before the closed-calls
                            ' query. It may already be True from the first phase, in which case an
                            ' empty result here also skips the closed-calls retry.
                            OperatoreNonTrovato = True

                            ' riprovo ad eseguire la quarta select
                            ErroreTabella = False

                            Comando = New SqlCommand(CommandText4, Connessione)
                            Try
                                DataReader = Comando.ExecuteReader
                            Catch objException As Exception
                                ' Impossibile eseguire la quarta select.
                                ErroreTabella = True
                                MessaggioErrore = objException.Message
                            End Try
                        End If
                    End If
                End If

                ' If all four description queries threw, the else branch shows access denied
                ' instead of a description.
                If Not ErroreTabella Then
                    With DataReader
                        If .HasRows = True Then
                            ' leggi la riga
                            .Read()

                            ' Estrai descrizione dell'operatore assegnato
                            DescrizioneOperatoreAssegnato = Trim(.GetString(0))
                        ElseIf Not OperatoreNonTrovato Then
                            ' operatore non trovato: lo cerco anche fra le chiamate chiuse
                            CercareNelleChiuse = True
                        End If

                        ' Must be closed before the closed-calls retry reuses the connection.
                        .Close()
                    End With

                    If CercareNelleChiuse Then
                        ErroreTabella = False

                        Comando = New SqlCommand(CommandText4, Connessione)
                        Try
                            DataReader = Comando.ExecuteReader
                        Catch objException As Exception
                            ' Impossibile eseguire la select sulle chiamate chiuse.
                            ErroreTabella = True
                            MessaggioErrore = MessaggioErrore & " - " & objException.Message
                        End Try

                        If Not ErroreTabella Then
                            With DataReader
                                If .HasRows = True Then
                                    ' leggi la riga
                                    .Read()

                                    ' Estrai descrizione dell'operatore assegnato
                                    DescrizioneOperatoreAssegnato = Trim(.GetString(0))
                                Else
                                    ' Only this retry turns an empty result into an empty
                                    ' description. In the main branch, an empty result with
                                    ' OperatoreNonTrovato already True leaves the member
                                    ' unchanged.
                                    DescrizioneOperatoreAssegnato = ""
                                End If

                                .Close()
                            End With
                        End If
                    End If

                    ' Black is set explicitly to undo a red access-denied display from an earlier
                    ' load.
                    LabelDescrizioneOperatoreAssegnato.ForeColor = Color.Black
                    LabelDescrizioneOperatoreAssegnato.Text = DescrizioneOperatoreAssegnato
                Else
                    ' Red with the ACCESSO_NEGATO text marks that no source could be read, which
                    ' is different from an operator with an empty description.
                    LabelDescrizioneOperatoreAssegnato.ForeColor = Color.Red
                    LabelDescrizioneOperatoreAssegnato.Text = My.Resources.ACCESSO_NEGATO
                End If
            Else
                ' No assignment date means no assigned operator to describe; only the text is
                ' cleared, and the color is left as it was.
                LabelDescrizioneOperatoreAssegnato.Text = ""
            End If

            '----
            ' carico i gruppi di supporto disponibili: prima il gruppo di sistema, poi gli altri in ordine di descrizione
            ErroreTabella = False

            ' The system group is queried on its own so that, when found, it is added first and
            ' sits at combo index 0.
            CommandTextGruppiSupporto = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            CommandTextGruppiSupporto = CommandTextGruppiSupporto & " from GruppiSupporto"
            CommandTextGruppiSupporto = CommandTextGruppiSupporto & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            CommandTextGruppiSupporto = CommandTextGruppiSupporto & "   and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString() & "'"

            Comando = New SqlCommand(CommandTextGruppiSupporto, Connessione)
            Try
                DataReader = Comando.ExecuteReader
            Catch objException As Exception
                ' Impossibile eseguire la select.
                ErroreTabella = True
                MessaggioErrore = objException.Message
            End Try
            If Not ErroreTabella Then
                With DataReader
                    If .HasRows = True Then
                        ' leggi la riga
                        .Read()

                        ' The group GUID goes into Tag, so code reading the selected item gets the
                        ' identifier rather than the displayed description.
                        Identificatore = .GetGuid(0)
                        DescrizioneGruppoSupporto = Trim(.GetString(1))

                        ImageItem = New ImageControlItem
                        ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                        ImageItem.Text = DescrizioneGruppoSupporto
                        ImageItem.Tag = Identificatore

                        ' inserisci gruppi nell'omonimo combobox
                        ImageComboGruppiSupporto.AddItem(ImageItem)
                        ' The GUIDs are compared through their string forms; a match records this
                        ' item's position as the one to select.
                        If Identificatore.ToString = SIDGruppoSupporto.ToString Then
                            IndiceGruppoSupportoSelezionato = IndiceCorrente
                        End If
                    End If

                    .Close()
                End With
            Else
                ' errore di accesso ai gruppi di supporto
                ImageItem = New ImageControlItem

                ' If the system-group query throws, the combo gets a single access-denied entry
                ' whose Tag carries the call's current group. That entry is selected and the other
                ' groups are not loaded.
                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                ImageItem.Text = My.Resources.ACCESSO_NEGATO
                ImageItem.Tag = SIDGruppoSupporto

                ImageComboGruppiSupporto.AddItem(ImageItem)
                ImageComboGruppiSupporto.SelectedIndex = 0

                ' impedisco la possibilità di assegnare chiamate a questo gruppo
                ButtonAssegnaChiamata.Enabled = False

            End If

            If Not ErroreTabella Then

                ' Moves past the system entry. Example: the system group at 0, then "Alpha" at 1
                ' and "Beta" at 2; if the call's group is Beta, index 2 is selected.
                IndiceCorrente += 1

                ' Leggi e aggiungi qui gli altri gruppi 
                CommandTextGruppiSupporto = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
                CommandTextGruppiSupporto = CommandTextGruppiSupporto & " from GruppiSupporto"
                CommandTextGruppiSupporto = CommandTextGruppiSupporto & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                ' Excludes the system group so it is not listed twice; ordering by description
                ' fixes the positions counted in IndiceCorrente.
                CommandTextGruppiSupporto = CommandTextGruppiSupporto & "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString() & "'"
                CommandTextGruppiSupporto = CommandTextGruppiSupporto & " order by DescrizioneGruppoSupporto"

                Comando = New SqlCommand(CommandTextGruppiSupporto, Connessione)
                Try
                    DataReader = Comando.ExecuteReader
                Catch objException As Exception
                    ' Impossibile eseguire la select.
                    ErroreTabella = True
                    MessaggioErrore = objException.Message
                End Try
                ' If this query throws, the combo keeps only the system entry, the selection below
                ' still applies, and the assign button stays enabled.
                If Not ErroreTabella Then
                    With DataReader
                        If .HasRows = True Then
                            Do While .Read()
                                ' Estrai identificatore e descrizione del gruppo di supporto
                                Identificatore = .GetGuid(0)
                                DescrizioneGruppoSupporto = Trim(.GetString(1))

                                ImageItem = New ImageControlItem
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                ImageItem.Text = DescrizioneGruppoSupporto
                                ImageItem.Tag = Identificatore

                                ' inserisci gruppi nell'omonimo combobox
                                ImageComboGruppiSupporto.AddItem(ImageItem)
                                If Identificatore.ToString = SIDGruppoSupporto.ToString Then
                                    IndiceGruppoSupportoSelezionato = IndiceCorrente
                                End If
                                ' Incremented after each AddItem, so it always equals the position
                                ' the next item will take.
                                IndiceCorrente += 1
                            Loop
                        End If

                        .Close()
                    End With
                End If
                ' With the default of 0, a call whose group was not loaded shows the first entry,
                ' which is the system group when it was found.
                ImageComboGruppiSupporto.SelectedIndex = IndiceGruppoSupportoSelezionato
            End If

            Finally
                ' Closed on every path through this block, with any reader still open.
                If DataReader IsNot Nothing AndAlso Not DataReader.IsClosed Then
                    DataReader.Close()
                End If
                Connessione.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Opens the suspension dialog for this call, passing server, database, timeout, database
    ''' version, the call key and the date format. A True return counts as a change.
    ''' </summary>
    Private Sub ButtonSospendiChiamata_Click(sender As Object, e As EventArgs) Handles ButtonSospendiChiamata.Click
        Dim UscitaSospendiChiamata As Boolean

        Dim _FormSospensioneChiamata250 As New FormSospensioneChiamata250

        ' invoca classe per sospensione chiamata
        UscitaSospendiChiamata = _FormSospensioneChiamata250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraLunga_internal)
        If UscitaSospendiChiamata Then
            ' The event is raised before the reloads; then the suspension, status and genealogy
            ' sections are refreshed from the database.
            RaiseEvent ValoriGiàModificati()
            Me.CaricaDatiSospensioneChiamata()
            Me.CaricaDatiStatoChiamata()
            Me.CaricaDatiGenealogia()
        End If
        ' Disposed on both paths, once the dialog has returned.
        _FormSospensioneChiamata250.Dispose()
    End Sub

    ''' <summary>
    ''' Reactivates without a dialog: the suspension reason and notes are cleared, and
    ''' SPChiamataSospendi is called with those cleared values and both Boolean arguments False. The
    ''' wrapper reports the outcome through ErroreProcedura, NumeroErroreProcedura and
    ''' DescrizioneErrore, which are read after the call.
    ''' </summary>
    Private Sub ButtonRiattivaChiamata_Click(sender As Object, e As EventArgs) Handles ButtonRiattivaChiamata.Click
        Dim _FormSospensioneChiamata250 As New FormSospensioneChiamata250

        SIDSospensione = GUID_NULLO
        NoteSospensione = ""

        LogiXSP_internal.SPChiamataSospendi(NomeServer_internal, _
                                   NomeDataBase_internal, _
                                   False, _
                                   SIDOrganizzazione, _
                                   GUID_NULLO, _
                                   AnnoRiferimento, _
                                   NumeroChiamata, _
                                   SIDSospensione, _
                                   NoteSospensione, _
                                   False)

        If Not LogiXSP_internal.ErroreProcedura Then
            RaiseEvent ValoriGiàModificati()
            Me.CaricaDatiSospensioneChiamata()
            ' This success path reloads the suspension and status sections but not the genealogy,
            ' unlike the fallback success path below.
            Me.CaricaDatiStatoChiamata()
        Else
            ' Only error number 1001 leads to a second attempt through SPChiamataSospendiPropria,
            ' with the same call key and the cleared reason and notes. Any other error number goes
            ' straight to the message box.
            If LogiXSP_internal.NumeroErroreProcedura = 1001 Then
                LogiXSP_internal.SPChiamataSospendiPropria(NomeServer_internal, _
                                             NomeDataBase_internal, _
                                             SIDOrganizzazione, _
                                             AnnoRiferimento, _
                                             NumeroChiamata, _
                                             SIDSospensione, _
                                             NoteSospensione)
                If Not LogiXSP_internal.ErroreProcedura Then
                    RaiseEvent ValoriGiàModificati()
                    Me.CaricaDatiSospensioneChiamata()
                    Me.CaricaDatiStatoChiamata()
                    ' The fallback path also refreshes the genealogy, like the suspend and close
                    ' handlers.
                    Me.CaricaDatiGenealogia()
                Else
                    ' The error text shown comes from the wrapper's DescrizioneErrore after the
                    ' second attempt.
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the suspend handler: opens the closure dialog with the same connection data, call
    ''' key and date format, and treats a True return as a change.
    ''' </summary>
    Private Sub ButtonChiudiChiamata_Click(sender As Object, e As EventArgs) Handles ButtonChiudiChiamata.Click
        Dim UscitaChiudiChiamata As Boolean

        Dim _FormChiusuraChiamata250 As New FormChiusuraChiamata250

        ' invoca classe per chiusura chiamata
        UscitaChiudiChiamata = _FormChiusuraChiamata250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraLunga_internal)
        If UscitaChiudiChiamata Then
            ' The event is raised first; then the closure, status and genealogy sections are
            ' reloaded.
            RaiseEvent ValoriGiàModificati()
            Me.CaricaDatiChiusuraChiamata()
            Me.CaricaDatiStatoChiamata()
            Me.CaricaDatiGenealogia()
        End If

        ' The dialog is disposed whether or not the call was closed.
        _FormChiusuraChiamata250.Dispose()

    End Sub

End Class

Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports LanleRix.MetodiComuni
Imports LanleRix.SP

Partial Public Class ModificaChiamata302
    Inherits UserControl

    ''' <summary>
    ''' Metodo per il caricamento dei dati complessivi della chiamata dalla tabella StoricoChiamate o dalle view VWStoricoChiamate
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CaricaDatiLogiXbase()
        Dim ConnessioneDB As SqlConnection
        Dim comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErroreSuQuery As Boolean

        Dim KSDescrizioneErrore As String
        Dim KSComando1 As String
        Dim KSComando2 As String
        Dim KSComando3 As String
        Dim KSComando4 As String

        Dim SIDItem As Guid
        Dim i As Integer
        Dim IndiceSelected As Integer

        Dim TipoContrattoItem As Byte
        Dim DataScadenzaContrattoItem As Date
        Dim NumeroTicketUsatiItem As Integer
        Dim NumeroTicketMaxItem As Integer

        Dim MinutiResponseItem As Integer
        Dim MinutiFixItem As Integer

        Dim ImageComboItem As LanleRix.ImageControls.ImageControlItem

        Dim CheckChiamataTerminata As Boolean
        Dim EseguiCheck As Boolean

        ' Inizializza il messaggio di errore
        KSDescrizioneErrore = ""

        KSComando1 = ""
        KSComando2 = ""
        KSComando3 = ""
        KSComando4 = ""

        ' The call is shown as Numero/Anno. A failed earlier load may have disabled the combos and
        ' the add button enabled below, so each load enables them again before their sections run.
        LabelNumeroChiamata2.Text = NumeroChiamata & "/" & AnnoRiferimento

        ' Consenti il cambio del tipo di errore senza ribattere sull' RMA
        ImageComboTipiGuasto.Enabled = True

        ' Abilita i rilevamenti
        ImageComboTipiFlag1.Enabled = True
        ImageComboTipiFlag2.Enabled = True
        ImageComboTipiFlag3.Enabled = True

        ' Abilita le modifiche al SLA
        ImageComboTipiPriorità.Enabled = True

        ' Abilita le modifiche alla copertura
        ImageComboTipiCopertura.Enabled = True

        ' Abilita le modifiche ai servizi accessori e abilita il pulsante di inserimento
        ImageComboServiziAccessori.Enabled = True
        ButtonAggiungiServizio.Enabled = True

        ' Inizializza il flag di lettura dallo storico chiuse
        EseguiCheck = False

        ' Apre la connessione al database
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try

        ' Apre il database
        Try
            ' If the connection cannot be opened, ErroreSuQuery stays raised and the whole load
            ' below is skipped. The screen keeps whatever it showed before.
            ConnessioneDB.Open()
        Catch ex As Exception

            ' SE si è verificato un errore...
            ' Alza il flag di errore sulla query
            ErroreSuQuery = True

            ' Carica il messaggio di errore
            KSDescrizioneErrore = ex.Message

        End Try

        ' The progress bar is stepped from 1 to 15 below. Its Maximum must be at least 15, because
        ' setting ProgressBar.Value outside Minimum..Maximum throws ArgumentOutOfRangeException.
        If Not (ErroreSuQuery) Then
            ' Mostra la ProgressBar
            PanelProgressBar.Visible = True

            ' Nasconde Temporaneamente il TabControl
            TabControlChiamata.Visible = False

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 1

            ' Carica dapprima i dati di movimestazione della chiamata, cattura l'SLA e il tipo di contratto
            KSComando1 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            KSComando1 = KSComando1 & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            KSComando1 = KSComando1 & " SIDGuasto, NoteGuasto, DataApertura,"
            KSComando1 = KSComando1 & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            KSComando1 = KSComando1 & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            KSComando1 = KSComando1 & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            KSComando1 = KSComando1 & " from StoricoChiamate"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & "   and AnnoRiferimento = @AnnoRiferimento"
            KSComando1 = KSComando1 & "   and NumeroChiamata = @NumeroChiamata"

            ' Carica dapprima i dati di movimestazione della chiamata, catturale via VWChiamateNonAssegnate
            ' L'SLA e il tipo di contratto
            KSComando2 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            KSComando2 = KSComando2 & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            KSComando2 = KSComando2 & " SIDGuasto, NoteGuasto, DataApertura,"
            KSComando2 = KSComando2 & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            KSComando2 = KSComando2 & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            KSComando2 = KSComando2 & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            KSComando2 = KSComando2 & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            KSComando2 = KSComando2 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando2 = KSComando2 & "   and AnnoRiferimento = @AnnoRiferimento"
            KSComando2 = KSComando2 & "   and NumeroChiamata = @NumeroChiamata"

            ' Carica dapprima i dati di movimestazione della chiamata, catturale via VWChiamateAssegnateAMe
            ' L'SLA e il tipo di contratto
            KSComando3 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            KSComando3 = KSComando3 & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            KSComando3 = KSComando3 & " SIDGuasto, NoteGuasto, DataApertura,"
            KSComando3 = KSComando3 & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            KSComando3 = KSComando3 & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            KSComando3 = KSComando3 & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            KSComando3 = KSComando3 & " from VWStoricoChiamateAssegnateAMe"
            KSComando3 = KSComando3 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando3 = KSComando3 & "   and AnnoRiferimento = @AnnoRiferimento"
            KSComando3 = KSComando3 & "   and NumeroChiamata = @NumeroChiamata"

            ' Carica dapprima i dati di movimestazione della chiamata, catturale via VWChiamateChiuse
            ' L'SLA e il tipo di contratto
            KSComando4 = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            KSComando4 = KSComando4 & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            KSComando4 = KSComando4 & " SIDGuasto, NoteGuasto, DataApertura,"
            KSComando4 = KSComando4 & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            KSComando4 = KSComando4 & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            KSComando4 = KSComando4 & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            KSComando4 = KSComando4 & " from VWStoricoChiamateChiuse"
            KSComando4 = KSComando4 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando4 = KSComando4 & "   and AnnoRiferimento = @AnnoRiferimento"
            KSComando4 = KSComando4 & "   and NumeroChiamata = @NumeroChiamata"

            ' The call is sought in four sources in turn: the StoricoChiamate table, then the
            ' views of unassigned-or-mine calls, calls assigned to me, and closed calls. Only an
            ' exception moves the load on to the next source. A source that answers with no rows
            ' stops the chain here.
            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
            Try
                ' Without MARS in the connection string, a connection carries one open reader at a
                ' time. Every reader must be closed before the next ExecuteReader on
                ' ConnessioneDB, or that call throws and the next section falls into its catch.
                Reader = comando.ExecuteReader()
            Catch ex As Exception

                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If ErroreSuQuery Then
                ' Si è verificato l'errore di query

                ' Abbassa il flag di errore sulla query
                ErroreSuQuery = False

                comando = New SqlCommand(KSComando2, ConnessioneDB)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    Reader = comando.ExecuteReader()
                Catch ex As Exception

                    ' SE si è verificato un errore...
                    ' Alza il flag di errore sulla query
                    ErroreSuQuery = True

                    ' Aggiunge il messaggio di errore
                    KSDescrizioneErrore = ex.Message

                End Try

                If ErroreSuQuery Then
                    ' Si è verificato l'errore di query

                    ' Abbassa il flag di errore sulla query
                    ErroreSuQuery = False

                    comando = New SqlCommand(KSComando3, ConnessioneDB)
                    comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    Try
                        Reader = comando.ExecuteReader()
                    Catch ex As Exception

                        ' SE si è verificato un errore...
                        ' Alza il flag di errore sulla query
                        ErroreSuQuery = True

                        ' Aggiunge il messaggio di errore
                        KSDescrizioneErrore = ex.Message

                    End Try

                    ' CheckChiamataTerminata is raised before the closed view is queried, so an
                    ' empty answer from that view does not start the second closed-view lookup
                    ' further down. The same view is never read twice for one load.
                    If ErroreSuQuery Then

                        ' Si è verificato l'errore di query
                        ' Azzera il flag di errore sulla query
                        ErroreSuQuery = False

                        ' Impone che la chiamata sia su storico chiuse
                        CheckChiamataTerminata = True

                        comando = New SqlCommand(KSComando4, ConnessioneDB)
                        comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                        Try
                            ' Only this last attempt appends its message with " - ". Each earlier
                            ' failure overwrites KSDescrizioneErrore, so after four failures the
                            ' text holds the third and fourth messages only.
                            Reader = comando.ExecuteReader()
                        Catch ex As Exception

                            ' SE si è verificato un errore...
                            ' Alza il flag di errore sulla query
                            ErroreSuQuery = True

                            ' Aggiunge il messaggio di errore
                            KSDescrizioneErrore = KSDescrizioneErrore & " - " & ex.Message

                        End Try

                    End If

                End If

            End If

            ' ErroreSuQuery is still raised here only if all four sources threw. In that case the
            ' else branch blanks the call fields and skips the operator and status loads.
            If Not (ErroreSuQuery) Then
                ' Inizia la scansione dei dati di movimestazione

                With Reader
                    ' Columns are read by ordinal, so the four query strings above must keep the
                    ' same column list in the same order. Typed getters do not convert: GetGuid
                    ' needs uniqueidentifier and GetInt16(20) needs smallint. A NULL in any column
                    ' read this way throws.
                    If .HasRows Then

                        .Read()

                        SIDHardware_internal = .GetGuid(0)
                        NomeContatto = Trim(.GetString(1))
                        TelefonoContatto = Trim(.GetString(2))
                        EMailContatto = Trim(.GetString(3))
                        SIDContratto = .GetGuid(4)
                        SIDPriorità = .GetGuid(5)
                        SIDCopertura = .GetGuid(6)
                        SIDGruppoSupporto = .GetGuid(7)
                        SIDGuasto = .GetGuid(8)
                        NoteGuasto = Trim(.GetString(9))
                        DataApertura = .GetDateTime(10)

                        ' Assicura il rilevamento dell'errore
                        Try
                            ' suser_sname returns NULL when the stored SID no longer maps to a
                            ' login. GetString then throws, and the placeholder ---\--- is shown
                            ' instead.
                            LoginOperatoreApertura = Trim(.GetString(11))
                        Catch ex As Exception
                            LoginOperatoreApertura = "---\---"
                        End Try

                        SIDFlag1 = .GetGuid(12)
                        NoteFlag1 = Trim(.GetString(13))
                        SIDFlag2 = .GetGuid(14)
                        NoteFlag2 = Trim(.GetString(15))
                        SIDFlag3 = .GetGuid(16)
                        NoteFlag3 = Trim(.GetString(17))

                        DataUltimaModifica = .GetDateTime(18)

                        ' Assicura il rilevamento dell'errore
                        Try
                            ' Same NULL case as the opening operator, handled the same way.
                            LoginOperatoreUltimaModifica = Trim(.GetString(19))
                        Catch ex As Exception
                            LoginOperatoreUltimaModifica = "---\---"
                        End Try

                        ' Carica AnnoRiferimentoChiamataMadre e NumeroChiamataMadre
                        AnnoRiferimentoChiamataMadre = .GetInt16(20)
                        NumeroChiamataMadre = .GetInt32(21)

                    Else
                        ' Se nessuno storico è stato trovato....
                        ' Se non è stato trovato alcuno storico chiuso....
                        If Not (CheckChiamataTerminata) Then
                            ' Carica il flag che indica di cercare sullo storico chiuse
                            EseguiCheck = True
                        End If

                    End If

                    ' Chiude il datareader
                    .Close()
                End With

                ' LETTURA DATI DI CHIAMATA CHIUSA

                If EseguiCheck Then
                    ' Abbassa il flag di errore sulla query
                    ErroreSuQuery = False

                    ' Runs when the source that answered had no row for this call and the closed
                    ' view has not yet been tried. For example, StoricoChiamate answers with no
                    ' rows, and the call is then sought in VWStoricoChiamateChiuse.
                    comando = New SqlCommand(KSComando4, ConnessioneDB)
                    comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    Try
                        Reader = comando.ExecuteReader()
                    Catch ex As Exception

                        ' SE si è verificato un errore...
                        ' Alza il flag di errore sulla query
                        ErroreSuQuery = True

                        ' Aggiunge il messaggio di errore
                        KSDescrizioneErrore = KSDescrizioneErrore & " - " & ex.Message

                    End Try

                    If Not (ErroreSuQuery) Then

                        With Reader
                            If .HasRows Then

                                .Read()

                                SIDHardware_internal = .GetGuid(0)
                                NomeContatto = Trim(.GetString(1))
                                TelefonoContatto = Trim(.GetString(2))
                                EMailContatto = Trim(.GetString(3))
                                SIDContratto = .GetGuid(4)
                                SIDPriorità = .GetGuid(5)
                                SIDCopertura = .GetGuid(6)
                                SIDGruppoSupporto = .GetGuid(7)
                                SIDGuasto = .GetGuid(8)
                                NoteGuasto = Trim(.GetString(9))
                                DataApertura = .GetDateTime(10)

                                ' Assicura il rilevamento dell'errore
                                Try
                                    LoginOperatoreApertura = Trim(.GetString(11))
                                Catch ex As Exception
                                    LoginOperatoreApertura = "---\---"
                                End Try

                                SIDFlag1 = .GetGuid(12)
                                NoteFlag1 = Trim(.GetString(13))
                                SIDFlag2 = .GetGuid(14)
                                NoteFlag2 = Trim(.GetString(15))
                                SIDFlag3 = .GetGuid(16)
                                NoteFlag3 = Trim(.GetString(17))

                                DataUltimaModifica = .GetDateTime(18)

                                ' Assicura il rilevamento dell'errore
                                Try
                                    LoginOperatoreUltimaModifica = Trim(.GetString(19))
                                Catch ex As Exception
                                    LoginOperatoreUltimaModifica = "---\---"
                                End Try

                                ' Carica AnnoRiferimentoChiamataMadre e NumeroChiamataMadre
                                AnnoRiferimentoChiamataMadre = .GetInt16(20)
                                NumeroChiamataMadre = .GetInt32(21)

                            End If

                            ' Chiude il datareader
                            .Close()
                        End With

                    End If

                End If

                ' Se l'Anno riferimento madre è dichiarato, allora la chiamata presente è figlia, 
                ' cambia il testo
                If AnnoRiferimentoChiamataMadre <> 0 Then
                    ' A non-zero AnnoRiferimentoChiamataMadre marks this call as a child. The
                    ' label then shows the parent as
                    ' NumeroChiamataMadre/AnnoRiferimentoChiamataMadre, in the same Numero/Anno
                    ' form as LabelNumeroChiamata2.
                    LabelChiamataMadre.Text = My.Resources.La_chiamata_è_figlia_della_chiamata & " " & NumeroChiamataMadre & "/" & AnnoRiferimentoChiamataMadre
                Else
                    LabelChiamataMadre.Text = ""
                End If

                ' Carica le note e le date apertura/chiusura
                TextBoxNomeContatto.Text = NomeContatto
                TextBoxTelefonoContatto.Text = TelefonoContatto
                TextBoxEMailContatto.Text = EMailContatto
                TextBoxNoteGuasto.Text = NoteGuasto
                ' Format with FormatoDataOraLunga_internal takes a .NET date and time format
                ' string. The same format is used for the last-change date and the contract
                ' expiry.
                LabelDataApertura2.Text = Format(DataApertura, FormatoDataOraLunga_internal)
                LabelOperatoreApertura2.Text = LoginOperatoreApertura

                TextBoxNoteFlag1.Text = NoteFlag1
                TextBoxNoteFlag2.Text = NoteFlag2
                TextBoxNoteFlag3.Text = NoteFlag3

                LabelDataUltimaModifica2.Text = Format(DataUltimaModifica, FormatoDataOraLunga_internal)
                LabelOperatoreUltimaModifica2.Text = LoginOperatoreUltimaModifica

                ' Carica dati operatore assegnato
                CaricaDatiOperatoreAssegnato()

                ' Carica i dati di stato chiamata
                CaricaDatiStatoChiamata()

            Else

                ' SE qualcosa è andato storto.....

                ' Pulisce le note e mette defaults per le date apertura/chiusura
                TextBoxNomeContatto.Text = ""
                TextBoxTelefonoContatto.Text = ""
                TextBoxNoteGuasto.Text = ""
                LabelDataApertura2.Text = ""
                LabelOperatoreApertura2.Text = ""
                LabelOperatoreAssegnazione2.Text = ""
                LabelOperatoreAssegnato2.Text = ""
                LabelDataAssegnazione2.Text = ""
                TextBoxNoteSospensione.Text = ""
                LabelDataSospensione2.Text = ""
                LabelOperatoreSospensione2.Text = ""
                TextBoxNoteRiparazione.Text = ""
                LabelDataChiusura2.Text = ""
                LabelOperatoreChiusura2.Text = ""
                TextBoxNoteFlag1.Text = ""
                TextBoxNoteFlag2.Text = ""
                TextBoxNoteFlag3.Text = ""
                LabelDataUltimaModifica2.Text = ""
                LabelOperatoreUltimaModifica2.Text = ""
                LabelScadenzaRisposta2.Text = ""
                LabelScadenzaChiusura2.Text = ""
                LabelRispostaScaduta.Text = ""
                LabelChiusuraScaduta.Text = ""
                NomeContatto = ""
                TelefonoContatto = ""

            End If

            ' Carica dati Organizzazione e Chiamata

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 2

            ' Inizializza
            ErroreSuQuery = False

            ' Carica la descrizione dell'Organizzazione
            KSComando1 = "Select DescrizioneOrganizzazione"
            KSComando1 = KSComando1 & " from Organizzazioni"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then


                With Reader
                    If .HasRows Then

                        .Read()

                        DescrizioneOrganizzazione = Trim(.GetString(0))

                    Else

                        ' When no organization row matches, or the query failed, the
                        ' organization's GUID text is shown in place of its description.
                        DescrizioneOrganizzazione = SIDOrganizzazione.ToString

                    End If

                    ' Chiude il datareader
                    .Close()
                End With

            Else

                DescrizioneOrganizzazione = SIDOrganizzazione.ToString

            End If

            ' Carica l'organizzazione
            LabelOrganizzazione2.Text = DescrizioneOrganizzazione

            ' Carica gli edit contatto
            ErroreSuQuery = False
            TextBoxNomeContatto.Text = NomeContatto
            TextBoxTelefonoContatto.Text = TelefonoContatto

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 3

            ' Procede con le immagini
            ' Carica la displaymap con le coordinate ottenute
            CaricaMappa()

            ' Combobox combo tipo guasto

            ' Inizializza
            ErroreSuQuery = False

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 4

            ' Pulisce dunque la combo
            ImageComboTipiGuasto.Clear()

            ' Carica anche il vuoto
            IndiceSelected = 0
            ' i counts the items in the order they are added, so it equals the combo position of
            ' the next item. The placeholder with Tag GUID_SISTEMA sits at position 0.
            ' IndiceSelected stays 0 when the call's SIDGuasto matches no row.
            i = 0
            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
            ImageComboItem.Text = My.Resources.Guasto_non_definito
            ImageComboItem.Tag = GUID_SISTEMA
            ImageComboTipiGuasto.AddItem(ImageComboItem)

            If SIDGuasto = GUID_SISTEMA Then
                IndiceSelected = i
            End If

            ' Incrementa l'indice i per identificare correttamente la posizione indice
            i = i + 1

            ' Carica le descrizioni
            KSComando1 = "Select SIDGuasto, DescrizioneGuasto"
            KSComando1 = KSComando1 & " from TipiGuasto"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system GUID is left out here because it is already in the list as the
            ' placeholder at position 0. Without this filter it could appear twice and shift the
            ' positions counted by i.
            KSComando1 = KSComando1 & "   and SIDGuasto <> @GUIDSistema"
            KSComando1 = KSComando1 & " order by DescrizioneGuasto"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi ai guasti
                With Reader
                    If .HasRows Then

                        While .Read()
                            SIDItem = .GetGuid(0)
                            DescrizioneGuasto = Trim(.GetString(1))

                            ' Carica il tipo di guasto
                            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
                            ImageComboItem.Text = DescrizioneGuasto
                            ImageComboItem.Tag = SIDItem
                            ImageComboTipiGuasto.AddItem(ImageComboItem)

                            ' Memorizza l'indice dell'item selezionato
                            If SIDItem = SIDGuasto Then
                                IndiceSelected = i
                            End If

                            ' Incrementa l'indice i per identificare correttamente la posizione indice
                            i = i + 1
                        End While

                    End If

                    ' Chiude il datareader
                    .Close()
                End With

            Else

                ' Se qualcosa è andato storto, pulisce la ImageComboTipiGuasto
                ImageComboTipiGuasto.Clear()

                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ' The Tag keeps the call's current SIDGuasto, so the single ACCESSO_NEGATO item
                ' still carries the stored value while the combo is disabled.
                ImageComboItem.Tag = SIDGuasto
                ImageComboTipiGuasto.AddItem(ImageComboItem)

                ' Seleziona l'item
                ImageComboTipiGuasto.SelectedIndex = 0

                ' Disabilita il ImageComboTipiGuasto
                ImageComboTipiGuasto.Enabled = False

            End If

            ' The selection is applied only after the list is complete, because IndiceSelected may
            ' point to a position near the end of the sorted list.
            If Not (ErroreSuQuery) Then
                ' Seleziona l'item
                ImageComboTipiGuasto.SelectedIndex = IndiceSelected
            End If

            ' ComboBox combo tipi flag 1

            ' Inizializza
            ErroreSuQuery = False

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 5

            ' Pulisce dunque la combo
            ImageComboTipiFlag1.Clear()

            ' Carica anche il vuoto
            IndiceSelected = 0
            ' Same layout as the fault list. The placeholder Flag_non_definito is at position 0,
            ' and the rows follow sorted by DescrizioneFlag1 from position 1.
            i = 0
            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            ImageComboItem.Text = My.Resources.Flag_non_definito
            ImageComboItem.Tag = GUID_SISTEMA
            ImageComboTipiFlag1.AddItem(ImageComboItem)

            If SIDFlag1 = GUID_SISTEMA Then
                IndiceSelected = i
            End If

            ' Incrementa l'indice i per identificare correttamente la posizione indice
            i = i + 1

            ' Carica le descrizioni
            KSComando1 = "Select SIDFlag1, DescrizioneFlag1"
            KSComando1 = KSComando1 & " from TipiFlag1"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & "   and SIDFlag1 <> @GUIDSistema"
            KSComando1 = KSComando1 & " order by DescrizioneFlag1"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi a Flag Aggiuntivo1
                With Reader
                    If .HasRows Then

                        While .Read()
                            SIDItem = .GetGuid(0)
                            DescrizioneFlag1 = Trim(.GetString(1))

                            ' Carica il tipo di flag
                            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            ImageComboItem.Text = DescrizioneFlag1
                            ImageComboItem.Tag = SIDItem
                            ImageComboTipiFlag1.AddItem(ImageComboItem)

                            ' Memorizza l'indice dell'item selezionato
                            If SIDItem = SIDFlag1 Then
                                IndiceSelected = i
                            End If

                            ' Incrementa l'indice i per identificare correttamente la posizione indice
                            i = i + 1
                        End While

                    End If

                    ' Chiude il datareader
                    .Close()
                End With

            Else

                ' Se qualcosa è andato storto, pulisce la ImageComboTipiFlag1
                ImageComboTipiFlag1.Clear()

                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboItem.Tag = SIDFlag1
                ImageComboTipiFlag1.AddItem(ImageComboItem)

                ' Seleziona l'item
                ImageComboTipiFlag1.SelectedIndex = 0

                ' Disabilita il ImageComboTipiFlag1
                ImageComboTipiFlag1.Enabled = False

            End If

            If Not (ErroreSuQuery) Then

                ' Seleziona l'item
                ImageComboTipiFlag1.SelectedIndex = IndiceSelected

            End If

            ' ComboBox combo tipi flag 2

            ' Inizializza
            ErroreSuQuery = False

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 6

            ' Pulisce dunque la combo
            ImageComboTipiFlag2.Clear()

            ' Carica anche il vuoto
            IndiceSelected = 0
            ' Same layout as flag 1, applied to TipiFlag2 and SIDFlag2.
            i = 0
            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            ImageComboItem.Text = My.Resources.Flag_non_definito
            ImageComboItem.Tag = GUID_SISTEMA
            ImageComboTipiFlag2.AddItem(ImageComboItem)

            If SIDFlag2 = GUID_SISTEMA Then
                IndiceSelected = i
            End If

            ' Incrementa l'indice i per identificare correttamente la posizione indice
            i = i + 1

            ' Carica le descrizioni
            KSComando1 = "Select SIDFlag2, DescrizioneFlag2"
            KSComando1 = KSComando1 & " from TipiFlag2"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & "   and SIDFlag2 <> @GUIDSistema"
            KSComando1 = KSComando1 & " order by DescrizioneFlag2"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi a Flag Aggiuntivo2
                With Reader
                    If .HasRows Then

                        While .Read()
                            SIDItem = .GetGuid(0)
                            DescrizioneFlag2 = Trim(.GetString(1))

                            ' Carica il tipo di flag
                            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            ImageComboItem.Text = DescrizioneFlag2
                            ImageComboItem.Tag = SIDItem
                            ImageComboTipiFlag2.AddItem(ImageComboItem)

                            ' Memorizza l'indice dell'item selezionato
                            If SIDItem = SIDFlag2 Then
                                IndiceSelected = i
                            End If

                            ' Incrementa l'indice i per identificare correttamente la posizione indice
                            i = i + 1
                        End While

                    End If

                    ' Chiude il datareader
                    .Close()
                End With

            Else

                ' Se qualcosa è andato storto, pulisce la ImageComboTipiFlag2
                ImageComboTipiFlag2.Clear()

                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboItem.Tag = SIDFlag2
                ImageComboTipiFlag2.AddItem(ImageComboItem)

                ' Seleziona l'item
                ImageComboTipiFlag2.SelectedIndex = 0

                ' Disabilita il ImageComboTipiFlag2
                ImageComboTipiFlag2.Enabled = False

            End If

            If Not (ErroreSuQuery) Then

                ' Seleziona l'item
                ImageComboTipiFlag2.SelectedIndex = IndiceSelected

            End If

            ' ComboBox combo tipi flag 3

            ' Inizializza
            ErroreSuQuery = False

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 7

            ' Pulisce dunque la combo
            ImageComboTipiFlag3.Clear()

            ' Carica anche il vuoto
            IndiceSelected = 0
            ' Same layout as flag 1, applied to TipiFlag3 and SIDFlag3.
            i = 0
            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            ImageComboItem.Text = My.Resources.Flag_non_definito
            ImageComboItem.Tag = GUID_SISTEMA
            ImageComboTipiFlag3.AddItem(ImageComboItem)

            If SIDFlag3 = GUID_SISTEMA Then
                IndiceSelected = i
            End If

            ' Incrementa l'indice i per identificare correttamente la posizione indice
            i = i + 1

            ' Carica le descrizioni
            KSComando1 = "Select SIDFlag3, DescrizioneFlag3"
            KSComando1 = KSComando1 & " from TipiFlag3"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & "   and SIDFlag3 <> @GUIDSistema"
            KSComando1 = KSComando1 & " order by DescrizioneFlag3"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi a Flag Aggiuntivo3
                With Reader
                    If .HasRows Then

                        While .Read()
                            SIDItem = .GetGuid(0)
                            DescrizioneFlag3 = Trim(.GetString(1))

                            ' Carica il tipo di flag
                            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            ImageComboItem.Text = DescrizioneFlag3
                            ImageComboItem.Tag = SIDItem
                            ImageComboTipiFlag3.AddItem(ImageComboItem)

                            ' Memorizza l'indice dell'item selezionato
                            If SIDItem = SIDFlag3 Then
                                IndiceSelected = i
                            End If

                            ' Incrementa l'indice i per identificare correttamente la posizione indice
                            i = i + 1
                        End While

                    End If

                    ' Chiude il datareader
                    .Close()
                End With

            Else

                ' Se qualcosa è andato storto, pulisce la ImageComboTipiFlag3
                ImageComboTipiFlag3.Clear()

                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboItem.Tag = SIDFlag3
                ImageComboTipiFlag3.AddItem(ImageComboItem)

                ' Seleziona l'item
                ImageComboTipiFlag3.SelectedIndex = 0

                ' Disabilita il ImageComboTipiFlag3
                ImageComboTipiFlag3.Enabled = False

            End If

            If Not (ErroreSuQuery) Then

                ' Seleziona l'item
                ImageComboTipiFlag3.SelectedIndex = IndiceSelected

            End If

            ' Inizializza
            ErroreSuQuery = False

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 8

            ' 05/12/2014 Carica i dati relativi alla sospensione
            CaricaDatiSospensioneChiamata()

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 9

            ' 05/12/2014 Carica i dati relativi alla chiusura
            CaricaDatiChiusuraChiamata()

            ' Combobox combo contratti

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 10

            ' Inizializza
            ErroreSuQuery = False

            ' Pulisce dunque la combo
            ImageComboContratti.Clear()

            ' Carica anche il contratto di sistema e salva l'indice selezionato
            IndiceSelected = 0
            ' The system contract is added first at position 0. The other contracts follow, sorted
            ' by description, from position 1. Both queries return type, expiry and ticket counts,
            ' so the chosen contract's data is kept whichever query returns it.
            i = 0
            KSComando1 = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            KSComando1 = KSComando1 & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            KSComando1 = KSComando1 & " from Contratti"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & "   and SIDContratto = @GUIDSistema"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi ai contratti
                With Reader
                    If .HasRows Then

                        .Read()
                        SIDItem = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1))
                        ' GetByte needs a tinyint TipoContratto column, and GetInt32 needs int
                        ' columns for the ticket counts.
                        TipoContrattoItem = .GetByte(2)
                        DataScadenzaContrattoItem = .GetDateTime(3)
                        NumeroTicketUsatiItem = .GetInt32(4)
                        NumeroTicketMaxItem = .GetInt32(5)


                        ' Carica il contratto
                        ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                        ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                        ImageComboItem.Text = DescrizioneContratto
                        ImageComboItem.Tag = SIDItem
                        ImageComboContratti.AddItem(ImageComboItem)

                        ' Memorizza l'indice e i dati del contratto selezionato
                        If SIDItem = SIDContratto Then
                            IndiceSelected = i
                            ' The byte is stored as text, so type 1 becomes "1". The tests further
                            ' down compare it with 0, 1 and 2.
                            TipoContratto = CStr(TipoContrattoItem)
                            DataScadenzaContratto = DataScadenzaContrattoItem
                            NumeroTicketUsati = NumeroTicketUsatiItem
                            NumeroTicketMax = NumeroTicketMaxItem
                        End If

                    End If

                    ' Chiude il datareader
                    .Close()
                End With
                ' MA NON RIDISEGNA IL GRAFICO, ne' ricalcola le scadenze

            Else
                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboItem.Tag = SIDContratto
                ImageComboContratti.AddItem(ImageComboItem)

                ' Seleziona l'item
                ImageComboContratti.SelectedIndex = 0

            End If

            ' The remaining contracts are loaded only if the system-contract query succeeded.
            ' After a failure, the combo keeps the single ACCESSO_NEGATO item, and the label shows
            ' ACCESSO_NEGATO in red.
            If Not (ErroreSuQuery) Then

                ' Incrementa l'indice i per identificare correttamente la posizione indice
                i = i + 1

                ' Carica le descrizioni del resto.
                KSComando1 = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                KSComando1 = KSComando1 & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                KSComando1 = KSComando1 & " from Contratti"
                KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
                KSComando1 = KSComando1 & "   and SIDContratto <> @GUIDSistema"
                KSComando1 = KSComando1 & " order by DescrizioneContratto"

                comando = New SqlCommand(KSComando1, ConnessioneDB)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
                Try
                    Reader = comando.ExecuteReader()
                Catch ex As Exception
                    ' SE si è verificato un errore...
                    ' Alza il flag di errore sulla query
                    ErroreSuQuery = True

                    ' Aggiunge il messaggio di errore
                    KSDescrizioneErrore = ex.Message

                End Try

                If Not (ErroreSuQuery) Then

                    ' Legge e carica i dati relativi ai contratti
                    With Reader
                        If .HasRows Then

                            While .Read()
                                SIDItem = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                TipoContrattoItem = .GetByte(2)
                                DataScadenzaContrattoItem = .GetDateTime(3)
                                NumeroTicketUsatiItem = .GetInt32(4)
                                NumeroTicketMaxItem = .GetInt32(5)

                                ' Carica il contratto
                                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                ImageComboItem.Text = DescrizioneContratto
                                ImageComboItem.Tag = SIDItem
                                ImageComboContratti.AddItem(ImageComboItem)

                                ' Memorizza l'indice e i dati del contratto selezionato
                                If SIDItem = SIDContratto Then
                                    IndiceSelected = i
                                    TipoContratto = CStr(TipoContrattoItem)
                                    DataScadenzaContratto = DataScadenzaContrattoItem
                                    NumeroTicketUsati = NumeroTicketUsatiItem
                                    NumeroTicketMax = NumeroTicketMaxItem
                                End If

                                ' Incrementa l'indice i per identificare correttamente la posizione indice
                                i = i + 1
                            End While

                        End If

                        ' Chiude il datareader
                        .Close()
                    End With

                Else

                    ' Se qualcosa è andato storto, pulisce la ImageComboContratti
                    ImageComboContratti.Clear()

                    ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                    ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboItem.Tag = SIDContratto
                    ImageComboContratti.AddItem(ImageComboItem)

                    ' Seleziona l'item
                    ImageComboContratti.SelectedIndex = 0

                End If

            End If

            ' Only type codes 0, 1 and 2 set the label. Any other code leaves its previous text
            ' and colour.
            If Not (ErroreSuQuery) Then

                ' Seleziona l'item
                ImageComboContratti.SelectedIndex = IndiceSelected

                ' Carica la tipologia di contratto e le caratteristiche
                If TipoContratto = 0 Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If

                If TipoContratto = 1 Then
                    ' Only the date part counts. A contract expiring at any hour today is still
                    ' shown as active, and it turns red from the next day.
                    If DataScadenzaContratto.Date < Date.Today Then
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If

                If TipoContratto = 2 Then
                    ' Used tickets equal to the maximum already count as exhausted. For example,
                    ' 10 of 10 is shown in red, while 9 of 10 reads as used 9 ticket of 10. A
                    ' maximum of 0 is always shown as exhausted.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If

            Else

                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red

            End If

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 11

            ' Inizializza
            ErroreSuQuery = False

            ' Pulisce dunque la combo delle priorità
            ImageComboTipiPriorità.Clear()

            ' Salva l'indice selezionato
            IndiceSelected = 0
            i = 0
            ' The row whose SIDPriorità equals the call's SIDContratto is placed at position 0.
            ' The contract's other priorities follow, sorted by description, in the same layout as
            ' the contract list.
            KSComando1 = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            KSComando1 = KSComando1 & " from ContrattiTipiPriorità"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & "   and SIDContratto = @SIDContratto"
            KSComando1 = KSComando1 & "   and SIDPriorità = @SIDContratto"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi all'SLA
                With Reader
                    If .HasRows Then

                        .Read()
                        SIDItem = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        ' GetInt16 needs smallint columns for MinutiResponse and MinutiFix; the
                        ' values widen into Integer.
                        MinutiResponseItem = .GetInt16(2)
                        MinutiFixItem = .GetInt16(3)

                        ' Carica la priorità
                        ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                        ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                        ImageComboItem.Text = DescrizionePriorità
                        ImageComboItem.Tag = SIDItem
                        ImageComboTipiPriorità.AddItem(ImageComboItem)

                        ' Memorizza l'indice della priorità selezionata e i relativi tempi
                        If SIDItem = SIDPriorità Then
                            IndiceSelected = i
                            ' The response and fix times are taken only from the row that matches
                            ' the call's priority.
                            MinutiResponse = MinutiResponseItem
                            MinutiFix = MinutiFixItem
                        End If

                    End If

                    ' Chiude il datareader
                    .Close()
                End With
                ' MA NON RICALCOLA ALCUNA SCADENZA SLA!!!! 

            Else
                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboItem.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(ImageComboItem)

                ' Seleziona l'item
                ImageComboTipiPriorità.SelectedIndex = 0

                ' Disabilita il ImageComboTipiPriorità
                ImageComboTipiPriorità.Enabled = False

            End If

            If Not (ErroreSuQuery) Then

                ' Incrementa l'indice i per identificare correttamente la posizione indice
                i = i + 1

                ' Carica le altre priorità
                KSComando1 = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                KSComando1 = KSComando1 & " from ContrattiTipiPriorità"
                KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
                KSComando1 = KSComando1 & "   and SIDContratto = @SIDContratto"
                KSComando1 = KSComando1 & "   and SIDPriorità <> @SIDContratto"
                KSComando1 = KSComando1 & " order by DescrizionePriorità"

                comando = New SqlCommand(KSComando1, ConnessioneDB)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Try
                    Reader = comando.ExecuteReader()
                Catch ex As Exception
                    ' SE si è verificato un errore...
                    ' Alza il flag di errore sulla query
                    ErroreSuQuery = True

                    ' Aggiunge il messaggio di errore
                    KSDescrizioneErrore = ex.Message

                End Try

                If Not (ErroreSuQuery) Then

                    ' Legge e carica i dati relativi all'SLA
                    With Reader
                        If .HasRows Then

                            While .Read()
                                SIDItem = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponseItem = .GetInt16(2)
                                MinutiFixItem = .GetInt16(3)

                                ' Carica la priorità
                                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                ImageComboItem.Text = DescrizionePriorità
                                ImageComboItem.Tag = SIDItem
                                ImageComboTipiPriorità.AddItem(ImageComboItem)

                                ' Memorizza l'indice della priorità selezionata e i relativi tempi
                                If SIDItem = SIDPriorità Then
                                    IndiceSelected = i
                                    MinutiResponse = MinutiResponseItem
                                    MinutiFix = MinutiFixItem
                                End If

                                ' Incrementa l'indice i per identificare correttamente la posizione indice
                                i = i + 1
                            End While

                        End If

                        ' Chiude il datareader
                        .Close()
                    End With
                    ' MA NON RICALCOLA ALCUNA SCADENZA SLA!!!! 

                Else

                    ' Se qualcosa è andato storto, pulisce la ImageComboTipiPriorità
                    ImageComboTipiPriorità.Clear()

                    ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                    ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageComboItem)

                    ' Seleziona l'item
                    ImageComboTipiPriorità.SelectedIndex = 0

                    ' Disabilita il ImageComboTipiPriorità
                    ImageComboTipiPriorità.Enabled = False

                End If

            End If

            ' If any priority query failed, both times are set to 0 and shown as 0. The values
            ' from an earlier load are not left on screen.
            If Not (ErroreSuQuery) Then

                ' Carica i tempi nelle label informative
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                ' Seleziona l'item
                ImageComboTipiPriorità.SelectedIndex = IndiceSelected

            Else

                ' Se qualcosa è andato storto, azzera tutto
                MinutiResponse = 0
                MinutiFix = 0
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

            End If

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 12

            ' Inizializza
            ErroreSuQuery = False

            ' PRIMA DI TUTTO RICARICA IL GRAFICO
            PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone, Image)

            ' Pulisce dunque la combo delle coperture
            ImageComboTipiCopertura.Clear()

            ' Salva l'indice selezionato
            IndiceSelected = 0
            ' The visible chart was reset above from a clone of the hidden picture, so the two
            ' controls hold separate Image objects. DisegnaGrafico runs after this section, using
            ' the coverage chosen here.
            i = 0
            ' The row whose SIDCopertura equals the call's SIDContratto goes to position 0. The
            ' contract's other coverages follow, sorted by description.
            KSComando1 = "Select SIDCopertura, DescrizioneCopertura"
            KSComando1 = KSComando1 & " from ContrattiTipiCopertura"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & "   and SIDContratto = @SIDContratto"
            KSComando1 = KSComando1 & "   and SIDCopertura = @SIDContratto"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi alla copertura
                With Reader
                    If .HasRows Then

                        .Read()

                        SIDItem = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))

                        ' Carica la copertura
                        ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                        ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                        ImageComboItem.Text = DescrizioneCopertura
                        ImageComboItem.Tag = SIDItem
                        ImageComboTipiCopertura.AddItem(ImageComboItem)

                        ' Memorizza l'indice dell'item selezionato
                        If SIDItem = SIDCopertura Then
                            IndiceSelected = i
                        End If

                    End If

                    ' Chiude il datareader
                    .Close()

                End With

            Else
                ' On failure the combo holds only ACCESSO_NEGATO, tagged with the call's current
                ' SIDCopertura, and is disabled. The chart is still drawn with that SIDCopertura.
                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboItem.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(ImageComboItem)

                ' Seleziona l'item
                ImageComboTipiCopertura.SelectedIndex = 0

                ' Disabilita il ImageComboTipiCopertura
                ImageComboTipiCopertura.Enabled = False

            End If

            If Not (ErroreSuQuery) Then

                ' Incrementa l'indice i per identificare correttamente la posizione indice
                i = i + 1

                ' Carica le altre coperture
                KSComando1 = "Select SIDCopertura, DescrizioneCopertura"
                KSComando1 = KSComando1 & " from ContrattiTipiCopertura"
                KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
                KSComando1 = KSComando1 & "   and SIDContratto = @SIDContratto"
                KSComando1 = KSComando1 & "   and SIDCopertura <> @SIDContratto"
                KSComando1 = KSComando1 & " order by DescrizioneCopertura"

                comando = New SqlCommand(KSComando1, ConnessioneDB)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Try
                    Reader = comando.ExecuteReader()
                Catch ex As Exception
                    ' SE si è verificato un errore...
                    ' Alza il flag di errore sulla query
                    ErroreSuQuery = True

                    ' Aggiunge il messaggio di errore
                    KSDescrizioneErrore = ex.Message

                End Try

                If Not (ErroreSuQuery) Then

                    ' Legge e carica i dati relativi alla copertura
                    With Reader
                        If .HasRows Then

                            While .Read()
                                SIDItem = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                ' Carica la copertura
                                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                ImageComboItem.Text = DescrizioneCopertura
                                ImageComboItem.Tag = SIDItem
                                ImageComboTipiCopertura.AddItem(ImageComboItem)

                                ' Memorizza l'indice dell'item selezionato
                                If SIDItem = SIDCopertura Then
                                    IndiceSelected = i
                                End If

                                ' Incrementa l'indice i per identificare correttamente la posizione indice
                                i = i + 1
                            End While

                        End If

                        ' Chiude il datareader
                        .Close()
                    End With

                Else

                    ' Se qualcosa è andato storto, pulisce la ImageComboTipiCopertura
                    ImageComboTipiCopertura.Clear()

                    ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                    ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageComboItem)

                    ' Seleziona l'item
                    ImageComboTipiCopertura.SelectedIndex = 0

                    ' Disabilita il ImageComboTipiCopertura
                    ImageComboTipiCopertura.Enabled = False

                End If

            End If

            If Not (ErroreSuQuery) Then

                ' Seleziona l'item
                ImageComboTipiCopertura.SelectedIndex = IndiceSelected

            End If

            ' Finisce disegnando il grafico
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

            ' Carica la combo dei servizi accessori disponibili
            ProgressBarCaricamentoControlli.Value = 13

            ' Inizializza
            ErroreSuQuery = False

            ' Unlike the other lists, this combo has no placeholder and no preselected value. It
            ' lists the services that can be added, while the call's own services are loaded by
            ' CaricaServiziAccessori.
            ImageComboServiziAccessori.Clear()
            KSComando1 = "Select SIDServizioAccessorio, DescrizioneServizioAccessorio"
            KSComando1 = KSComando1 & " from ServiziAccessori"
            KSComando1 = KSComando1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            KSComando1 = KSComando1 & " order by DescrizioneServizioAccessorio"

            comando = New SqlCommand(KSComando1, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                Reader = comando.ExecuteReader()
            Catch ex As Exception
                ' SE si è verificato un errore...
                ' Alza il flag di errore sulla query
                ErroreSuQuery = True

                ' Aggiunge il messaggio di errore
                KSDescrizioneErrore = ex.Message

            End Try

            If Not (ErroreSuQuery) Then

                ' Legge e carica i dati relativi ai servizi accessori
                With Reader
                    If .HasRows Then

                        While .Read()
                            SIDServizioAccessorio = .GetGuid(0)
                            DescrizioneServizioAccessorio = Trim(.GetString(1))

                            ' Carica il servizio accessorio
                            ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                            ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                            ImageComboItem.Text = DescrizioneServizioAccessorio
                            ImageComboItem.Tag = SIDServizioAccessorio
                            ImageComboServiziAccessori.AddItem(ImageComboItem)

                        End While

                    End If

                    ' Chiude il datareader
                    .Close()
                End With

            Else
                ImageComboItem = New LanleRix.ImageControls.ImageControlItem
                ImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                ImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                ' GUID_NULLO tags the ACCESSO_NEGATO entry. The add button is disabled as well, so
                ' nothing can be added from this entry.
                ImageComboItem.Tag = GUID_NULLO
                ImageComboServiziAccessori.AddItem(ImageComboItem)
                ImageComboServiziAccessori.SelectedIndex = 0
                ImageComboServiziAccessori.Enabled = False

                ButtonAggiungiServizio.Enabled = False

            End If

            ImageComboServiziAccessori.SelectedIndex = 0

            ' Inizializza
            ErroreSuQuery = False

            ' Carica l'elenco dei servizi accessori
            CaricaServiziAccessori()

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 14

            ' Carica elenco documenti chiamata
            ElencoDocumentiChiamata.CaricaDocumentiChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata)

            ' Incrementa la ProgressBar
            ProgressBarCaricamentoControlli.Value = 15

            ElencoWorkInfoChiamata302.CaricaListaWorkInfoInChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraBreve_internal)

            ' SE non ci sono workinfo non può avere senso cancellarli
            If ElencoWorkInfoChiamata302.GrigliaDati.Rows.Count < 1 Then
                ' Deleting work notes is offered only when at least one row was loaded into the
                ' grid.
                ButtonEliminaWorkInfo.Enabled = False
            Else
                ButtonEliminaWorkInfo.Enabled = True
            End If


            ' Chiude la connessione al database
            ConnessioneDB.Close()

            ' Chiude la ProgressBar
            PanelProgressBar.Visible = False

            ' Ripristina il TabControl
            TabControlChiamata.Visible = True

        End If

        Finally
            If Reader IsNot Nothing Then Reader.Close()
            ConnessioneDB.Close()
        End Try

    End Sub

End Class

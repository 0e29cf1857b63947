' Reads one call, keyed by SIDOrganizzazione, AnnoRiferimento and NumeroChiamata, from the
' LogiXbase database into the class fields and the on-screen controls. It then fills the lookup
' combos for fault type, the three flags, contract, priority, coverage and accessory services, and
' in each one selects the entry matching the ID stored on the call. Every query runs on one
' SqlConnection opened at the start, and the single reader variable dati is reassigned for each
' query and closed before the next one runs. The call row is tried on up to four sources in turn,
' moving on only when ExecuteReader throws, with one more try on the closed-calls view when no row
' comes back. The contract, priority and coverage IDs read from the call filter the later queries,
' so the call must be read first, and helpers such as CaricaDatiOperatoreAssegnato, CaricaMappa
' and DisegnaGrafico are called in between with those fields already set.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Partial Public Class ModificaChiamata300
    Inherits UserControl


    ''' <summary>
    ''' Takes no parameters and returns nothing. It reads its keys from the class fields
    ''' SIDOrganizzazione, AnnoRiferimento and NumeroChiamata, and writes its results to other class
    ''' fields and to the form controls. Errors from opening the connection or from running a query
    ''' are caught and turned into blanked fields or ACCESSO_NEGATO items.
    ''' </summary>
    Private Sub CaricaDatiLogiXbase()
        Dim Connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dati As SqlDataReader = Nothing
        ' Set only when Open fails. It skips the whole database section, but the document list at
        ' the end still loads.
        Dim ErroreConnessione As Boolean
        ' Shared by every section. It is reset before each query, set when ExecuteReader throws,
        ' and tested to decide between filling a combo and showing ACCESSO_NEGATO.
        Dim FlagErrore As Boolean
        ' Holds the last caught error text. The closed-calls attempts append to it with " - ",
        ' while the other sections overwrite it.
        Dim errGrave As String = ""
        Dim Sql As String = ""
        Dim SqlClienteSuAltroDB As String = ""
        Dim SqlClienteSuNellaStessaOrg As String = ""
        Dim SqlHardwareSuAltroDB As String = ""
        Dim SqlSoftwareSuAltroDB As String = ""
        ' Becomes True only when the fourth source, VWStoricoChiamateChiuse, is the query that
        ' ran, so that an empty result from it is not retried on the same view.
        Dim IncluderePerStoricoQualsiasi As Boolean = False
        ' Set when a successful call query returned no rows and the closed-calls view has not been
        ' tried yet; it triggers the second read further down.
        Dim IncluderePerStoricoNonAssegnato As Boolean = False

        ' Visualizza il numero e l'anno della chiamata
        '---------------------------------------------
        LabelNumeroChiamata2.Text = NumeroChiamata & "/" & AnnoRiferimento

        ' Every combo and the add-service button are re-enabled first, because the failure
        ' branches below disable them and nothing else in this method turns them back on.
        ImageComboTipiGuasto.Enabled = True
        ImageComboTipiFlag1.Enabled = True
        ImageComboTipiFlag2.Enabled = True
        ImageComboTipiFlag3.Enabled = True
        ImageComboTipiPriorità.Enabled = True
        ImageComboTipiCopertura.Enabled = True
        ImageComboServiziAccessori.Enabled = True
        ButtonAggiungiServizio.Enabled = True

        ' Connessione al database LogiXbase
        '----------------------------------
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed Open is caught here and not rethrown.
        Try
            Connessione.Open()
        Catch ex As Exception
            ' On a connection failure the message is kept in errGrave and the whole database block
            ' is skipped.
            ErroreConnessione = True
            errGrave = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' This Try has only a Finally. An exception raised while reading a column, such as a
            ' NULL read with GetGuid, still propagates to the caller, but the reader and
            ' connection are closed first.
            Try

            ' Legge i dati della chiamata da visualizzare
            '--------------------------------------------
            FlagErrore = False

            ' Istruzione Sql di estrazione
            ' (in questa prima versione solo sullo storico)
            '---------------------------------------------
            SqlClienteSuAltroDB = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            ' All four statements select the same 22 columns in the same order and differ only in
            ' the source named after "from". Both reading blocks use ordinals 0 to 21, so a change
            ' to the column list must be made in all four statements and in both readers.
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & " SIDGuasto, NoteGuasto, DataApertura,"
            ' suser_sname turns the stored security identifier into a login name and can yield
            ' NULL, which is why both login columns are read inside their own Try.
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            ' This second suser_sname column has no alias, but it is read by position, so the
            ' missing name has no effect here.
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & " from StoricoChiamate"
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & "   and AnnoRiferimento = @AnnoRiferimento"
            SqlClienteSuAltroDB = SqlClienteSuAltroDB & "   and NumeroChiamata = @NumeroChiamata"

            SqlClienteSuNellaStessaOrg = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & " SIDGuasto, NoteGuasto, DataApertura,"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            ' Same columns from VWStoricoChiamateNonAssegnateEAssegnateAMe, used only if the
            ' StoricoChiamate query throws.
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & "   and AnnoRiferimento = @AnnoRiferimento"
            SqlClienteSuNellaStessaOrg = SqlClienteSuNellaStessaOrg & "   and NumeroChiamata = @NumeroChiamata"

            SqlHardwareSuAltroDB = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & " SIDGuasto, NoteGuasto, DataApertura,"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            ' Third source, VWStoricoChiamateAssegnateAMe, used only if the first two queries
            ' threw.
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & " from VWStoricoChiamateAssegnateAMe"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & "   and AnnoRiferimento = @AnnoRiferimento"
            SqlHardwareSuAltroDB = SqlHardwareSuAltroDB & "   and NumeroChiamata = @NumeroChiamata"

            SqlSoftwareSuAltroDB = "Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto,"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto,"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & " SIDGuasto, NoteGuasto, DataApertura,"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & " suser_sname(SIDOperatoreApertura) as LoginOperatoreApertura,"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & " DataModifica, suser_sname(SIDOperatoreModifica), AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            ' Fourth source, VWStoricoChiamateChiuse. It is used both as the last fallback and for
            ' the not-found retry.
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & " from VWStoricoChiamateChiuse"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & "   and AnnoRiferimento = @AnnoRiferimento"
            SqlSoftwareSuAltroDB = SqlSoftwareSuAltroDB & "   and NumeroChiamata = @NumeroChiamata"

            ' Effettua un primo tentativo provando
            ' per un elemento dell'unione di Sql
            '-------------------------------------
            comando = New SqlCommand(SqlClienteSuAltroDB, Connessione)
            ' Parameters are added with AddWithValue, so their SQL types are inferred from the
            ' field values. The same three parameters are rebuilt for every attempt because each
            ' attempt creates a new SqlCommand.
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
            Try
                ' Only an exception from ExecuteReader moves control to the next source. A query
                ' that runs but returns no rows ends the chain, and that case is handled by the
                ' not-found retry further down.
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try

            ' Se il primo tentativo si conclude
            ' con esito negativo fa un tentativo
            ' per un altro elemento di Sql
            '------------------------------------
            If FlagErrore Then
                ' The flag is cleared before each fallback, so after the chain it is True only if
                ' all four attempts threw.
                FlagErrore = False
                comando = New SqlCommand(SqlClienteSuNellaStessaOrg, Connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    dati = comando.ExecuteReader()
                Catch ex As Exception
                    FlagErrore = True
                    errGrave = ex.Message
                End Try

                ' Se anche il secondo termina
                ' con esito negativo prova
                ' sulle chiamate assegnate
                ' all'operatore
                '--------------------------------------
                If FlagErrore Then
                    ' Third attempt, reached only after the first two both threw.
                    FlagErrore = False
                    comando = New SqlCommand(SqlHardwareSuAltroDB, Connessione)
                    comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    Try
                        dati = comando.ExecuteReader()
                    Catch ex As Exception
                        FlagErrore = True
                        errGrave = ex.Message
                    End Try

                    ' Esegue un ulteriore tentativo se
                    ' gli altri precedenti sono
                    ' terminati con esito negativo
                    '---------------------------------
                    If FlagErrore Then
                        FlagErrore = False
                        ' Marks the closed-calls view as the source now in use, so the retry below
                        ' will not run the same query again.
                        IncluderePerStoricoQualsiasi = True
                        comando = New SqlCommand(SqlSoftwareSuAltroDB, Connessione)
                        comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                        Try
                            dati = comando.ExecuteReader()
                        Catch ex As Exception
                            FlagErrore = True
                            ' The message is appended rather than replaced, so errGrave ends up
                            ' holding the earlier failure text followed by this one.
                            errGrave = errGrave & " - " & ex.Message
                        End Try
                    End If
                End If
            End If


            ' A questo punto legge
            ' i dati e si comporterà
            ' in base a quello letto
            '------------------------
            If FlagErrore = False Then
                ' dati is the reader of whichever attempt succeeded.
                With dati
                    ' An empty result leaves every call field with the value it had before this
                    ' method ran; nothing is reset on this path.
                    If .HasRows Then

                        ' Legge il primo riscontro senza
                        ' tener conto degli eventuali altri
                        '-----------------------------------
                        .Read()
                        ' The order of the Get calls must match the SELECT list. GetGuid,
                        ' GetString and GetDateTime calls outside a Try throw on a NULL value, and
                        ' the exception leaves the method through the outer Finally.
                        SIDHardware = .GetGuid(0)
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
                        Try
                            ' A NULL login makes GetString throw, and the catch shows the fixed
                            ' placeholder text instead.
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
                        ' DataModifica is stored in DataUltimaModifica and later shown in the
                        ' last-modified label.
                        DataUltimaModifica = .GetDateTime(18)
                        Try
                            LoginOperatoreUltimaModifica = Trim(.GetString(19))
                        Catch ex As Exception
                            LoginOperatoreUltimaModifica = "---\---"
                        End Try
                        ' GetInt16 and GetInt32 need the columns to be smallint and int, otherwise
                        ' they raise InvalidCastException. A year of 0 is the value tested further
                        ' down to mean there is no parent call.
                        AnnoRiferimentoChiamataMadre = .GetInt16(20)
                        NumeroChiamataMadre = .GetInt32(21)
                    ElseIf IncluderePerStoricoQualsiasi = False Then
                        IncluderePerStoricoNonAssegnato = True
                    End If
                    ' The reader is closed before any other command runs on this connection. Every
                    ' section below closes dati the same way.
                    .Close()
                End With

                ' Se la chiamata non é stata trovata
                ' prova a leggerla dallo storico
                ' delle chiamate chiuse
                '------------------------------------------
                If IncluderePerStoricoNonAssegnato Then
                    ' Second chance on VWStoricoChiamateChiuse for a call that no earlier source
                    ' returned. If this also finds no row, the fields keep their earlier values
                    ' and are still displayed below.
                    FlagErrore = False
                    comando = New SqlCommand(SqlSoftwareSuAltroDB, Connessione)
                    comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    Try
                        ' A throw here only sets FlagErrore; it does not reach the blanking
                        ' branch, which has already been decided.
                        dati = comando.ExecuteReader()
                    Catch ex As Exception
                        FlagErrore = True
                        errGrave = errGrave & " - " & ex.Message
                    End Try

                    ' A questo punto legge
                    ' i dati e si comporterà
                    ' in base a quello letto
                    '------------------------
                    If FlagErrore = False Then
                        With dati
                            If .HasRows Then

                                ' Legge il primo riscontro senza
                                ' tener conto degli eventuali altri
                                '-----------------------------------
                                .Read()
                                ' Same ordinal mapping as the first read, so any change to one
                                ' block must be mirrored in the other.
                                SIDHardware = .GetGuid(0)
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
                                Try
                                    LoginOperatoreUltimaModifica = Trim(.GetString(19))
                                Catch ex As Exception
                                    LoginOperatoreUltimaModifica = "---\---"
                                End Try
                                AnnoRiferimentoChiamataMadre = .GetInt16(20)
                                NumeroChiamataMadre = .GetInt32(21)
                            End If
                            .Close()
                        End With
                    End If
                End If

                ' Se il numero della chiamata madre é diverso
                ' da zero significa che il ticket di ingresso
                ' era stato ereditato da un ticket precedente
                '---------------------------------------------
                If Not (AnnoRiferimentoChiamataMadre = 0) Then
                    ' Only the year is tested. For a nonzero year the parent is shown as
                    ' number/year after the resource text; for example, NumeroChiamataMadre 15
                    ' with year 7 shows "15/7".
                    LabelChiamataMadre.Text = My.Resources.La_chiamata_è_figlia_della_chiamata & " " & NumeroChiamataMadre & "/" & AnnoRiferimentoChiamataMadre
                Else
                    LabelChiamataMadre.Text = ""
                End If


                ' Visualizza i dati della chiamata
                '---------------------------------
                TextBoxNomeContatto.Text = NomeContatto
                ' Values come from the class fields, not from the reader, so a field not read in
                ' this run shows whatever it held before.
                TextBoxTelefonoContatto.Text = TelefonoContatto
                TextBoxEMailContatto.Text = EMailContatto
                TextBoxNoteGuasto.Text = NoteGuasto
                ' Both timestamps are formatted with the shared FormatoDataOraLunga_internal
                ' pattern.
                LabelDataApertura2.Text = Format(DataApertura, FormatoDataOraLunga_internal)
                LabelOperatoreApertura2.Text = LoginOperatoreApertura
                TextBoxNoteFlag1.Text = NoteFlag1
                TextBoxNoteFlag2.Text = NoteFlag2
                TextBoxNoteFlag3.Text = NoteFlag3
                LabelDataUltimaModifica2.Text = Format(DataUltimaModifica, FormatoDataOraLunga_internal)
                LabelOperatoreUltimaModifica2.Text = LoginOperatoreUltimaModifica

                ' Carica i dati dell'operatore
                ' assegnato se la chiamata é assegnata
                '-------------------------------------
                CaricaDatiOperatoreAssegnato()

                ' Carica i dati dello stato della chiamata
                '-----------------------------------------
                CaricaDatiStatoChiamata()

            Else
                ' Reached only when all four call sources threw. It blanks the contact fields and
                ' the call labels, including the assignment, suspension, closure and deadline
                ' labels. The lookup sections below still run with the SID fields as they stood.
                NomeContatto = ""
                TelefonoContatto = ""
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
            End If

            ' Visualizza la descrizione
            ' dell'organizzazione
            '--------------------------------------------
            FlagErrore = False
            ' The organization name is loaded whether or not the call was found, since it depends
            ' only on SIDOrganizzazione.
            Sql = "Select DescrizioneOrganizzazione"
            Sql = Sql & " from Organizzazioni"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try

            If Not (FlagErrore) Then
                With dati
                    If .HasRows = True Then
                        .Read()
                        DescrizioneOrganizzazione = Trim(.GetString(0))
                    Else
                        ' With no matching row the label falls back to the organization GUID as
                        ' text, and the failure branch below does the same.
                        DescrizioneOrganizzazione = SIDOrganizzazione.ToString()
                    End If
                    .Close()
                End With
            Else
                DescrizioneOrganizzazione = SIDOrganizzazione.ToString()
            End If

            LabelOrganizzazione2.Text = DescrizioneOrganizzazione


            ' Carica la mappa per l'eventuale
            ' operatore per cui é aperta la chiamata
            '----------------------------------------
            FlagErrore = False
            ' The contact boxes are written again just before CaricaMappa, so they hold the
            ' current NomeContatto and TelefonoContatto when the map loads; after a failed call
            ' read both are blank.
            TextBoxNomeContatto.Text = NomeContatto
            TextBoxTelefonoContatto.Text = TelefonoContatto
            CaricaMappa()

            ' Carica i dati del tipo di guasto
            '---------------------------------
            FlagErrore = False
            ' ContaItem is the index the next added item will get, and SelezionaItem is the index
            ' to select. Both restart for each combo, and 0 points at the first item added.
            Dim ContaItem As Integer
            Dim SelezionaItem As Integer
            ImageComboTipiGuasto.Clear()
            SelezionaItem = 0
            ContaItem = 0
            Dim itemTG As LanleRix.ImageControls.ImageControlItem

            ' Carica item per dichiarare "non definito"
            '-------------------------------------------
            itemTG = New LanleRix.ImageControls.ImageControlItem()
            ' The placeholder is always item 0 and carries GUID_SISTEMA as its Tag. The query
            ' below excludes GUID_SISTEMA, so the placeholder is not listed twice.
            itemTG.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
            itemTG.Text = My.Resources.Guasto_non_definito
            itemTG.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboTipiGuasto.AddItem(itemTG)
            ' A call whose fault type is GUID_SISTEMA keeps SelezionaItem at 0, which is the
            ' placeholder.
            If SIDGuasto = ModuloFunzioni.GUID_SISTEMA Then
                SelezionaItem = ContaItem
            End If

            ' Database rows start at index 1. For example, rows sorted as A, B, C with SIDGuasto
            ' equal to B's id give SelezionaItem 2.
            ContaItem = ContaItem + 1
            Sql = "Select SIDGuasto, DescrizioneGuasto"
            Sql = Sql & " from TipiGuasto"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDGuasto <> @GUIDSistema"
            Sql = Sql & " order by DescrizioneGuasto"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try

            If Not (FlagErrore) Then
                With dati
                    If .HasRows = True Then
                        ' Rows arrive sorted by description, so the list follows that order. If no
                        ' row matches SIDGuasto, SelezionaItem stays 0 and the placeholder is
                        ' shown.
                        While (.Read())
                            Dim sid As Guid
                            Dim item As LanleRix.ImageControls.ImageControlItem

                            sid = .GetGuid(0)
                            DescrizioneGuasto = Trim(.GetString(1))

                            item = New LanleRix.ImageControls.ImageControlItem()
                            item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
                            item.Text = DescrizioneGuasto
                            item.Tag = sid
                            ImageComboTipiGuasto.AddItem(item)
                            If sid = SIDGuasto Then
                                SelezionaItem = ContaItem
                            End If
                            ContaItem = ContaItem + 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' On a query failure the list becomes a single disabled ACCESSO_NEGATO entry whose
                ' Tag still carries the call's SIDGuasto. The later selection step is skipped
                ' because FlagErrore is True.
                ImageComboTipiGuasto.Clear()
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                item.Text = My.Resources.ACCESSO_NEGATO
                item.Tag = SIDGuasto
                ImageComboTipiGuasto.AddItem(item)
                ImageComboTipiGuasto.SelectedIndex = 0
                ImageComboTipiGuasto.Enabled = False
            End If

            ' The selection is applied after all rows are added, since SelezionaItem may point at
            ' any of them.
            If Not (FlagErrore) Then
                ImageComboTipiGuasto.SelectedIndex = SelezionaItem
            End If


            ' Carica i dati per i Flag 1
            '---------------------------
            FlagErrore = False
            ' Flag 1 follows the same placeholder, list and selection pattern as the fault types,
            ' using TipiFlag1 rows and SIDFlag1 as the value to select.
            ImageComboTipiFlag1.Clear()
            SelezionaItem = 0
            ContaItem = 0
            Dim itemF1 As LanleRix.ImageControls.ImageControlItem

            ' Carica item per dichiarare "non definito"
            '------------------------------------------
            itemF1 = New LanleRix.ImageControls.ImageControlItem()
            itemF1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            itemF1.Text = My.Resources.Flag_non_definito
            itemF1.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboTipiFlag1.AddItem(itemF1)
            If SIDFlag1 = ModuloFunzioni.GUID_SISTEMA Then
                SelezionaItem = ContaItem
            End If

            ContaItem = ContaItem + 1
            Sql = "Select SIDFlag1, DescrizioneFlag1"
            Sql = Sql & " from TipiFlag1"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDFlag1 <> @GUIDSistema"
            Sql = Sql & " order by DescrizioneFlag1"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try

            If Not (FlagErrore) Then
                With dati
                    If .HasRows Then
                        While (.Read())
                            Dim sid As Guid
                            Dim item As LanleRix.ImageControls.ImageControlItem

                            sid = .GetGuid(0)
                            DescrizioneFlag1 = Trim(.GetString(1))

                            item = New LanleRix.ImageControls.ImageControlItem()
                            item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            item.Text = DescrizioneFlag1
                            item.Tag = sid
                            ImageComboTipiFlag1.AddItem(item)
                            If sid = SIDFlag1 Then
                                SelezionaItem = ContaItem
                            End If
                            ContaItem = ContaItem + 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' The failure item is tagged with SIDFlag1 so the call's value is still attached
                ' to the disabled combo.
                ImageComboTipiFlag1.Clear()
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                item.Text = My.Resources.ACCESSO_NEGATO
                item.Tag = SIDFlag1
                ImageComboTipiFlag1.AddItem(item)
                ImageComboTipiFlag1.SelectedIndex = 0
                ImageComboTipiFlag1.Enabled = False
            End If

            If Not (FlagErrore) Then
                ImageComboTipiFlag1.SelectedIndex = SelezionaItem
            End If


            ' Carica i dati per i Flag 2
            '---------------------------
            FlagErrore = False
            ' Flag 2 repeats the same pattern, using TipiFlag2 and SIDFlag2.
            ImageComboTipiFlag2.Clear()
            SelezionaItem = 0
            ContaItem = 0
            Dim itemF2 As LanleRix.ImageControls.ImageControlItem

            ' Carica item per dichiarare "non definito"
            '------------------------------------------
            itemF2 = New LanleRix.ImageControls.ImageControlItem()
            itemF2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            itemF2.Text = My.Resources.Flag_non_definito
            itemF2.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboTipiFlag2.AddItem(itemF2)
            If SIDFlag2 = ModuloFunzioni.GUID_SISTEMA Then
                SelezionaItem = ContaItem
            End If

            ContaItem = ContaItem + 1
            Sql = "Select SIDFlag2, DescrizioneFlag2"
            Sql = Sql & " from TipiFlag2"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDFlag2 <> @GUIDSistema"
            Sql = Sql & " order by DescrizioneFlag2"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try

            If Not (FlagErrore) Then
                With dati
                    If .HasRows Then
                        While (.Read())
                            Dim sid As Guid
                            Dim item As LanleRix.ImageControls.ImageControlItem

                            sid = .GetGuid(0)
                            DescrizioneFlag2 = Trim(.GetString(1))

                            item = New LanleRix.ImageControls.ImageControlItem()
                            item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            item.Text = DescrizioneFlag2
                            item.Tag = sid
                            ImageComboTipiFlag2.AddItem(item)
                            If sid = SIDFlag2 Then
                                SelezionaItem = ContaItem
                            End If
                            ContaItem = ContaItem + 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag2.Clear()
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                item.Text = My.Resources.ACCESSO_NEGATO
                item.Tag = SIDFlag2
                ImageComboTipiFlag2.AddItem(item)
                ImageComboTipiFlag2.SelectedIndex = 0
                ImageComboTipiFlag2.Enabled = False
            End If

            If Not (FlagErrore) Then
                ImageComboTipiFlag2.SelectedIndex = SelezionaItem
            End If


            ' Carica i dati per i Flag 3
            '---------------------------
            FlagErrore = False
            ' Flag 3 repeats the same pattern, using TipiFlag3 and SIDFlag3.
            ImageComboTipiFlag3.Clear()
            SelezionaItem = 0
            ContaItem = 0
            Dim itemF3 As LanleRix.ImageControls.ImageControlItem

            ' Carica item per dichiarare "non definito"
            '------------------------------------------
            itemF3 = New LanleRix.ImageControls.ImageControlItem()
            itemF3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
            itemF3.Text = My.Resources.Flag_non_definito
            itemF3.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboTipiFlag3.AddItem(itemF3)
            If SIDFlag3 = ModuloFunzioni.GUID_SISTEMA Then
                SelezionaItem = ContaItem
            End If

            ContaItem = ContaItem + 1
            Sql = "Select SIDFlag3, DescrizioneFlag3"
            Sql = Sql & " from TipiFlag3"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDFlag3 <> @GUIDSistema"
            Sql = Sql & " order by DescrizioneFlag3"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try

            If Not (FlagErrore) Then
                With dati
                    If .HasRows Then
                        While (.Read())
                            Dim sid As Guid
                            Dim item As LanleRix.ImageControls.ImageControlItem

                            sid = .GetGuid(0)
                            DescrizioneFlag3 = Trim(.GetString(1))

                            item = New LanleRix.ImageControls.ImageControlItem()
                            item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
                            item.Text = DescrizioneFlag3
                            item.Tag = sid
                            ImageComboTipiFlag3.AddItem(item)
                            If sid = SIDFlag3 Then
                                SelezionaItem = ContaItem
                            End If
                            ContaItem = ContaItem + 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag3.Clear()
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
                item.Text = My.Resources.ACCESSO_NEGATO
                item.Tag = SIDFlag3
                ImageComboTipiFlag3.AddItem(item)
                ImageComboTipiFlag3.SelectedIndex = 0
                ImageComboTipiFlag3.Enabled = False
            End If

            If Not (FlagErrore) Then
                ImageComboTipiFlag3.SelectedIndex = SelezionaItem
            End If


            ' Carica i dati della sospensione
            ' della chiamata se sospesa
            '--------------------------------
            FlagErrore = False
            ' The suspension and closure helpers run on every load, including when the call was
            ' not found. FlagErrore is cleared first because the flag sections above may have left
            ' it True.
            CaricaDatiSospensioneChiamata()

            ' Carica i dati della chiusura
            ' della chiamata se chiusa
            '--------------------------------
            CaricaDatiChiusuraChiamata()


            ' Carica il contratto corrente
            ' ed i tipi di contratto
            '-------------------------------------
            FlagErrore = False
            ' Contracts use no placeholder. A first query fetches the organization's GUID_SISTEMA
            ' contract, if it exists, and a second adds all other contracts sorted by description,
            ' so the GUID_SISTEMA contract takes index 0 when present.
            ImageComboContratti.Clear()
            SelezionaItem = 0
            ContaItem = 0
            Sql = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            Sql = Sql & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            Sql = Sql & " from Contratti"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Equality here targets the GUID_SISTEMA row, and only the first matching row is read;
            ' the second query uses "<>" to get the rest.
            Sql = Sql & "   and SIDContratto = @GUIDSistema"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try
            If Not (FlagErrore) Then
                With dati
                    If .HasRows = True Then
                        .Read()
                        Dim sid As Guid
                        Dim tipo As Byte
                        Dim scadenza As DateTime
                        Dim ticketusati As Integer
                        Dim ticketmax As Integer
                        Dim item As LanleRix.ImageControls.ImageControlItem

                        sid = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1))
                        tipo = .GetByte(2)
                        scadenza = .GetDateTime(3)
                        ticketusati = .GetInt32(4)
                        ticketmax = .GetInt32(5)

                        item = New LanleRix.ImageControls.ImageControlItem()
                        item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                        item.Text = DescrizioneContratto
                        item.Tag = sid
                        ImageComboContratti.AddItem(item)
                        ' IDs are compared as strings. On a match, the contract's type, expiry and
                        ' ticket counters are copied to the fields that drive the contract label
                        ' below.
                        If sid.ToString() = SIDContratto.ToString() Then
                            SelezionaItem = ContaItem
                            TipoContratto = tipo
                            DataScadenzaContratto = scadenza
                            NumeroTicketUsati = ticketusati
                            NumeroTicketMax = ticketmax
                        End If
                        ContaItem = ContaItem + 1
                    End If
                    .Close()
                End With
            Else
                ' If the first contract query throws, a single ACCESSO_NEGATO item tagged with
                ' SIDContratto is shown and the second query is skipped.
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                item.Text = My.Resources.ACCESSO_NEGATO
                item.Tag = SIDContratto
                ImageComboContratti.AddItem(item)
                ImageComboContratti.SelectedIndex = 0
            End If
            If Not (FlagErrore) Then
                ' The second query's rows are counted from the slot after the GUID_SISTEMA
                ' row, or from index 0 when that row is absent.
                Sql = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                Sql = Sql & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                Sql = Sql & " from Contratti"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & "   and SIDContratto <> @GUIDSistema"
                Sql = Sql & " order by DescrizioneContratto"
                comando = New SqlCommand(Sql, Connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    dati = comando.ExecuteReader()
                Catch ex As Exception
                    FlagErrore = True
                    errGrave = ex.Message
                End Try

                ' Rows from this query are appended after the GUID_SISTEMA contract in description
                ' order, and each is compared with SIDContratto.
                If Not (FlagErrore) Then
                    With dati
                        If .HasRows = True Then
                            While (.Read())
                                Dim sid As Guid
                                Dim tipo As Byte
                                Dim scadenza As DateTime
                                Dim ticketusati As Integer
                                Dim ticketmax As Integer
                                Dim item As LanleRix.ImageControls.ImageControlItem

                                sid = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                tipo = .GetByte(2)
                                scadenza = .GetDateTime(3)
                                ticketusati = .GetInt32(4)
                                ticketmax = .GetInt32(5)

                                item = New LanleRix.ImageControls.ImageControlItem()
                                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                item.Text = DescrizioneContratto
                                item.Tag = sid
                                ImageComboContratti.AddItem(item)
                                If sid.ToString() = SIDContratto.ToString() Then
                                    SelezionaItem = ContaItem
                                    TipoContratto = tipo
                                    DataScadenzaContratto = scadenza
                                    NumeroTicketUsati = ticketusati
                                    NumeroTicketMax = ticketmax
                                End If
                                ContaItem = ContaItem + 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Clear also removes the GUID_SISTEMA contract added by the first query before
                    ' the ACCESSO_NEGATO item is added.
                    ImageComboContratti.Clear()
                    Dim item As LanleRix.ImageControls.ImageControlItem
                    item = New LanleRix.ImageControls.ImageControlItem()
                    item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    item.Text = My.Resources.ACCESSO_NEGATO
                    item.Tag = SIDContratto
                    ImageComboContratti.AddItem(item)
                    ImageComboContratti.SelectedIndex = 0
                End If
            End If

            ' Stabilisce il tipo di contratto testuale
            '-----------------------------------------
            If Not (FlagErrore) Then
                ' If SIDContratto matched no row, index 0 is selected and TipoContratto,
                ' DataScadenzaContratto and the ticket counts keep their earlier values, so the
                ' label describes those values.
                ImageComboContratti.SelectedIndex = SelezionaItem
                ' TipoContratto 0 is shown in black as a contract without expiry.
                If TipoContratto = 0 Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If
                ' Type 1 depends on the expiry date. A type outside 0, 1 and 2 matches none of
                ' these tests and leaves the label as it was.
                If TipoContratto = 1 Then
                    ' Only the date part is compared with today. For example, an expiry of
                    ' yesterday shows the red expired text, while an expiry of today still counts
                    ' as active and stays black.
                    If DataScadenzaContratto.Date < Date.Today Then
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga_internal)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If TipoContratto = 2 Then
                    ' A ticket contract counts as used up once used reaches the maximum. For
                    ' example, 10 used of 10 gives the red text, while 7 of 10 shows "7 ticket su
                    ' 10" in black.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                ' If either contract query threw, the label shows ACCESSO_NEGATO in red.
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red
            End If


            ' Carica il tipo di priorità
            ' assegnata al ticket, la relativa
            ' descrizione e le scadenze di risposta e
            ' chiusura rispetto a quella stabilita 
            ' dal contratto e la priorità stessa
            '-----------------------------------------
            FlagErrore = False
            ' Priorities are loaded in the same two steps as contracts, from ContrattiTipiPriorità
            ' filtered by the call's contract. MinutiResponse and MinutiFix come from the row
            ' matching SIDPriorità.
            ImageComboTipiPriorità.Clear()
            SelezionaItem = 0
            ContaItem = 0
            Sql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            Sql = Sql & " from ContrattiTipiPriorità"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDContratto = @SIDContratto"
            Sql = Sql & "   and SIDPriorità = @GUIDSistema"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ' SIDContratto here is the value read from the call, so the priority list depends on
            ' that contract.
            comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try
            If Not (FlagErrore) Then
                With dati
                    If .HasRows = True Then
                        .Read()
                        Dim sid As Guid
                        Dim minresp As Integer
                        Dim minfix As Integer
                        Dim item As LanleRix.ImageControls.ImageControlItem


                        sid = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        ' Both minute columns are read with GetInt16, so they must be smallint;
                        ' the values are widened to Integer.
                        minresp = .GetInt16(2)
                        minfix = .GetInt16(3)

                        item = New LanleRix.ImageControls.ImageControlItem()
                        item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                        item.Text = DescrizionePriorità
                        item.Tag = sid
                        ImageComboTipiPriorità.AddItem(item)
                        If sid.ToString() = SIDPriorità.ToString() Then
                            SelezionaItem = ContaItem
                            MinutiResponse = minresp
                            MinutiFix = minfix
                        End If
                        ContaItem = ContaItem + 1
                    End If
                    .Close()
                End With
            Else
                ' A failure of the first priority query shows a disabled ACCESSO_NEGATO item and
                ' skips the second query.
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                item.Text = My.Resources.ACCESSO_NEGATO
                item.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(item)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False
            End If
            ' These are the rest of the contract's priorities, sorted by description and appended
            ' after the GUID_SISTEMA one.
            If Not (FlagErrore) Then
                Sql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                Sql = Sql & " from ContrattiTipiPriorità"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & "   and SIDContratto = @SIDContratto"
                Sql = Sql & "   and SIDPriorità <> @GUIDSistema"
                Sql = Sql & " order by DescrizionePriorità"
                comando = New SqlCommand(Sql, Connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    dati = comando.ExecuteReader()
                Catch ex As Exception
                    FlagErrore = True
                    errGrave = ex.Message
                End Try

                If Not (FlagErrore) Then
                    With dati
                        If .HasRows = True Then
                            While (.Read())
                                Dim sid As Guid
                                Dim minresp As Integer
                                Dim minfix As Integer
                                Dim item As LanleRix.ImageControls.ImageControlItem

                                sid = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                minresp = .GetInt16(2)
                                minfix = .GetInt16(3)

                                item = New LanleRix.ImageControls.ImageControlItem()
                                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                item.Text = DescrizionePriorità
                                item.Tag = sid
                                ImageComboTipiPriorità.AddItem(item)
                                ' When no priority matches SIDPriorità, MinutiResponse and
                                ' MinutiFix keep their earlier values and are shown below.
                                If sid.ToString() = SIDPriorità.ToString() Then
                                    SelezionaItem = ContaItem
                                    MinutiResponse = minresp
                                    MinutiFix = minfix
                                End If
                                ContaItem = ContaItem + 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiPriorità.Clear()
                    Dim item As LanleRix.ImageControls.ImageControlItem
                    item = New LanleRix.ImageControls.ImageControlItem()
                    item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    item.Text = My.Resources.ACCESSO_NEGATO
                    item.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(item)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                End If
            End If

            ' Visualizza i tempi previsti per la risposta
            ' all'apertura della chiamata e per la
            ' sua risoluzione
            '----------------------------------------------
            If Not (FlagErrore) Then
                ' The minutes are shown as loaded. If either priority query threw, they are set to
                ' 0 instead and the failure item stays selected.
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
                ' The selection is applied after both queries so the index can reach rows from
                ' either one.
                ImageComboTipiPriorità.SelectedIndex = SelezionaItem
            Else
                MinutiResponse = 0
                MinutiFix = 0
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
            End If

            ' Carica il tipo di Copertura
            ' e la relativa descrizione
            '-------------------------------
            FlagErrore = False
            ' The chart picture is reset to a copy of the hidden template image before
            ' DisegnaGrafico draws, so earlier drawings are discarded and the template itself is
            ' left unchanged.
            PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone()
            ImageComboTipiCopertura.Clear()
            SelezionaItem = 0
            ContaItem = 0
            ' Coverage types use the same two-step pattern on ContrattiTipiCopertura for the
            ' call's contract. SIDCopertura is later passed to DisegnaGrafico together with the
            ' organization and contract.
            Sql = "Select SIDCopertura, DescrizioneCopertura"
            Sql = Sql & " from ContrattiTipiCopertura"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDContratto = @SIDContratto"
            Sql = Sql & "   and SIDCopertura = @GUIDSistema"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try
            If Not (FlagErrore) Then
                With dati
                    If .HasRows = True Then
                        .Read()
                        Dim sid As Guid
                        Dim item As LanleRix.ImageControls.ImageControlItem

                        sid = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))

                        item = New LanleRix.ImageControls.ImageControlItem()
                        item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                        item.Text = DescrizioneCopertura
                        item.Tag = sid
                        ImageComboTipiCopertura.AddItem(item)
                        ' A match only records the index; coverage rows carry no other values into
                        ' fields.
                        If sid.ToString() = SIDCopertura.ToString() Then
                            SelezionaItem = ContaItem
                        End If
                        ContaItem = ContaItem + 1
                    End If
                    .Close()
                End With
            Else
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                item.Text = My.Resources.ACCESSO_NEGATO
                item.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(item)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If
            If Not (FlagErrore) Then
                Sql = "Select SIDCopertura, DescrizioneCopertura"
                Sql = Sql & " from ContrattiTipiCopertura"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & "   and SIDContratto = @SIDContratto"
                Sql = Sql & "   and SIDCopertura <> @GUIDSistema"
                Sql = Sql & " order by DescrizioneCopertura"
                comando = New SqlCommand(Sql, Connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    dati = comando.ExecuteReader()
                Catch ex As Exception
                    FlagErrore = True
                    errGrave = ex.Message
                End Try

                If Not (FlagErrore) Then
                    With dati
                        If .HasRows = True Then
                            While (.Read())
                                Dim sid As Guid
                                Dim item As LanleRix.ImageControls.ImageControlItem

                                sid = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                item = New LanleRix.ImageControls.ImageControlItem()
                                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                item.Text = DescrizioneCopertura
                                item.Tag = sid
                                ImageComboTipiCopertura.AddItem(item)
                                If sid.ToString() = SIDCopertura.ToString() Then
                                    SelezionaItem = ContaItem
                                End If
                                ContaItem = ContaItem + 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Clear removes any GUID_SISTEMA coverage already added before the disabled
                    ' ACCESSO_NEGATO item replaces the list.
                    ImageComboTipiCopertura.Clear()
                    Dim item As LanleRix.ImageControls.ImageControlItem
                    item = New LanleRix.ImageControls.ImageControlItem()
                    item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    item.Text = My.Resources.ACCESSO_NEGATO
                    item.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(item)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If
            End If
            ' If no coverage matched SIDCopertura, index 0 is selected.
            If Not (FlagErrore) Then
                ImageComboTipiCopertura.SelectedIndex = SelezionaItem
            End If

            ' Costruisce il grafico
            ' della risposta e risoluzione
            '------------------------------
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)


            ' Carica l'elenco dei servizi
            ' accessori dell'organizzazione
            '----------------------------------------------
            FlagErrore = False
            ' Accessory services are loaded with no placeholder and no preselection, so the first
            ' one in description order ends up selected.
            ImageComboServiziAccessori.Clear()
            Sql = "Select SIDServizioAccessorio, DescrizioneServizioAccessorio"
            Sql = Sql & " from ServiziAccessori"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & " order by DescrizioneServizioAccessorio"
            comando = New SqlCommand(Sql, Connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                dati = comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                errGrave = ex.Message
            End Try
            If Not (FlagErrore) Then
                With dati
                    If .HasRows = True Then
                        While (.Read())
                            Dim item As LanleRix.ImageControls.ImageControlItem

                            ' SIDServizioAccessorio and DescrizioneServizioAccessorio are
                            ' overwritten for each row, so after the loop they hold the last
                            ' service read.
                            SIDServizioAccessorio = .GetGuid(0)
                            DescrizioneServizioAccessorio = Trim(.GetString(1))

                            item = New LanleRix.ImageControls.ImageControlItem()
                            item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                            item.Text = DescrizioneServizioAccessorio
                            item.Tag = SIDServizioAccessorio
                            ImageComboServiziAccessori.AddItem(item)
                        End While
                    End If
                    .Close()
                End With
            Else
                Dim item As LanleRix.ImageControls.ImageControlItem
                item = New LanleRix.ImageControls.ImageControlItem()
                item.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                item.Text = My.Resources.ACCESSO_NEGATO
                ' On failure the single ACCESSO_NEGATO item is tagged with GUID_NULLO, and both
                ' the combo and ButtonAggiungiServizio are disabled.
                item.Tag = ModuloFunzioni.GUID_NULLO
                ImageComboServiziAccessori.AddItem(item)
                ImageComboServiziAccessori.SelectedIndex = 0
                ImageComboServiziAccessori.Enabled = False
                ButtonAggiungiServizio.Enabled = False
            End If
            ' Applies to both outcomes: it selects either the first service or the ACCESSO_NEGATO
            ' item.
            ImageComboServiziAccessori.SelectedIndex = 0


            FlagErrore = False

            ' Distrugge la connessione a LogiXbase
            '-------------------------------------
            Finally
                ' Runs both on normal completion and when a read throws. Closing a reader that is
                ' already closed has no effect; after the reader, the connection is closed.
                If dati IsNot Nothing Then dati.Close()
                ' After this, CaricaServiziAccessori runs only when the connection had opened. The
                ' call's document list below loads in every case, using its own server, database
                ' and timeout settings.
                Connessione.Close()
            End Try

            ' Carica l'elenco dei servizi accessori
            '--------------------------------------
            CaricaServiziAccessori()
        End If

        ' Carica l'elenco dei documenti della chiamata
        '---------------------------------------------
        ElencoDocumentiChiamata.CaricaDocumentiChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ModuloFunzioni.GUID_NULLO, AnnoRiferimento, NumeroChiamata)

    End Sub

End Class

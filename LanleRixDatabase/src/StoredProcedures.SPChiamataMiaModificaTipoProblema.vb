' Updates the technical data of one support call (problem types, support groups, supplier,
' contract, coverage, priority, external code, deadline and completion percentage) inside a single
' transaction on the caller's context connection. It first runs the LX001 procedure with day,
' month and procedure keys and continues only if the returned value matches a key derived from the
' current year. It then reads the call's current row from StoricoChiamate, checks that the row
' belongs to the given organization, and merges the new values with the stored fields that this
' procedure does not change. The merged record goes to Tran_SubChiamataModifica, and its Ritorno
' decides commit or rollback. Every failure path rolls back and sets a negative Ritorno; the
' connection is disposed in the Finally block.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Ritorno and StringaErrore are ByRef, so they are the procedure's OUTPUT parameters in SQL
    ''' Server. Ritorno is 23 for a rights-test call, -1 for an execution or LX001 error, -3 for a
    ''' key mismatch, -86 for an organization mismatch, and otherwise the value set by
    ''' Tran_SubChiamataModifica.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataMiaModificaTipoProblema(ByRef Ritorno As SqlInt32, ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid, ByVal SIDTipoGruppoSupporto1 As SqlGuid, ByVal SIDTipoGruppoSupporto2 As SqlGuid, ByVal SIDGruppoSupporto As SqlGuid, ByVal SIDFornitoreSupporto As SqlGuid, ByVal SIDContratto As SqlGuid, ByVal SIDCopertura As SqlGuid, ByVal SIDPriorità As SqlGuid, ByVal CodiceChiamataEsterna As SqlString, ByVal DataScadenzaAttività As SqlDateTime, ByVal PercentualeCompletamento As SqlByte, <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, ByVal SwPublic As SqlBoolean)
        '*******************************************************
        '*** STORED CHE MODIFICA I DATI TECNICI DELLA ***
        '*** CHIAMATA ***
        '*
        '* Parametri:
        '*
        '* + VALORE TORNATO DALLA STORED PROCEDURE
        '* @Ritorno:
        '*
        '* + SWITCH DI TEST PREVIA VERIFICA DEI DIRITTI DI ESECUZIONE
        '* @SwTestaDirittiEsecuzione: SI-NO
        '* NOTA IMPORTANTE: solo se non c'è richiesta di verifica, la SP andrà anche in esecuzione
        '*
        '* + PARAMETRI DI CONTESTO DELLA CHIAMATA
        '* @SIDOrganizzazione:
        '* @SIDTipoChiamata:
        '* @AnnoRiferimento:
        '* @NumeroChiamata:
        '*
        '* + DATI PER LA MODIFICA DATI TECNICI
        '* @SIDTipoProblema1:
        '* @SIDTipoProblema2:
        '* @SIDTipoProblema3:
        '* @SIDTipoGruppoSupporto1:
        '* @SIDTipoGruppoSupporto2:
        '* @SIDGruppoSupporto:
        '* @SIDFornitoreSupporto:
        '* @SIDContratto:
        '* @SIDCopertura:
        '* @SIDPriorità:
        '* @CodiceChiamataEsterna:
        '* @DataScadenzaAttività:
        '* @PercentualeCompletamento:
        '*
        '* + TESTI DI ARRICCHIMENTO PER WORKINFO e WORKINFO PRIVATO
        '* @TestoWorkinfo: facoltativo
        '* @SwPublic

        Dim SIDOrganizzazioneEffettiva As Guid

        ' Variabili per SELECT da tabella StoricoChiamate
        Dim SQLSTR As String = ""

        ' Variabili per modifica dati
        Dim SIDTipoProblema1Corrente As SqlGuid
        Dim SIDTipoProblema2Corrente As SqlGuid
        Dim SIDTipoProblema3Corrente As SqlGuid
        Dim TitoloProblemaCorrente As SqlString
        Dim NoteProblemaCorrente As SqlString
        Dim TipoOggettoCorrente As SqlByte
        Dim SIDOggettoCorrente As SqlGuid
        Dim SIDFornitoreSupportoCorrente As SqlGuid
        Dim SIDContrattoEffettiva As SqlGuid
        Dim SIDPrioritàEffettiva As SqlGuid
        Dim SIDCoperturaEffettiva As SqlGuid
        Dim CodiceChiamataEsternaEffettiva As SqlString
        Dim DataScadenzaAttivitàEffettiva As SqlDateTime
        Dim PercentualeCompletamentoEffettiva As SqlByte
        Dim SIDTipoGruppoSupporto1Corrente As SqlGuid
        Dim SIDTipoGruppoSupporto2Corrente As SqlGuid
        Dim SIDGruppoSupportoCorrente As SqlGuid
        Dim SIDPostazioneContattoEffettiva As SqlGuid
        Dim NomeContattoAlternativoCorrente As SqlString
        Dim TelefonoContattoAlternativoCorrente As SqlString
        Dim EMailContattoAlternativoCorrente As SqlString
        Dim IndirizzoContattoAlternativoCorrente As SqlString
        Dim NoteContattoAlternativoCorrente As SqlString
        Dim SIDFlag1Effettivo As SqlGuid
        Dim NoteFlag1Effettivo As SqlString
        Dim SIDFlag2Effettivo As SqlGuid
        Dim NoteFlag2Effettivo As SqlString
        Dim SIDFlag3Effettivo As SqlGuid
        Dim NoteFlag3Effettivo As SqlString

        ' Dichiarazione variabili per gestione dell'errore
        Dim PuntoDiErrore As Int16 = 0
        ' Set by each inner Catch so the later steps are skipped and control falls to the matching
        ' rollback branch, which returns -1.
        Dim SwErrore As Boolean

        ' Dichiarazione variabili di transazione
        Dim hTransaction As SqlTransaction

        ' Variabili standard
        Dim TipoProcedura As TipoProcedura = TipoProcedura.SPChiamataMiaModificaTipoProblema
        ' Column cursor for the reader; it is advanced after each Get call, so the read order must
        ' match the column order of the SELECT built in SQLSTR.
        Dim i As Int32
        ' The day and month keys go to LX001 as @I_P01 and @I_P02.
        Dim GiornoChiave As Integer
        Dim MeseChiave As Integer
        Dim ValoreControllo As Integer

        ' Left unassigned on the rights-test path, so the Finally block must check it for Nothing
        ' before disposing.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand = Nothing
        Dim ParameterName As String = ""

        ' Three input parameters and one output parameter of the LX001 check call.
        Dim I_P01 As SqlParameter
        Dim I_P02 As SqlParameter
        Dim I_P03 As SqlParameter

        Dim O_P04 As SqlParameter

        Dim AdessoSys As Date

        ' Passed ByRef to Tran_SubChiamataModifica, which receives it along with Ritorno and
        ' StringaErrore.
        Dim Local_SwOK As Boolean = False

        ' Pipe to the calling client, used to send each error text as a message in addition to
        ' returning it through StringaErrore.
        Dim PipeMessage As SqlPipe = SqlContext.Pipe

        ' Initialized to Nothing so the outer Catch can tell whether a reader was ever opened and
        ' still needs closing before rollback.
        Dim drReader As SqlDataReader = Nothing


        ' Blocco Try del codice
        Try
            ' SqlBoolean comparison, so a Null switch counts as not True and the procedure runs
            ' normally.
            If SwTestaDirittiEsecuzione = True Then
                ' ritorno automatico "Permesso negato"
                StringaErrore = ""
                ' The rights test never opens a connection or touches data; it only reports the
                ' fixed code 23 with an empty error text.
                Ritorno = 23
            Else
                ' rilevo data e ora da utilizzare per la SP
                AdessoSys = Date.Now

                ' decodifico chiave della giornata
                GiornoChiave = (((DatePart(DateInterval.Day, AdessoSys) * MOLTIPLICATORE) Mod DIVISORE1))
                ' Both keys come from the same AdessoSys instant, as does the year key checked
                ' later, so all three refer to one moment even if the call crosses midnight.
                MeseChiave = (((DatePart(DateInterval.Month, AdessoSys) * MOLTIPLICATORE) Mod DIVISORE2))
                ' Apertura della connessione in modalità context_connection=true
                Connessione = New SqlConnection("context connection=true")

                ' Apertura della connessione
                Connessione.Open()

                ' One transaction covers the LX001 call, the SELECT and the update subroutine, so
                ' a failure at any step can undo everything with a single rollback.
                hTransaction = Connessione.BeginTransaction()

                ' Comando TRY/CATCH per la decodifica dei parametri
                ' inseriti nella connessione
                PuntoDiErrore = 1
                ' If this block fails, SwErrore skips parameter setup and the outer Else at the
                ' end rolls back with -1.
                Try
                    ' Runs LX001 as a stored procedure. Each command must be enlisted in
                    ' hTransaction, because a command on a connection with an open transaction
                    ' cannot run outside it.
                    Comando = New SqlCommand("LX001", Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                    Comando.Transaction = hTransaction
                Catch Ex As Exception
                    SwErrore = True
                    ' Message format is "[procedure - point] - text". Right("0000" & 1, 4) pads
                    ' the point to four digits, giving "0001" here.
                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & PuntoDiErrore.ToString, 4) & "] - " & Ex.Message
                    PipeMessage.Send(StringaErrore.ToString)
                End Try

                '*************** Recupero parametri
                ' 1) parametri di input per controllo di ridondanza

                ' Passaggio parametri alla stored
                If Not SwErrore Then
                    ' Primo parametro in ingresso
                    ' recupero "@I_P01" 
                    ParameterName = "@I_P01"
                    ' Parameter values are the integer keys; @I_P03 receives the TipoProcedura
                    ' value that identifies this procedure.
                    I_P01 = Comando.Parameters.Add(ParameterName, SqlDbType.Int)
                    I_P01.Value = GiornoChiave
                    I_P01.Direction = ParameterDirection.Input

                    ' Secondo parametro in ingresso
                    ' recupero "@I_P02"
                    ParameterName = "@I_P02"
                    I_P02 = Comando.Parameters.Add(ParameterName, SqlDbType.Int)
                    I_P02.Value = MeseChiave
                    I_P02.Direction = ParameterDirection.Input

                    ' Terzo parametro in ingresso
                    ' recupero "@I_P03"
                    ParameterName = "@I_P03"
                    I_P03 = Comando.Parameters.Add(ParameterName, SqlDbType.Int)
                    I_P03.Value = TipoProcedura
                    I_P03.Direction = ParameterDirection.Input

                    ' parametro in uscita
                    ' recupero "@O_P04"
                    ParameterName = "@O_P04"
                    ' Output only; its value is read after ExecuteNonQuery and compared with the
                    ' year key.
                    O_P04 = Comando.Parameters.Add(ParameterName, SqlDbType.Int)
                    O_P04.Direction = ParameterDirection.Output

                    ' The error point is raised before each risky step, so the padded number in
                    ' the message tells which step failed.
                    PuntoDiErrore = 2
                    Try
                        ' esecuzione della SP specifica
                        Comando.ExecuteNonQuery()
                    Catch Ex As Exception
                        SwErrore = True
                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & PuntoDiErrore.ToString, 4) & "] - " & Ex.Message
                        PipeMessage.Send(StringaErrore.ToString)
                    End Try

                    ' Reached only if LX001 ran; an exception there already set SwErrore, and the
                    ' matching Else rolls back with -1.
                    If Not SwErrore Then
                        ' se OK allora anche primo controllo per ridondanza è ok, qui la SP può lavorare
                        ' altrimenti fermiamo atomicamente la SP
                        ValoreControllo = CInt(O_P04.Value)
                        ' The check passes only when the output equals the current year times
                        ' MOLTIPLICATORE, modulo DIVISORECORRETTO. Any other value, including a
                        ' CInt of an output LX001 did not set, leads to rollback with -3.
                        If ValoreControllo = ((DatePart(DateInterval.Year, AdessoSys) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                            ' Preset so that, when no row is found, the comparison with
                            ' SIDOrganizzazione below is made against GUID_NULLO rather than an
                            ' unset value.
                            SIDOrganizzazioneEffettiva = AAA_Funzioni_Visual_Basic.GUID_NULLO

                            ' Column order here fixes the index sequence read below: 30 columns,
                            ' indices 0 to 29, with SIDOrganizzazione at 0 and NoteFlag3 at 29.
                            SQLSTR = "select SIDOrganizzazione,"
                            SQLSTR = SQLSTR & "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
                            SQLSTR = SQLSTR & "   TipoOggetto, SIDOggetto,"
                            SQLSTR = SQLSTR & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                            SQLSTR = SQLSTR & "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
                            SQLSTR = SQLSTR & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                            SQLSTR = SQLSTR & "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
                            SQLSTR = SQLSTR & "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
                            SQLSTR = SQLSTR & "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3"
                            SQLSTR = SQLSTR & " from StoricoChiamate"
                            SQLSTR = SQLSTR & " where SIDOrganizzazione = @SIDOrganizzazione"
                            SQLSTR = SQLSTR & "   and SIDTipoChiamata = @SIDTipoChiamata"
                            SQLSTR = SQLSTR & "   and AnnoRiferimento = @AnnoRiferimento"
                            SQLSTR = SQLSTR & "   and NumeroChiamata = @NumeroChiamata"

                            ' Istruzione SQL parametrica
                            Comando = New SqlCommand(SQLSTR, Connessione)
                            ' Replaces the LX001 command; this one is also enlisted in the open
                            ' transaction.
                            Comando.Transaction = hTransaction
                            ' Key values are bound as typed parameters, not concatenated into
                            ' SQLSTR. They are the four columns used in the WHERE clause.
                            Comando.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                            Comando.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier).Value = SIDTipoChiamata
                            Comando.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt).Value = AnnoRiferimento
                            Comando.Parameters.Add("@NumeroChiamata", SqlDbType.Int).Value = NumeroChiamata

                            PuntoDiErrore = 3
                            Try
                                ' On a context connection only one reader can be open at a time,
                                ' so this reader must be closed before Tran_SubChiamataModifica
                                ' uses the same connection.
                                drReader = Comando.ExecuteReader()
                            Catch Ex As Exception

                                SwErrore = True
                                StringaErrore = "[" & TipoProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & PuntoDiErrore.ToString, 4) & "] - " & Ex.Message
                                PipeMessage.Send(StringaErrore.ToString)

                            End Try

                            ' Skipped when ExecuteReader failed; that Else rolls back with -1.
                            If Not SwErrore Then

                                With drReader
                                    ' With no matching row, nothing is read and every current
                                    ' value keeps its default, leaving SIDOrganizzazioneEffettiva
                                    ' at GUID_NULLO.
                                    If .HasRows Then

                                        ' Only the first row is read; the four-column key is
                                        ' expected to identify a single call.
                                        .Read()
                                        i = 0

                                        ' Every Get call except the deadline's is unguarded, so a
                                        ' NULL in any other column throws into the outer Catch,
                                        ' which rolls back and returns -1.
                                        SIDOrganizzazioneEffettiva = .GetGuid(i) : i += 1

                                        SIDTipoProblema1Corrente = .GetGuid(i) : i += 1
                                        SIDTipoProblema2Corrente = .GetGuid(i) : i += 1
                                        SIDTipoProblema3Corrente = .GetGuid(i) : i += 1
                                        TitoloProblemaCorrente = .GetString(i).Trim : i += 1
                                        NoteProblemaCorrente = .GetString(i).Trim : i += 1

                                        ' Object type and id are read only to be passed back
                                        ' unchanged to the update subroutine.
                                        TipoOggettoCorrente = .GetByte(i) : i += 1
                                        SIDOggettoCorrente = .GetGuid(i) : i += 1

                                        SIDFornitoreSupportoCorrente = .GetGuid(i) : i += 1
                                        SIDContrattoEffettiva = .GetGuid(i) : i += 1
                                        SIDPrioritàEffettiva = .GetGuid(i) : i += 1
                                        SIDCoperturaEffettiva = .GetGuid(i) : i += 1
                                        ' Text columns are trimmed before being passed back, so
                                        ' the rewritten row holds values without surrounding
                                        ' spaces.
                                        CodiceChiamataEsternaEffettiva = .GetString(i).Trim : i += 1
                                        ' A NULL deadline makes GetDateTime throw; the DATA_DUMMY
                                        ' placeholder keeps the value defined for the update call.
                                        Try
                                            DataScadenzaAttivitàEffettiva = .GetDateTime(i)
                                        Catch ex As Exception
                                            DataScadenzaAttivitàEffettiva = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                        End Try
                                        ' Incremented outside the Try so the cursor advances to
                                        ' column 15 whether the date read succeeded or not.
                                        i += 1

                                        ' The stored percentage is read here but replaced by the
                                        ' PercentualeCompletamento parameter when the organization
                                        ' matches.
                                        PercentualeCompletamentoEffettiva = .GetByte(i) : i += 1

                                        SIDTipoGruppoSupporto1Corrente = .GetGuid(i) : i += 1
                                        SIDTipoGruppoSupporto2Corrente = .GetGuid(i) : i += 1
                                        SIDGruppoSupportoCorrente = .GetGuid(i) : i += 1
                                        SIDPostazioneContattoEffettiva = .GetGuid(i) : i += 1
                                        NomeContattoAlternativoCorrente = .GetString(i).Trim : i += 1
                                        TelefonoContattoAlternativoCorrente = .GetString(i).Trim : i += 1
                                        EMailContattoAlternativoCorrente = .GetString(i).Trim : i += 1
                                        IndirizzoContattoAlternativoCorrente = .GetString(i).Trim : i += 1
                                        NoteContattoAlternativoCorrente = .GetString(i).Trim : i += 1

                                        SIDFlag1Effettivo = .GetGuid(i) : i += 1
                                        NoteFlag1Effettivo = .GetString(i).Trim : i += 1
                                        SIDFlag2Effettivo = .GetGuid(i) : i += 1
                                        NoteFlag2Effettivo = .GetString(i).Trim : i += 1
                                        SIDFlag3Effettivo = .GetGuid(i) : i += 1
                                        ' Last column (index 29), so the cursor is not advanced.
                                        NoteFlag3Effettivo = .GetString(i).Trim

                                    End If

                                    ' libero l'area di memoria occupata dal DataReader
                                    .Close()

                                End With

                                ' SqlGuid equality: a Null SIDOrganizzazione gives a Null result,
                                ' which counts as false, and the call ends with -86.
                                If SIDOrganizzazioneEffettiva = SIDOrganizzazione Then
                                    ' Only these thirteen fields take the caller's values; title,
                                    ' notes, object, contact and flags keep what was read, so the
                                    ' subroutine receives a full record in which only the
                                    ' technical data changes.
                                    SIDTipoProblema1Corrente = SIDTipoProblema1
                                    SIDTipoProblema2Corrente = SIDTipoProblema2
                                    SIDTipoProblema3Corrente = SIDTipoProblema3
                                    SIDTipoGruppoSupporto1Corrente = SIDTipoGruppoSupporto1
                                    SIDTipoGruppoSupporto2Corrente = SIDTipoGruppoSupporto2
                                    SIDGruppoSupportoCorrente = SIDGruppoSupporto
                                    SIDFornitoreSupportoCorrente = SIDFornitoreSupporto
                                    SIDContrattoEffettiva = SIDContratto
                                    SIDCoperturaEffettiva = SIDCopertura
                                    SIDPrioritàEffettiva = SIDPriorità
                                    CodiceChiamataEsternaEffettiva = CodiceChiamataEsterna
                                    DataScadenzaAttivitàEffettiva = DataScadenzaAttività
                                    PercentualeCompletamentoEffettiva = PercentualeCompletamento

                                    ' Runs the actual change on the same connection and
                                    ' transaction and sets Ritorno and StringaErrore itself; the
                                    ' workinfo text and SwPublic are passed through unchanged.
                                    AAA_Sub_Visual_Basic_con_transazione.Tran_SubChiamataModifica(Connessione, _
                                                                    hTransaction, _
                                                                    Ritorno, _
                                                                    StringaErrore, _
                                                                    Local_SwOK, _
                                                                    SIDOrganizzazione, _
                                                                    SIDTipoChiamata, _
                                                                    AnnoRiferimento, _
                                                                    NumeroChiamata, _
                                                                    TipoOggettoCorrente, _
                                                                    SIDOggettoCorrente, _
                                                                    SIDPostazioneContattoEffettiva, _
                                                                    NomeContattoAlternativoCorrente, _
                                                                    TelefonoContattoAlternativoCorrente, _
                                                                    EMailContattoAlternativoCorrente, _
                                                                    IndirizzoContattoAlternativoCorrente, _
                                                                    NoteContattoAlternativoCorrente, _
                                                                    SIDTipoProblema1Corrente, _
                                                                    SIDTipoProblema2Corrente, _
                                                                    SIDTipoProblema3Corrente, _
                                                                    TitoloProblemaCorrente, _
                                                                    NoteProblemaCorrente, _
                                                                    SIDFornitoreSupportoCorrente, _
                                                                    SIDContrattoEffettiva, _
                                                                    SIDCoperturaEffettiva, _
                                                                    SIDPrioritàEffettiva, _
                                                                    CodiceChiamataEsternaEffettiva, _
                                                                    DataScadenzaAttivitàEffettiva, _
                                                                    PercentualeCompletamentoEffettiva, _
                                                                    SIDTipoGruppoSupporto1Corrente, _
                                                                    SIDTipoGruppoSupporto2Corrente, _
                                                                    SIDGruppoSupportoCorrente, _
                                                                    SIDFlag1Effettivo, _
                                                                    NoteFlag1Effettivo, _
                                                                    SIDFlag2Effettivo, _
                                                                    NoteFlag2Effettivo, _
                                                                    SIDFlag3Effettivo, _
                                                                    NoteFlag3Effettivo, _
                                                                    TestoWorkinfo, _
                                                                    SwPublic)

                                    ' Any Ritorno of 1 or more is treated as success; zero or a
                                    ' negative value undoes the LX001 call and the update
                                    ' together.
                                    If Ritorno >= 1 Then
                                        ' Se la modifica ha restituito un valore OK, allora COMMIT
                                        hTransaction.Commit()
                                    Else
                                        ' Altrimenti ROLLBACK
                                        hTransaction.Rollback()
                                    End If

                                Else
                                    ' SOTTO-ORGANIZZAZIONE ERRATA
                                    hTransaction.Rollback()
                                    ' The call was missing or belongs to another organization;
                                    ' nothing is changed.
                                    Ritorno = -86
                                End If

                            Else
                                ' ExecuteReader failed.
                                hTransaction.Rollback()
                                Ritorno = -1
                            End If

                        Else
                            ' LX001 returned a value different from the year key.
                            hTransaction.Rollback()
                            Ritorno = -3
                        End If

                    Else
                        ' The LX001 call failed.
                        hTransaction.Rollback()
                        Ritorno = -1
                    End If

                Else
                    ' The LX001 command could not be created.
                    hTransaction.Rollback()
                    Ritorno = -1
                End If

            End If

        Catch Ex As Exception
            ' Unlike the inner messages, this one carries the fixed "0000" and an "LP:" prefix
            ' before the last error point reached, for example "LP: 0003" after the reader was
            ' opened.
            StringaErrore = "[" & TipoProcedura.ToString & " - 0000 - " & "LP: " & Microsoft.VisualBasic.Right("0000" & PuntoDiErrore.ToString, 4) & "] - " & Ex.Message
            PipeMessage.Send(StringaErrore.ToString)

            ' Il DataReader eventualmente ancora aperto va chiuso prima del rollback
            If Not drReader Is Nothing AndAlso Not drReader.IsClosed Then
                ' An open reader would block the rollback on this connection, so it is closed
                ' first.
                drReader.Close()
            End If

            ' Nothing when the exception happened before BeginTransaction, for example when
            ' opening the connection failed.
            If Not hTransaction Is Nothing Then
                hTransaction.Rollback()
            End If

            ' Messaggio di errore in caso di errore della Stored
            Ritorno = -1
        Finally
            ' Runs on every path, including the rights test, where Connessione is still Nothing.
            If Not Connessione Is Nothing Then
                Connessione.Dispose()
            End If
        End Try

    End Sub

End Class

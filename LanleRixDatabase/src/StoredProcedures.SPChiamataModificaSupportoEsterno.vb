' Implements a SQL CLR stored procedure that updates the external-support details of one call in
' StoricoChiamate inside a single local transaction. Unless it is only checking execution rights,
' it first runs the LX001 procedure with day and month checksums and goes on only if LX001's
' output matches a year-based value. It then reads the call's current row by organization, call
' type, year and number, and replaces the supplier, contract, coverage, priority, external code,
' due date and completion percentage with the inputs. Every field is then handed to
' Tran_SubChiamataModifica. The transaction commits only when that routine returns a code of 1 or
' more; otherwise it rolls back and Ritorno ends below 1.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server


Partial Public Class StoredProcedures

#Region "Costanti"

#End Region

    ''' <summary>
    ''' Ritorno is 23 in rights-check mode, -1 when a step throws, -3 when the LX001 check fails,
    ''' and -86 when the call is not found for the given organization. Otherwise it holds whatever
    ''' Tran_SubChiamataModifica returns. StringaErrore carries the error text, or the routine's own
    ''' text.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataModificaSupportoEsterno( _
          <Out()> ByRef Ritorno As SqlInt32, _
          <Out()> ByRef StringaErrore As SqlString, _
          ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
          ByVal SIDOrganizzazione As SqlGuid, _
          ByVal SIDTipoChiamata As SqlGuid, _
          ByVal AnnoRiferimento As SqlInt16, _
          ByVal NumeroChiamata As SqlInt32, _
          ByVal SIDFornitoreSupporto As SqlGuid, _
          ByVal SIDContratto As SqlGuid, _
          ByVal SIDCopertura As SqlGuid, _
          ByVal SIDPriorità As SqlGuid, _
          ByVal CodiceChiamataEsterna As SqlString, _
          ByVal DataScadenzaAttività As SqlDateTime, _
          ByVal PercentualeCompletamento As SqlByte, _
          <SqlFacet(MaxSize:=-1)> _
          ByVal TestoWorkinfo As SqlString, _
          ByVal SwPublic As SqlBoolean)

        ' Appears in every error string and is also passed to LX001 as its third input, so one
        ' value both labels errors and identifies the caller.
        Dim TipoProcedura As TipoProcedura = TipoProcedura.SPChiamataModificaSupportoEsterno

        Dim cmd As SqlCommand
        Dim TConn As SqlConnection
        Dim DataOdierna As Date
        Dim swErrore As Boolean
        ' Numbers the step reached (0 to 3) so each error message shows where the failure
        ' happened, padded to four digits, e.g. step 2 gives "0002".
        Dim PassoProcedura As Short

        Dim NomeParametro As String = ""
        Dim Comando As String = ""
        Dim dataReader As SqlDataReader = Nothing

        Dim ChkSumOdierno As Integer
        Dim ChkSumMensile As Integer
        Dim DivisoreCorrettoLetto As Integer

        ' Never set to True here, so Tran_SubChiamataModifica always receives False for its test
        ' switch.
        Dim swTest As Boolean = False

        Dim ParamMOLTIPLICATORE As SqlParameter
        Dim ParamDIVISORECORRETTO As SqlParameter

        Dim LocalTask As SqlTransaction

        Dim SIDOrganizzazioneLetto As Guid
        Dim SIDFornitoreSupportoLetto As SqlGuid
        Dim SIDContrattoLetto As SqlGuid
        Dim SIDCoperturaLetto As SqlGuid
        Dim SIDPrioritàLetto As SqlGuid
        Dim CodiceChiamataEsternaLetto As SqlString
        Dim DataScadenzaAttivitàLetto As SqlDateTime
        Dim PercentualeCompletamentoLetto As SqlByte
        Dim SIDTipoProblema1Letto As SqlGuid
        Dim SIDTipoProblema2Letto As SqlGuid
        Dim SIDTipoProblema3Letto As SqlGuid
        Dim TitoloProblemaLetto As SqlString
        Dim NoteProblemaLetto As SqlString
        Dim TipoOggettoLetto As SqlByte
        Dim SIDOggettoLetto As SqlGuid
        Dim SIDTipoGruppoSupporto1Letto As SqlGuid
        Dim SIDTipoGruppoSupporto2Letto As SqlGuid
        Dim SIDGruppoSupportoLetto As SqlGuid
        Dim SIDPostazioneContattoLetto As SqlGuid
        Dim NomeContattoAlternativoLetto As SqlString
        Dim TelefonoContattoAlternativoLetto As SqlString
        Dim EMailContattoAlternativoLetto As SqlString
        Dim IndirizzoContattoAlternativoLetto As SqlString
        Dim NoteContattoAlternativoLetto As SqlString

        Dim SIDFlag1Letto As SqlGuid
        Dim NoteFlag1Letto As SqlString
        Dim SIDFlag2Letto As SqlGuid
        Dim NoteFlag2Letto As SqlString
        Dim SIDFlag3Letto As SqlGuid
        Dim NoteFlag3Letto As SqlString

        PassoProcedura = 0

        ' Error texts are sent through the pipe as messages to the caller, as well as being
        ' returned in StringaErrore.
        Dim pipe As SqlPipe = SqlContext.Pipe

        cmd = Nothing

        Try

            ' A rights check returns 23 before any connection or transaction exists. TConn is
            ' still Nothing, so the Finally block has nothing to dispose.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Try
            End If

            ' The date is read once, so the day, month and year checks below all come from the
            ' same instant even near midnight.
            DataOdierna = Date.Now

            ChkSumOdierno = ((DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE1)
            ChkSumMensile = ((DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE2)

            ' The context connection runs in the caller's own session. The transaction begun on it
            ' must be attached to every command, or those commands fail.
            TConn = New SqlConnection("context connection=true")
            TConn.Open()

            LocalTask = TConn.BeginTransaction

            PassoProcedura = 1
            Try

                ' A failure here leaves swErrore set, so the outer Else rolls back and returns -1
                ' without running LX001.
                cmd = New SqlCommand("LX001", TConn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Transaction = LocalTask

            Catch ex As Exception
                swErrore = True
                StringaErrore = "[" & _
                                TipoProcedura.ToString() & _
                                " - " & _
                                Right("0000" & PassoProcedura.ToString, 4) & _
                                "] - " & _
                                ex.Message
                pipe.Send(StringaErrore.ToString)
            End Try

            If CBool(swErrore) = False Then

                'Parameter @I_P01, type int(0)
                'Parameter @I_P02, type int(0)
                'Parameter @I_P03, type int(0)
                'Parameter @O_P04, type int(0)

                NomeParametro = "@I_P01"
                ' Input 1 is the day checksum and input 2 is the month checksum, both computed
                ' just above from DataOdierna.
                Dim ParamMOLTIPLICATORE01 As SqlParameter = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ParamMOLTIPLICATORE01.Value = ChkSumOdierno
                ParamMOLTIPLICATORE01.Direction = ParameterDirection.Input

                NomeParametro = "@I_P02"
                Dim ParamMOLTIPLICATORE02 As SqlParameter = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ParamMOLTIPLICATORE02.Value = ChkSumMensile
                ParamMOLTIPLICATORE02.Direction = ParameterDirection.Input

                NomeParametro = "@I_P03"
                ParamMOLTIPLICATORE = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ' The procedure identifier is sent as the third input, so LX001 sees which
                ' procedure is asking.
                ParamMOLTIPLICATORE.Value = TipoProcedura
                ParamMOLTIPLICATORE.Direction = ParameterDirection.Input

                NomeParametro = "@O_P04"
                ' Output only: it is read after the call and compared with the year-based value.
                ParamDIVISORECORRETTO = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                ParamDIVISORECORRETTO.Direction = ParameterDirection.Output

                PassoProcedura = 2
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    swErrore = True
                    StringaErrore = "[" & _
                                    TipoProcedura.ToString() & _
                                    " - " & _
                                    Right("0000" & PassoProcedura.ToString, 4) & _
                                    "] - " & _
                                    ex.Message
                    pipe.Send(StringaErrore.ToString)
                End Try

                ' se la transazione remota è andata in errore esco subito
                ' sennò index-out-of-range sulla lettura dei parametri di ritorno
                If CBool(swErrore) = False Then

                    DivisoreCorrettoLetto = CInt(ParamDIVISORECORRETTO.Value)

                    ' LX001's output must equal the year times MOLTIPLICATORE, modulo
                    ' DIVISORECORRETTO, for the same DataOdierna. Any other value skips all data
                    ' access and returns -3 after rollback.
                    If DivisoreCorrettoLetto = (DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                        ' Preset so that, when no row matches, the organization check after
                        ' reading compares this value rather than anything left from earlier.
                        SIDOrganizzazioneLetto = GUID_NULLO

                        Comando = "select SIDOrganizzazione,"
                        Comando = Comando & "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
                        Comando = Comando & "   TipoOggetto, SIDOggetto,"
                        Comando = Comando & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                        Comando = Comando & "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
                        Comando = Comando & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                        Comando = Comando & "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
                        Comando = Comando & "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
                        Comando = Comando & "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3"
                        Comando = Comando & " from StoricoChiamate"
                        Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                        Comando = Comando & "   and SIDTipoChiamata = @SIDTipoChiamata"
                        Comando = Comando & "   and AnnoRiferimento = @AnnoRiferimento"
                        Comando = Comando & "   and NumeroChiamata = @NumeroChiamata"

                        ' A new command replaces the LX001 one and must again be enlisted in the
                        ' transaction. The four parameters together pick out a single call.
                        cmd = New SqlClient.SqlCommand(Comando, TConn)
                        cmd.Transaction = LocalTask
                        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                        cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                        cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

                        PassoProcedura = 3
                        Try
                            ' A reader failure sets swErrore, and the Else branch further down
                            ' rolls back with -1.
                            dataReader = cmd.ExecuteReader()
                        Catch ex As Exception
                            swErrore = True
                            StringaErrore = "[" & _
                                            TipoProcedura.ToString() & _
                                            " - " & _
                                            Right("0000" & PassoProcedura.ToString, 4) & _
                                            "] - " & _
                                            ex.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try

                        If CBool(swErrore) = False Then

                            With dataReader
                                ' Only the first row is read. With no rows, every Letto variable
                                ' keeps its prior value and the organization check decides what
                                ' happens next.
                                If .HasRows Then
                                    .Read()
                                    Dim indice As Integer = 0

                                    ' The column positions follow the order of the SELECT list
                                    ' exactly. Adding or moving a column means changing both the
                                    ' query and this sequence, or values land in the wrong
                                    ' variables.
                                    SIDOrganizzazioneLetto = .GetGuid(indice)
                                    indice += 1
                                    SIDTipoProblema1Letto = .GetGuid(indice)
                                    indice += 1
                                    SIDTipoProblema2Letto = .GetGuid(indice)
                                    indice += 1
                                    SIDTipoProblema3Letto = .GetGuid(indice)
                                    indice += 1
                                    ' String columns are trimmed, so padded values from the table
                                    ' reach the update routine without trailing blanks.
                                    TitoloProblemaLetto = .GetString(indice).Trim
                                    indice += 1
                                    NoteProblemaLetto = .GetString(indice).Trim
                                    indice += 1
                                    TipoOggettoLetto = .GetByte(indice)
                                    indice += 1
                                    SIDOggettoLetto = .GetGuid(indice)
                                    indice += 1
                                    SIDFornitoreSupportoLetto = .GetGuid(indice)
                                    indice += 1
                                    SIDContrattoLetto = .GetGuid(indice)
                                    indice += 1
                                    SIDPrioritàLetto = .GetGuid(indice)
                                    indice += 1
                                    SIDCoperturaLetto = .GetGuid(indice)
                                    indice += 1
                                    CodiceChiamataEsternaLetto = .GetString(indice).Trim
                                    indice += 1
                                    ' This is the only column read inside its own Try. A NULL due
                                    ' date makes GetDateTime throw, so DATA_DUMMY is used instead.
                                    ' A NULL in any other column throws to the outer Catch and
                                    ' ends with -1.
                                    Try
                                        DataScadenzaAttivitàLetto = .GetDateTime(indice)
                                    Catch ex As Exception
                                        DataScadenzaAttivitàLetto = DATA_DUMMY
                                    End Try
                                    indice += 1
                                    PercentualeCompletamentoLetto = .GetByte(indice)
                                    indice += 1
                                    SIDTipoGruppoSupporto1Letto = .GetGuid(indice)
                                    indice += 1
                                    SIDTipoGruppoSupporto2Letto = .GetGuid(indice)
                                    indice += 1
                                    SIDGruppoSupportoLetto = .GetGuid(indice)
                                    indice += 1
                                    SIDPostazioneContattoLetto = .GetGuid(indice)
                                    indice += 1
                                    NomeContattoAlternativoLetto = .GetString(indice).Trim
                                    indice += 1
                                    TelefonoContattoAlternativoLetto = .GetString(indice).Trim
                                    indice += 1
                                    EMailContattoAlternativoLetto = .GetString(indice).Trim
                                    indice += 1
                                    IndirizzoContattoAlternativoLetto = .GetString(indice).Trim
                                    indice += 1
                                    NoteContattoAlternativoLetto = .GetString(indice).Trim
                                    indice += 1
                                    SIDFlag1Letto = .GetGuid(indice)
                                    indice += 1
                                    NoteFlag1Letto = .GetString(indice).Trim
                                    indice += 1
                                    SIDFlag2Letto = .GetGuid(indice)
                                    indice += 1
                                    NoteFlag2Letto = .GetString(indice).Trim
                                    indice += 1
                                    SIDFlag3Letto = .GetGuid(indice)
                                    indice += 1
                                    NoteFlag3Letto = .GetString(indice).Trim

                                End If
                                ' The reader is closed before the same context connection is
                                ' handed to Tran_SubChiamataModifica, which could not run commands
                                ' on it while a reader is still open.
                                .Close()
                            End With

                            ' Goes ahead only when the row read belongs to the requested
                            ' organization. This also covers the case where no row was returned.
                            If SIDOrganizzazioneLetto = SIDOrganizzazione Then

                                ' Only these seven external-support fields take the caller's
                                ' values. All other fields go back to the routine exactly as read,
                                ' so they are rewritten unchanged.
                                SIDFornitoreSupportoLetto = SIDFornitoreSupporto
                                SIDContrattoLetto = SIDContratto
                                SIDCoperturaLetto = SIDCopertura
                                SIDPrioritàLetto = SIDPriorità

                                CodiceChiamataEsternaLetto = CodiceChiamataEsterna
                                DataScadenzaAttivitàLetto = DataScadenzaAttività
                                PercentualeCompletamentoLetto = PercentualeCompletamento

                                ' The shared modify routine works inside LocalTask on TConn and
                                ' sets Ritorno and StringaErrore itself. This procedure only
                                ' decides whether to commit, based on that result, and adds the
                                ' worklog text and public flag.
                                Tran_SubChiamataModifica(TConn, _
                                        LocalTask, _
                                        Ritorno, _
                                        StringaErrore, _
                                        swTest, _
                                        SIDOrganizzazione, _
                                        SIDTipoChiamata, _
                                        AnnoRiferimento, _
                                        NumeroChiamata, _
                                        TipoOggettoLetto, _
                                        SIDOggettoLetto, _
                                        SIDPostazioneContattoLetto, _
                                        NomeContattoAlternativoLetto, _
                                        TelefonoContattoAlternativoLetto, _
                                        EMailContattoAlternativoLetto, _
                                        IndirizzoContattoAlternativoLetto, _
                                        NoteContattoAlternativoLetto, _
                                        SIDTipoProblema1Letto, _
                                        SIDTipoProblema2Letto, _
                                        SIDTipoProblema3Letto, _
                                        TitoloProblemaLetto, _
                                        NoteProblemaLetto, _
                                        SIDFornitoreSupportoLetto, _
                                        SIDContrattoLetto, _
                                        SIDCoperturaLetto, _
                                        SIDPrioritàLetto, _
                                        CodiceChiamataEsternaLetto, _
                                        DataScadenzaAttivitàLetto, _
                                        PercentualeCompletamentoLetto, _
                                        SIDTipoGruppoSupporto1Letto, _
                                        SIDTipoGruppoSupporto2Letto, _
                                        SIDGruppoSupportoLetto, _
                                        SIDFlag1Letto, _
                                        NoteFlag1Letto, _
                                        SIDFlag2Letto, _
                                        NoteFlag2Letto, _
                                        SIDFlag3Letto, _
                                        NoteFlag3Letto, _
                                        TestoWorkinfo, _
                                        SwPublic)

                                ' Any code of 1 or more counts as success, with or without
                                ' anomalies, and is committed. Zero or negative codes roll back,
                                ' leaving the routine's code and message for the caller.
                                If Ritorno >= 1 Then
                                    'Elaborazione con raggiungimento obiettivo con o senza anomalie 
                                    'non è più su errore (-1) ma è direttamente sul return code effettivo della procedura. 
                                    LocalTask.Commit()
                                Else
                                    LocalTask.Rollback()
                                End If

                            Else
                                ' The call was not found, or it belongs to another organization,
                                ' so nothing is changed and -86 is returned.
                                LocalTask.Rollback()
                                Ritorno = -86
                            End If

                        Else
                            ' The SELECT failed at step 3. Its message was already sent, and the
                            ' work is undone with -1.
                            LocalTask.Rollback()
                            Ritorno = -1
                        End If

                    Else
                        ' The LX001 output did not match the expected year value, so no data was
                        ' read or changed.
                        LocalTask.Rollback()
                        Ritorno = -3
                    End If

                Else
                    ' LX001 itself threw at step 2, so its output parameter was never read.
                    LocalTask.Rollback()
                    Ritorno = -1
                End If

            Else
                ' The LX001 command could not be created at step 1.
                LocalTask.Rollback()
                Ritorno = -1
            End If

        Catch ex As Exception
            ' Unexpected errors use a different format from the step errors: a fixed "0000"
            ' followed by "LP:" and the last step reached, e.g. "[... - 0000 - LP: 0003] -
            ' message".
            StringaErrore = "[" & _
                            TipoProcedura.ToString() & _
                            " - " & _
                            "0000" & _
                            " - LP: " & _
                            Right("0000" & PassoProcedura.ToString, 4) & _
                            "] - " & _
                            ex.Message

            pipe.Send(StringaErrore.ToString)

            ' An open reader is closed before the rollback so that the connection is free. The
            ' rollback runs only if a transaction was begun.
            If Not dataReader Is Nothing AndAlso Not dataReader.IsClosed Then dataReader.Close()
            If Not LocalTask Is Nothing Then
                LocalTask.Rollback()
            End If

            Ritorno = -1
        Finally
            ' Runs on every path, including the early rights-check exit and exceptions, and
            ' disposes the connection only if one was created.
            If Not TConn Is Nothing Then
                TConn.Dispose()
            End If
        End Try

    End Sub

End Class

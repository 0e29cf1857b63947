' Implements a SQL Server CLR stored procedure that changes the internal support assignment of an
' existing call: the two support-group types and the support group. It works on the caller's
' context connection inside one transaction. First it asks LX001 for a value computed from today's
' day and month, and checks it against a value computed from the current year. It then loads the
' call's stored row from StoricoChiamate, replaces only the three support fields with the caller's
' values, and hands every field to Tran_SubChiamataModifica. That sub's Ritorno decides commit or
' rollback; failures along the way roll back, set a negative code and send the error text to the
' client through SqlContext.Pipe.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports Microsoft.VisualBasic


Partial Public Class StoredProcedures
    ' ****************************************************************
    ' *** Variabili Private
    ' ****************************************************************
#Region " Chiamate "
    ''' <summary>
    ''' The call is identified by organization, call type, reference year and call number. Ritorno
    ''' is 23 with no data touched when SwTestaDirittiEsecuzione is true, and -3 when the LX001
    ''' check fails. It is -86 when the organization read from the stored row differs from
    ''' SIDOrganizzazione, which also happens when no row is found and SIDOrganizzazione is not
    ''' GUID_NULLO. It is -1 on any exception, and otherwise whatever the modification sub leaves in
    ''' it.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataModificaSupportoInterno(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, _
         ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
         ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32, _
         ByVal SIDTipoGruppoSupporto1 As SqlGuid, ByVal SIDTipoGruppoSupporto2 As SqlGuid, ByVal SIDGruppoSupporto As SqlGuid, _
         <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
         ByVal SwPublic As SqlBoolean)
        ' ----------------------------------------------------------------------------------------------
        ' *** Chiamata: Modifica del Supporto Interno
        ' ----------------------------------------------------------------------------------------------
        Const StrConnessione As String = "context connection=true"
        ' Declared before the Try so the outer Catch can roll back, and Finally can dispose,
        ' whatever existed when an exception was raised.
        Dim Trans As SqlClient.SqlTransaction = Nothing
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim ValoreRitornoProcedura As Short = 0
        Dim SwTestaDirittiEsecuzione_Loc As Boolean = False
        ' Every Catch block uses this to send its error message back to the calling session.
        Dim Pipe As SqlPipe = SqlContext.Pipe
        Dim SqlCmd As SqlClient.SqlCommand = Nothing
        Dim SqlQueryDati As String = ""
        ' Held outside the Try so the outer Catch can close a reader left open by a failure during
        ' the column reads.
        Dim SqlDtr_Com As SqlClient.SqlDataReader = Nothing
        Dim NomeParam As String = ""

        ' *** Chiamata Tran
        Dim SIDTipoGruppoSupporto1_Loc As SqlGuid
        ' These working copies hold every field of the call. All but the three support fields are
        ' taken unchanged from the stored row, so the modification sub receives them with their
        ' current values.
        Dim SIDTipoGruppoSupporto2_Loc As SqlGuid
        Dim SIDGruppoSupporto_Loc As SqlGuid
        Dim SIDFornitoreSupporto_Loc As SqlGuid
        Dim SIDContratto_Loc As SqlGuid
        Dim SIDPostazioneContatto_Loc As SqlGuid
        Dim NomeContattoAlternativo_Loc As SqlString
        Dim TelefonoContattoAlternativo_Loc As SqlString
        Dim EMailContattoAlternativo_Loc As SqlString
        Dim IndirizzoContattoAlternativo_Loc As SqlString
        Dim NoteContattoAlternativo_Loc As SqlString
        Dim CodiceChiamataEsterna_Loc As SqlString
        Dim SIDTipoProblema1_Loc As SqlGuid
        Dim SIDTipoProblema2_Loc As SqlGuid
        Dim SIDTipoProblema3_Loc As SqlGuid
        Dim TitoloProblema_Loc As SqlString
        Dim NoteProblema_Loc As SqlString
        Dim DataScadenzaAttività_Loc As SqlDateTime
        Dim PercentualeCompletamento_Loc As SqlByte
        Dim TipoOggetto_Loc As SqlByte
        Dim SIDOggetto_Loc As SqlGuid
        Dim SIDPriorità_Loc As SqlGuid
        Dim SIDCopertura_Loc As SqlGuid
        Dim SIDFlag1_Loc As SqlGuid
        Dim NoteFlag1_Loc As SqlString
        Dim SIDFlag2_Loc As SqlGuid
        Dim NoteFlag2_Loc As SqlString
        Dim SIDFlag3_Loc As SqlGuid
        Dim NoteFlag3_Loc As SqlString
        '
        Dim ChiaveDataOdierno As Integer    ' *** Chiave del Giorno della Data Odierna
        Dim ChiaveMeseOdierno As Integer    ' *** Chiave del Mese della Data Odierna
        ' *** Tipo di Procedura
        Dim ProceduraCorrente As TipoProcedura = TipoProcedura.SPChiamataModificaSupportoInterno


        ' Exceptions not handled by the inner Try blocks end in the outer Catch, which rolls back
        ' and returns -1. This includes a NULL column read with GetGuid, GetString or GetByte.
        Try
            If SwTestaDirittiEsecuzione = True Then
                ' *** Ho già effettuato i TEST_Dir_Es fuori (lato Visual Basic):
                ' *** risparmio rispetto al lancio di Sub che dovrebbero rifare TUTTI i controlli precedenti.
                StringaErrore = ""
                ' No connection or transaction is opened on this path, so Finally finds Conn still
                ' Nothing.
                Ritorno = 23 ' *** RITORNO da IF SwTestaDirittiEsecuzione = effettuato prima (in Visual Basic).
                Exit Sub
            End If
            ' ----------------------------------------------------
            ' *** AREA Dichiarazioni e Decodifiche
            ' ----------------------------------------------------
            Dim Param As SqlClient.SqlParameter
            ' The clock is read only once, so the day, month and year keys all come from the same
            ' instant; separate reads around midnight could mix keys from two different days.
            Dim TimePresente As DateTime = DateTime.Now
            '
            ' *** SP Specifiche
            Dim SPRitorno As SqlClient.SqlParameter
            Dim ValoreRitornoPiattaforma As Integer
            Dim IndiceCampo As Integer
            Dim SwErrore As Boolean = False


            ' ************************************
            ' *** Calcolo chiavi di Giorno e Mese della Data Odierna (ora locale del Server)
            ' ************************************
            ChiaveDataOdierno = (DatePart(DateInterval.Day, TimePresente) * MOLTIPLICATORE) Mod DIVISORE1
            ' The day and month keys share the multiplier but use different divisors; for 15 March
            ' the inputs to the formula are 15 and 3. The two keys go to LX001 as @I_P01 and
            ' @I_P02.
            ChiaveMeseOdierno = (DatePart(DateInterval.Month, TimePresente) * MOLTIPLICATORE) Mod DIVISORE2
            ' ----------------------------------------------------
            ' *** Fine AREA Dichiarazioni e Decodifiche
            ' ----------------------------------------------------
            ' ----------------------------------------------------
            ' *** TRANSAZIONE
            ' ----------------------------------------------------
            Conn = New SqlConnection(StrConnessione)
            ' The context connection reuses the calling session instead of opening a new login.
            Conn.Open()
            ' Every command below must be bound to this transaction, because SqlClient refuses to
            ' execute a command without it while the connection has a pending local transaction.
            Trans = Conn.BeginTransaction()
            ' ----------------------------------------------------
            ' *** Controllo della chiave con la SP LX001
            ' ----------------------------------------------------
            ValoreRitornoProcedura = 1
            ' ValoreRitornoProcedura records the current step (1 build the LX001 command, 2
            ' execute it, 3 read the call) and appears as a four-digit code in error messages.
            Try
                SqlCmd = New SqlClient.SqlCommand("LX001", Conn)
                SqlCmd.CommandType = CommandType.StoredProcedure
                SqlCmd.Transaction = Trans
            Catch ex As Exception
                SwErrore = True
                ' Example: a failure at step 1 gives "[SPChiamataModificaSupportoInterno - 0001] -
                ' " followed by the exception text, since Right keeps the last four characters of
                ' "00001".
                StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & ValoreRitornoProcedura.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
            End Try
            ' SwErrore gates each following step, so a failure skips the rest and falls into the
            ' matching Else, which rolls back and returns -1.
            If SwErrore = False Then
                NomeParam = "@I_P01"
                Param = SqlCmd.Parameters.Add(NomeParam, SqlDbType.Int)
                Param.Value = ChiaveDataOdierno
                Param.Direction = ParameterDirection.Input
                NomeParam = "@I_P02"
                Param = SqlCmd.Parameters.Add(NomeParam, SqlDbType.Int)
                Param.Value = ChiaveMeseOdierno
                Param.Direction = ParameterDirection.Input
                NomeParam = "@I_P03"
                Param = SqlCmd.Parameters.Add(NomeParam, SqlDbType.Int)
                ' The integer value of the TipoProcedura enum tells LX001 which procedure is
                ' asking.
                Param.Value = ProceduraCorrente
                Param.Direction = ParameterDirection.Input
                NomeParam = "@O_P04"
                ' LX001 returns its computed value in @O_P04, which is read only after a
                ' successful execute.
                SPRitorno = SqlCmd.Parameters.Add(NomeParam, SqlDbType.Int)
                SPRitorno.Direction = ParameterDirection.Output
                ValoreRitornoProcedura = 2
                Try
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & ValoreRitornoProcedura.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try
                If SwErrore = False Then
                    ' CInt throws if LX001 leaves the output as DBNull, and the outer Catch turns
                    ' that into -1.
                    ValoreRitornoPiattaforma = CInt(SPRitorno.Value)
                    ' The check passes only when LX001's result equals the current year run
                    ' through the same multiplier with DIVISORECORRETTO; a mismatch rolls back and
                    ' returns -3.
                    If ValoreRitornoPiattaforma = ((DatePart(DateInterval.Year, TimePresente) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                        ' ----------------------------------------------------
                        ' *** Recupero Chiamata Precedente
                        ' ----------------------------------------------------
                        Dim SIDOrganizzazione_Pre As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
                        ' The column order of this select must match the IndiceCampo sequence used
                        ' when reading below; adding or moving a column shifts every later read.
                        SqlQueryDati = "select SIDOrganizzazione,"
                        SqlQueryDati += "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
                        SqlQueryDati += "   TipoOggetto, SIDOggetto,"
                        SqlQueryDati += "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                        SqlQueryDati += "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
                        SqlQueryDati += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                        SqlQueryDati += "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
                        SqlQueryDati += "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
                        SqlQueryDati += "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3"
                        SqlQueryDati += " from StoricoChiamate"
                        SqlQueryDati += " where SIDOrganizzazione = @SIDOrganizzazione"
                        SqlQueryDati += "   and SIDTipoChiamata = @SIDTipoChiamata"
                        SqlQueryDati += "   and AnnoRiferimento = @AnnoRiferimento"
                        SqlQueryDati += "   and NumeroChiamata = @NumeroChiamata"

                        ' A new command replaces the LX001 one and joins the same transaction, so
                        ' the read sees this session's own state.
                        SqlCmd = New SqlClient.SqlCommand(SqlQueryDati, Conn)
                        SqlCmd.Transaction = Trans
                        ' The four key values go in as typed parameters rather than being spliced
                        ' into the SQL text.
                        SqlCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                        SqlCmd.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier).Value = SIDTipoChiamata
                        SqlCmd.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt).Value = AnnoRiferimento
                        SqlCmd.Parameters.Add("@NumeroChiamata", SqlDbType.Int).Value = NumeroChiamata
                        ValoreRitornoProcedura = 3
                        Try
                            SqlDtr_Com = SqlCmd.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = "[" & ProceduraCorrente.ToString & " - " & Right("0000" & ValoreRitornoProcedura.ToString, 4) & "] - " & ex.Message
                            Pipe.Send(StringaErrore.ToString)
                        End Try
                        If SwErrore = False Then
                            With SqlDtr_Com
                                ' When no row matches, the _Loc values stay unassigned and
                                ' SIDOrganizzazione_Pre keeps GUID_NULLO, which normally routes to
                                ' -86 below. If several rows match, only the first is read.
                                If .HasRows Then
                                    .Read()
                                    IndiceCampo = 0
                                    SIDOrganizzazione_Pre = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDTipoProblema1_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDTipoProblema2_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDTipoProblema3_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    ' String columns are trimmed. GetString on a NULL column
                                    ' throws, and that exception reaches the outer Catch.
                                    TitoloProblema_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    NoteProblema_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    TipoOggetto_Loc = .GetByte(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDOggetto_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDFornitoreSupporto_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDContratto_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDPriorità_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDCopertura_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    CodiceChiamataEsterna_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    ' *** Campo può essere non popolato (se Nothing)
                                    Try
                                        ' GetDateTime throws on NULL, so the Catch puts DATA_DUMMY
                                        ' in place of the missing due date before it is passed to
                                        ' the sub.
                                        DataScadenzaAttività_Loc = .GetDateTime(IndiceCampo)
                                    Catch ex As Exception
                                        DataScadenzaAttività_Loc = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                    End Try
                                    IndiceCampo += 1
                                    PercentualeCompletamento_Loc = .GetByte(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDTipoGruppoSupporto1_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDTipoGruppoSupporto2_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDGruppoSupporto_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    SIDPostazioneContatto_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    NomeContattoAlternativo_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    TelefonoContattoAlternativo_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    EMailContattoAlternativo_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    IndirizzoContattoAlternativo_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    NoteContattoAlternativo_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    SIDFlag1_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    NoteFlag1_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    SIDFlag2_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    NoteFlag2_Loc = .GetString(IndiceCampo).Trim
                                    IndiceCampo += 1
                                    SIDFlag3_Loc = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    NoteFlag3_Loc = .GetString(IndiceCampo).Trim
                                End If
                                ' The reader must be closed before the modification sub runs
                                ' further commands on the same connection.
                                .Close()
                            End With
                            ' This test confirms both that the row was found and that the call
                            ' belongs to the caller's organization.
                            If SIDOrganizzazione_Pre = SIDOrganizzazione Then
                                ' *** Decodifica Opzionale: quindi in caso di non-valorizzazione non fornisco
                                ' *** un valore di Default
                                SIDTipoGruppoSupporto1_Loc = SIDTipoGruppoSupporto1
                                ' Only these three fields take the caller's values. They are
                                ' copied as given, so a null argument is passed on as null.
                                SIDTipoGruppoSupporto2_Loc = SIDTipoGruppoSupporto2
                                SIDGruppoSupporto_Loc = SIDGruppoSupporto
                                ' ------------------------------------------------------------------------------------------
                                ' *** LANCIO SUB DETERMINABILE
                                ' ------------------------------------------------------------------------------------------
                                AAA_Sub_Visual_Basic_con_transazione.Tran_SubChiamataModifica(Conn, Trans, Ritorno, StringaErrore, SwTestaDirittiEsecuzione_Loc, _
                                    SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                    TipoOggetto_Loc, SIDOggetto_Loc, SIDPostazioneContatto_Loc, _
                                    NomeContattoAlternativo_Loc, TelefonoContattoAlternativo_Loc, EMailContattoAlternativo_Loc, _
                                    IndirizzoContattoAlternativo_Loc, NoteContattoAlternativo_Loc, _
                                    SIDTipoProblema1_Loc, SIDTipoProblema2_Loc, SIDTipoProblema3_Loc, TitoloProblema_Loc, NoteProblema_Loc, _
                                    SIDFornitoreSupporto_Loc, SIDContratto_Loc, SIDCopertura_Loc, SIDPriorità_Loc, _
                                    CodiceChiamataEsterna_Loc, DataScadenzaAttività_Loc, PercentualeCompletamento_Loc, _
                                    SIDTipoGruppoSupporto1_Loc, SIDTipoGruppoSupporto2_Loc, SIDGruppoSupporto_Loc, _
                                    SIDFlag1_Loc, NoteFlag1_Loc, SIDFlag2_Loc, NoteFlag2_Loc, SIDFlag3_Loc, NoteFlag3_Loc, _
                                    TestoWorkinfo, SwPublic)

                                ' Tran_SubChiamataModifica runs on the same connection and
                                ' transaction, sets Ritorno and StringaErrore, and receives
                                ' SwTestaDirittiEsecuzione_Loc, which is always False here. A
                                ' result of 1 or more commits the transaction; anything lower
                                ' rolls it back.
                                If Ritorno >= 1 Then
                                    Trans.Commit()
                                Else
                                    Trans.Rollback()
                                End If
                            Else
                                Trans.Rollback()
                                ' -86 covers an organization mismatch, including a call that was
                                ' not found.
                                Ritorno = -86
                            End If
                        Else
                            Trans.Rollback()
                            ' -1 here means the select on StoricoChiamate failed to execute.
                            Ritorno = -1
                        End If
                    Else
                        Trans.Rollback()
                        ' -3 means the LX001 result did not match the year key.
                        Ritorno = -3
                    End If
                Else
                    ' *** Errore nella Riga successiva comando [SqlCmd]
                    Trans.Rollback()
                    ' -1 here means LX001 could not be executed.
                    Ritorno = -1
                End If
            Else
                ' *** Errore nella Riga successiva comando [SqlCmd]
                Trans.Rollback()
                ' -1 here means the LX001 command could not be prepared.
                Ritorno = -1
            End If
        Catch ex As Exception
            ' The step is still reported, marked LP after a fixed 0000. For example, a NULL column
            ' during the read at step 3 gives "[SPChiamataModificaSupportoInterno - 0000 - LP:
            ' 0003] - " followed by the exception text.
            StringaErrore = "[" & ProceduraCorrente.ToString & " - 0000 - LP: " & Right("0000" & ValoreRitornoProcedura.ToString, 4) & "] - " & ex.Message
            Pipe.Send(StringaErrore.ToString)
            ' The reader is closed first so an open reader on the same connection does not block
            ' the rollback.
            If Not SqlDtr_Com Is Nothing AndAlso Not SqlDtr_Com.IsClosed Then SqlDtr_Com.Close()
            ' Trans is Nothing when the failure happened before BeginTransaction, for example in
            ' Conn.Open.
            If Not Trans Is Nothing Then Trans.Rollback()
            Ritorno = -1
        Finally
            ' Runs on every path, including the early Exit Sub when rights testing is requested.
            If Not Conn Is Nothing Then Conn.Dispose()
        End Try
    End Sub
#End Region
End Class

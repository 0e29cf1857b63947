' Updates an existing call row in StoricoChiamate, replacing its support supplier, contract,
' coverage, priority, external call code, activity deadline and completion percentage with the
' passed values and passing every other stored field back unchanged. It opens the context
' connection and one transaction, then runs the LX001 procedure with values derived from the
' current day, month and procedure type. It goes on only if LX001's output matches a value derived
' from the current year. It then reads the current row, overwrites the seven caller-supplied
' fields and hands the full set, with the same connection and transaction, to
' Tran_SubChiamataModifica. The transaction is committed only when Ritorno is 1 or more after that
' call; failures are reported through Ritorno, StringaErrore and messages sent on the SqlContext
' pipe.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures


    ' *****************************************************************************
    ' *** GESTIONE CHIAMATE
    ' *****************************************************************************

    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataMiaModificaSupportoEsterno( _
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
                    <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
                    ByVal SwPublic As SqlBoolean)

        ' ***--- Dichiarazione variabili
        Const Tipo As TipoProcedura = TipoProcedura.SPChiamataMiaModificaSupportoEsterno

        ' The Storico problem and object variables are filled from the stored row and passed to
        ' Tran_SubChiamataModifica as read, so the update keeps these values.
        Dim SIDStoricoTipoProblema1 As SqlGuid
        Dim SIDStoricoTipoProblema2 As SqlGuid
        Dim SIDStoricoTipoProblema3 As SqlGuid
        Dim NomeStoricoProblema As SqlString
        Dim NoteStoricoProblema As SqlString
        Dim StoricoTipoOggetto As SqlByte
        Dim SIDStoricoOggetto As SqlGuid

        ' Contact fields are likewise read from the row and passed through unchanged.
        Dim SIDStoricoPostazioneContatto As SqlGuid
        Dim NomeStoricoContattoAlternativo As SqlString
        Dim TelefonoStoricoContattoAlternativo As SqlString
        Dim EMailStoricoContattoAlternativo As SqlString
        Dim IndirizzoStoricoContattoAlternativo As SqlString
        Dim NoteStoricoContattoAlternativo As SqlString

        ' A plain Guid rather than SqlGuid; it is set to GUID_NULLO just before the read, so when
        ' no row is found the organization check compares against GUID_NULLO.
        Dim SIDOrganizzazioneCur As Guid
        Dim SIDTipoGruppoSupporto1Cur As SqlGuid
        Dim SIDTipoGruppoSupporto2Cur As SqlGuid
        Dim SIDGruppoSupportoCur As SqlGuid
        ' Priority, coverage, supplier and contract are first loaded from the row and then
        ' overwritten by the parameters; the support group identifiers only pass through.
        Dim SIDPrioritàCur As SqlGuid
        Dim SIDCoperturaCur As SqlGuid
        Dim SIDFornitoreSupportoCur As SqlGuid
        Dim SIDContrattoCur As SqlGuid

        Dim CodiceChiamataEsternaCur As SqlString
        Dim DataScadenzaAttivitàCur As SqlDateTime
        Dim PercentualeCompletamentoCur As SqlByte

        ' Flag identifiers and notes are read and passed through; this procedure never changes
        ' them.
        Dim SIDFlag1Cur As SqlGuid
        Dim NoteFlag1Cur As SqlString
        Dim SIDFlag2Cur As SqlGuid
        Dim NoteFlag2Cur As SqlString
        Dim SIDFlag3Cur As SqlGuid
        Dim NoteFlag3Cur As SqlString

        ' Passed as True to Tran_SubChiamataModifica and never changed in this procedure.
        Dim SwAggiornaFlag As Boolean = True

        ' Step counter set before each guarded step and shown in error messages as four digits,
        ' e.g. 3 becomes "0003" through Right("0000" & "3", 4).
        Dim N01 As Int16 = 0

        ' ***--- Variabili Globali Stored
        Dim pipe As SqlPipe = SqlContext.Pipe
        ' One command variable is reused: first for LX001, then replaced by the select on
        ' StoricoChiamate.
        Dim cmd As SqlCommand = Nothing
        Dim SQLConnect As SqlConnection = Nothing
        ' Declared without a value; the outer Catch tests it for Nothing before rolling back,
        ' which covers failures before BeginTransaction.
        Dim SQLTrans As SqlTransaction

        Dim sSQL As String
        Dim objReader As SqlDataReader = Nothing

        ' Starts False and is set by any inner Catch; each later step tests it, so the first
        ' failure skips all following steps and ends in a rollback with Ritorno -1.
        Dim SwErrore As Boolean

        sSQL = ""
        Dim Parametro As String = ""


        ' Any exception not caught by an inner Try lands in the outer Catch, which rolls back and
        ' sets Ritorno -1.
        Try

            ' ***--- Controllo Input
            If SwTestaDirittiEsecuzione = True Then
                ' *** TEST PRESENZA DIRITTI ESECUZIONE
                StringaErrore = ""
                ' With SwTestaDirittiEsecuzione true the procedure returns 23 and an empty error
                ' string before opening any connection, so nothing is read or changed.
                Ritorno = 23
                Exit Sub
            End If

            ' ***--- Inizio codice 

            ' *** Settori gruppo b
            Dim cGiorno As Integer
            Dim cMese As Integer

            ' Read once, so the day, month and year values used below all come from the same
            ' instant.
            Dim OraAttuale As DateTime = DateTime.Now

            ' Day and month numbers are scaled by MOLTIPLICATORE and reduced modulo DIVISORE1 and
            ' DIVISORE2; they are sent to LX001 as @I_P01 and @I_P02.
            cGiorno = (DateAndTime.DatePart(DateInterval.Day, OraAttuale) * MOLTIPLICATORE) Mod DIVISORE1
            cMese = (DateAndTime.DatePart(DateInterval.Month, OraAttuale) * MOLTIPLICATORE) Mod DIVISORE2

            ' Gestione normale

            ' ***--- Connessione al database
            SQLConnect = New SqlConnection("context connection=true")
            ' The context connection works inside the calling session; the read and the update
            ' both run on it.
            SQLConnect.Open()

            ' Every path after this line ends in a Commit or a Rollback of this transaction.
            SQLTrans = SQLConnect.BeginTransaction()

            ' *** Lettura dati attuali
            Dim LX001 As SqlParameter
            Dim LX002 As SqlParameter
            Dim LX003 As SqlParameter
            Dim LP001 As SqlParameter

            Dim Anno As Integer
            N01 = 1
            Try
                ' Creating the command has its own Try, so a failure here is reported as step 0001
                ' and skips the rest.
                cmd = New SqlCommand("LX001", SQLConnect)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Transaction = SQLTrans
            Catch ex As Exception
                SwErrore = True
                ' Message format is "[Tipo - 0001] - exception text"; it is returned in
                ' StringaErrore and also sent on the pipe.
                StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & N01.ToString, 4) & "] - " & ex.Message
                pipe.Send(StringaErrore.ToString)
            End Try

            If SwErrore = False Then
                Parametro = "@I_P01"
                LX001 = cmd.Parameters.Add(Parametro, SqlDbType.Int)
                LX001.Value = cGiorno
                LX001.Direction = Data.ParameterDirection.Input

                Parametro = "@I_P02"
                LX002 = cmd.Parameters.Add(Parametro, SqlDbType.Int)
                LX002.Value = cMese
                LX002.Direction = Data.ParameterDirection.Input

                Parametro = "@I_P03"
                LX003 = cmd.Parameters.Add(Parametro, SqlDbType.Int)
                LX003.Value = Tipo
                LX003.Direction = Data.ParameterDirection.Input

                ' Output parameter, read back into Anno after ExecuteNonQuery succeeds.
                Parametro = "@O_P04"
                LP001 = cmd.Parameters.Add(Parametro, SqlDbType.Int)
                LP001.Direction = Data.ParameterDirection.Output

                N01 = 2
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & N01.ToString, 4) & "] - " & ex.Message
                    pipe.Send(StringaErrore.ToString)
                End Try

                If SwErrore = False Then
                    Anno = LP001.Value

                    ' Continues only when LX001's output equals the current year scaled by
                    ' MOLTIPLICATORE modulo DIVISORECORRETTO; otherwise the transaction is rolled
                    ' back with Ritorno -3 and the call row is never read.
                    If Anno = (DateAndTime.DatePart(DateInterval.Year, OraAttuale) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                        ' Reset before the read so that a missing row leaves a known value for the
                        ' organization check.
                        SIDOrganizzazioneCur = AAA_Funzioni_Visual_Basic.GUID_NULLO

                        ' ***--- Lettura dati esistenti
                        sSQL = "select SIDOrganizzazione,"
                        sSQL += "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
                        sSQL += "   TipoOggetto, SIDOggetto,"
                        sSQL += "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                        sSQL += "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
                        sSQL += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                        sSQL += "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
                        sSQL += "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
                        sSQL += "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3"
                        sSQL += " from StoricoChiamate"
                        sSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                        sSQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
                        sSQL += "   and AnnoRiferimento = @AnnoRiferimento"
                        sSQL += "   and NumeroChiamata = @NumeroChiamata"

                        ' Values are bound as typed parameters rather than concatenated into the
                        ' text.
                        cmd = New SqlCommand(sSQL, SQLConnect)
                        cmd.Transaction = SQLTrans
                        cmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                        cmd.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier).Value = SIDTipoChiamata
                        cmd.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt).Value = AnnoRiferimento
                        cmd.Parameters.Add("@NumeroChiamata", SqlDbType.Int).Value = NumeroChiamata

                        N01 = 3
                        Try
                            objReader = cmd.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = "[" & Tipo.ToString & " - " & Microsoft.VisualBasic.Right("0000" & N01.ToString, 4) & "] - " & ex.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try

                        If SwErrore = False Then
                            With objReader
                                ' Only the first returned row is read; with no rows every Cur and
                                ' Storico variable keeps its previous or default value.
                                If .HasRows Then
                                    .Read()
                                    ' colonna advances by one per field, so adding, removing or
                                    ' reordering a column in the select needs the same change
                                    ' here.
                                    Dim colonna As Integer = 0

                                    SIDOrganizzazioneCur = .GetGuid(colonna)
                                    colonna += 1
                                    SIDStoricoTipoProblema1 = .GetGuid(colonna)
                                    colonna += 1
                                    SIDStoricoTipoProblema2 = .GetGuid(colonna)
                                    colonna += 1
                                    SIDStoricoTipoProblema3 = .GetGuid(colonna)
                                    colonna += 1
                                    NomeStoricoProblema = .GetString(colonna).Trim
                                    colonna += 1
                                    NoteStoricoProblema = .GetString(colonna).Trim
                                    colonna += 1
                                    StoricoTipoOggetto = .GetByte(colonna)
                                    colonna += 1
                                    SIDStoricoOggetto = .GetGuid(colonna)
                                    colonna += 1
                                    SIDFornitoreSupportoCur = .GetGuid(colonna)
                                    colonna += 1
                                    SIDContrattoCur = .GetGuid(colonna)
                                    colonna += 1
                                    SIDPrioritàCur = .GetGuid(colonna)
                                    colonna += 1
                                    SIDCoperturaCur = .GetGuid(colonna)
                                    colonna += 1
                                    CodiceChiamataEsternaCur = .GetString(colonna).Trim
                                    colonna += 1
                                    ' The deadline is the only field whose read is guarded: if
                                    ' GetDateTime throws, for example on a NULL value, DATA_DUMMY
                                    ' is used instead of aborting.
                                    Try
                                        DataScadenzaAttivitàCur = .GetDateTime(colonna)
                                    Catch exd As Exception
                                        DataScadenzaAttivitàCur = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                    End Try
                                    colonna += 1
                                    PercentualeCompletamentoCur = .GetByte(colonna)
                                    colonna += 1
                                    SIDTipoGruppoSupporto1Cur = .GetGuid(colonna)
                                    colonna += 1
                                    SIDTipoGruppoSupporto2Cur = .GetGuid(colonna)
                                    colonna += 1
                                    SIDGruppoSupportoCur = .GetGuid(colonna)
                                    colonna += 1
                                    SIDStoricoPostazioneContatto = .GetGuid(colonna)
                                    colonna += 1
                                    NomeStoricoContattoAlternativo = .GetString(colonna).Trim
                                    colonna += 1
                                    TelefonoStoricoContattoAlternativo = .GetString(colonna).Trim
                                    colonna += 1
                                    EMailStoricoContattoAlternativo = .GetString(colonna).Trim
                                    colonna += 1
                                    IndirizzoStoricoContattoAlternativo = .GetString(colonna).Trim
                                    colonna += 1
                                    NoteStoricoContattoAlternativo = .GetString(colonna).Trim
                                    colonna += 1
                                    SIDFlag1Cur = .GetGuid(colonna)
                                    colonna += 1
                                    NoteFlag1Cur = .GetString(colonna).Trim
                                    colonna += 1
                                    SIDFlag2Cur = .GetGuid(colonna)
                                    colonna += 1
                                    NoteFlag2Cur = .GetString(colonna).Trim
                                    colonna += 1
                                    SIDFlag3Cur = .GetGuid(colonna)
                                    colonna += 1
                                    NoteFlag3Cur = .GetString(colonna).Trim
                                End If

                                ' The reader is closed before the connection and transaction are
                                ' passed to Tran_SubChiamataModifica.
                                .Close()
                            End With

                            ' *** Gestione chiamata
                            If SIDOrganizzazioneCur = SIDOrganizzazione Then
                                ' These seven assignments are the only fields taking caller
                                ' values; all others go to the update exactly as read.
                                SIDFornitoreSupportoCur = SIDFornitoreSupporto
                                SIDContrattoCur = SIDContratto
                                SIDCoperturaCur = SIDCopertura
                                SIDPrioritàCur = SIDPriorità

                                CodiceChiamataEsternaCur = CodiceChiamataEsterna
                                DataScadenzaAttivitàCur = DataScadenzaAttività
                                PercentualeCompletamentoCur = PercentualeCompletamento

                                ' Receives the open connection and the active transaction; the
                                ' outcome tested below is whatever Ritorno holds once this call
                                ' returns.
                                AAA_Sub_Visual_Basic_con_transazione.Tran_SubChiamataModifica(SQLConnect, SQLTrans, Ritorno, StringaErrore, _
                                                          SwAggiornaFlag, SIDOrganizzazione, _
                                                          SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                          StoricoTipoOggetto, SIDStoricoOggetto, SIDStoricoPostazioneContatto, _
                                                          NomeStoricoContattoAlternativo, TelefonoStoricoContattoAlternativo, _
                                                          EMailStoricoContattoAlternativo, IndirizzoStoricoContattoAlternativo, _
                                                          NoteStoricoContattoAlternativo, _
                                                          SIDStoricoTipoProblema1, SIDStoricoTipoProblema2, SIDStoricoTipoProblema3, _
                                                          NomeStoricoProblema, NoteStoricoProblema, _
                                                          SIDFornitoreSupportoCur, SIDContrattoCur, _
                                                          SIDCoperturaCur, SIDPrioritàCur, CodiceChiamataEsternaCur, _
                                                          DataScadenzaAttivitàCur, PercentualeCompletamentoCur, _
                                                          SIDTipoGruppoSupporto1Cur, SIDTipoGruppoSupporto2Cur, SIDGruppoSupportoCur, _
                                                          SIDFlag1Cur, NoteFlag1Cur, SIDFlag2Cur, NoteFlag2Cur, SIDFlag3Cur, NoteFlag3Cur, _
                                                          TestoWorkinfo, SwPublic)

                                ' Ritorno 1 or more commits; zero or a negative value rolls back
                                ' all work done in SQLTrans, with that value left in Ritorno.
                                If Ritorno >= 1 Then
                                    SQLTrans.Commit()
                                Else
                                    SQLTrans.Rollback()
                                End If
                            Else
                                ' -86 marks an organization mismatch, including the case where no
                                ' row was found and the compared value is GUID_NULLO.
                                SQLTrans.Rollback()
                                Ritorno = -86
                            End If
                        Else
                            ' -1 here means the select failed at step 3, whose message has already
                            ' been sent.
                            SQLTrans.Rollback()
                            Ritorno = -1
                        End If
                    Else
                        ' -3 is returned when the LX001 output does not match.
                        SQLTrans.Rollback()
                        Ritorno = -3
                    End If
                Else
                    ' -1 after LX001 failed to execute at step 2.
                    SQLTrans.Rollback()
                    Ritorno = -1
                End If
            Else
                ' -1 after the LX001 command could not be created at step 1.
                SQLTrans.Rollback()
                Ritorno = -1
            End If
            ' ***--- Fine codice

        Catch Exc As Exception
            ' The "0000 - LP:" prefix tells outer failures apart from the inner step messages,
            ' while N01 still shows the last step reached.
            StringaErrore = "[" & Tipo.ToString & " - 0000 - LP: " & Microsoft.VisualBasic.Right("0000" & N01.ToString, 4) & "] - " & Exc.Message
            pipe.Send(StringaErrore.ToString)

            ' An open reader is closed before the rollback.
            If Not objReader Is Nothing AndAlso Not objReader.IsClosed Then
                objReader.Close()
            End If
            ' Rollback only when a transaction was actually started.
            If Not SQLTrans Is Nothing Then
                SQLTrans.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Closes the connection whenever it was created; on the early return with code 23 it
            ' is still Nothing and is skipped.
            If Not SQLConnect Is Nothing Then
                SQLConnect.Close()
            End If
        End Try

    End Sub

End Class

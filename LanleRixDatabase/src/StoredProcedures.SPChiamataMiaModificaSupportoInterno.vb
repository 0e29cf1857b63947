' Implements a SQL CLR stored procedure that moves an existing call, identified by organization,
' call type, year and number, to the given support group types and support group, optionally
' adding a worklog text. It uses the in-process context connection and a single transaction. First
' it runs the LX001 procedure with values derived from today's day, month and procedure code, and
' requires its output to equal a value derived from the current year. Then it reads the call's
' current row from StoricoChiamate and passes every stored field unchanged to
' Tran_SubChiamataModifica on the same connection and transaction, except the three support-group
' identifiers, which are replaced by the parameters. Each early exit jumps to ESCI, where the
' connection is closed.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server


Partial Public Class StoredProcedures

#Region " STORED PROCEDURES "

#Region " *** NAMESPACE : Chiamate - Dominio: Chiamate - Ruolo: MasterServiceDesk *** "

   ''' <summary>
   ''' Outcomes reach the caller only through Ritorno. It is 23 when the rights test is requested,
   ''' -1 on any caught exception, -3 when the LX001 check fails, and -86 when the call is not
   ''' found; otherwise it holds the value set by Tran_SubChiamataModifica. StringaErrore is set to
   ''' empty on the rights test and to a formatted message on exceptions, and it is also handed to
   ''' Tran_SubChiamataModifica.
   ''' </summary>
   <SqlProcedure()> _
   Public Shared Sub SPChiamataMiaModificaSupportoInterno(<Out()> ByRef Ritorno As SqlInt32, _
                                                          <Out()> ByRef StringaErrore As SqlString, _
                                                          ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                          ByVal SIDOrganizzazione As SqlGuid, _
                                                          ByVal SIDTipoChiamata As SqlGuid, _
                                                          ByVal AnnoRiferimento As SqlInt16, _
                                                          ByVal NumeroChiamata As SqlInt32, _
                                                          ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
                                                          ByVal SIDTipoGruppoSupporto2 As SqlGuid, _
                                                          ByVal SIDGruppoSupporto As SqlGuid, _
                                                          <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
                                                          ByVal SwPublic As SqlBoolean)

      ' *******************************************************************************
      ' Attivazione della chiamata in carico al supporto interno (e relativa assegnazione)
      ' ===================================================================================
      ' Parametri:  Ritorno, intero di ritorno
      '             StringaErrore, eventuale stringa di errore
      '             SwTestaDirittiEsecuzione, TRUE se si vogliono testare i diritti
      '             SIDOrganizzazione, GUID della organizzazione
      '             SIDTipoChiamata, GUID del tipo di chiamata
      '             AnnoRiferimento, anno di riferimento
      '             NumeroChiamata, numero della chiamata
      '             SIDTipoGruppoSupporto1, GUID del primo tipo di gruppo di supporto
      '             SIDTipoGruppoSupporto2, GUID del secondo tipo di gruppo di supporto
      '             SIDGruppoSupporto, GUID del gruppo di supporto
      '             TestoWorkinfo, eventuale testo di worklog
      '             SwPublic, visibilita del worklog, TRUE = pubblico, FALSE = privato
      ' Ritorno:    Intero, 1 = OK, <> 1 = fallimento
      ' *******************************************************************************
      Dim LP As TipoProcedura = TipoProcedura.SPChiamataMiaModificaSupportoInterno

      ' Dr starts as Nothing so the outer handler can tell whether a reader was opened before
      ' trying to close it.
      Dim Dr As SqlDataReader = Nothing
      ' Set to True and handed to Tran_SubChiamataModifica; this method never reads it afterwards.
      Dim SwOK As Boolean
      ' Set by the catch of each guarded step and tested right after it; a True value always leads
      ' to rollback and -1.
      Dim SwErrore As Boolean
      ' One transaction spans the LX001 call, the read and the update, so a rollback on any path
      ' undoes all of them together.
      Dim Tr As SqlTransaction
      Dim Cmd As SqlCommand
      Dim Cn As SqlConnection
      ' Read once, so the day, month and year used by the LX001 check all come from the same
      ' instant even if the call runs across midnight.
      Dim DataOdierna As DateTime

      ' *********************************************************************************************
      ' Identificazione chiave casuale
      ' *********************************************************************************************
      Dim Parametro As String = ""
      ' Parameters of LX001: three integer inputs and one integer output that is compared with the
      ' year-derived value.
      Dim ParRi01 As SqlParameter
      Dim ParRi02 As SqlParameter
      Dim ParRi03 As SqlParameter
      Dim ParRi04 As SqlParameter
      ' Checkpoint written into error messages: 1 once the transaction starts, 2 before LX001
      ' runs, 3 before the read; it stays 3 for exceptions raised during the update call.
      Dim Indice As Short
      ' Ordinal of the next column to read, so the reads below must follow the order of the select
      ' list exactly.
      Dim Colonna As Integer
      Dim MyPipe As SqlPipe
      ' RR01 and RR02 are sent to LX001; RR03 receives its output.
      Dim RR01 As Integer
      Dim RR02 As Integer
      Dim RR03 As Integer

      ' *********************************************************************************
      ' Inizializzazione
      ' *********************************************************************************
      SwOK = True
      Indice = 0
      ' *********************************************************************************************

      MyPipe = SqlContext.Pipe()
      Cmd = Nothing
      ' *********************************************************************************
      ' Variabili dichiarate
      ' *********************************************************************************
      Dim Sql As String = ""
      ' Variabili in lettura
      Dim L_SIDOrganizzazione As Guid
      ' Current values of the call, filled from the StoricoChiamate row and forwarded to the
      ' update.
      Dim L_SIDTipoProblema1 As SqlGuid
      Dim L_SIDTipoProblema2 As SqlGuid
      Dim L_SIDTipoProblema3 As SqlGuid
      Dim L_TitoloProblema As SqlString
      Dim L_NoteProblema As SqlString
      Dim L_TipoOggetto As SqlByte
      Dim L_SIDOggetto As SqlGuid
      Dim L_SIDFornitoreSupporto As SqlGuid
      Dim L_SIDContratto As SqlGuid
      Dim L_SIDPriorita As SqlGuid
      Dim L_SIDCopertura As SqlGuid
      Dim L_CodiceChiamataEsterna As SqlString
      ' Falls back to DATA_DUMMY when the stored value cannot be read as a date.
      Dim L_DataScadenzaAttività As SqlDateTime
      ' Filled from the fifteenth selected column, PercentualeCompletamento, and forwarded in the
      ' hours argument position.
      Dim L_HoursScadenza As SqlByte
      Dim L_SIDTipoGruppoSupporto1 As SqlGuid
      Dim L_SIDTipoGruppoSupporto2 As SqlGuid
      Dim L_SIDGruppoSupporto As SqlGuid
      Dim L_SIDPostazioneContatto As SqlGuid
      Dim L_NomeContattoAlternativo As SqlString
      Dim L_TelefonoContattoAlternativo As SqlString
      Dim L_EMailContattoAlternativo As SqlString
      Dim L_IndirizzoContattoAlternativo As SqlString
      Dim L_NoteContattoAlternativo As SqlString
      Dim L_SIDFlag1 As SqlGuid
      Dim L_TestoFlag1 As SqlString
      Dim L_SIDFlag2 As SqlGuid
      Dim L_TestoFlag2 As SqlString
      Dim L_SIDFlag3 As SqlGuid
      Dim L_TestoFlag3 As SqlString

      Try

         ' Controllo diritti di esecuzione
         If SwTestaDirittiEsecuzione = True Then
            ' The rights test returns 23 before anything is opened or changed; Cn is still Nothing
            ' here, so ESCI closes nothing.
            StringaErrore = ""
            Ritorno = 23
            GoTo ESCI
         End If

         '  *********************************************************************************
         '  SETUP configurazione tabelle: REGOLA COSTANTE per TUTTE le Stored Procedures
         '                                (eccezion fatta per ISTRUZIONI SQL di INSERT e UPDATE)
         '  *********************************************************************************
         DataOdierna = Date.Now()
         ' RR01 uses the day and RR02 the month, both scaled by MOLTIPLICATORE and reduced by
         ' their own divisor.
         RR01 = ((DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE1)
         RR02 = ((DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE2)

         ' The context connection runs inside the caller's session instead of opening a new
         ' connection.
         Cn = New SqlConnection("context connection=true")
         Cn.Open()

         '  *********************************************************************************
         '  Inizializzaqzione Transazione
         '  *********************************************************************************
         Tr = Cn.BeginTransaction()
         ' From here on every exit path must roll back or commit Tr.
         Indice = 1

         Try
            Cmd = New SqlCommand("LX001", Cn)
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Transaction = Tr
         Catch ex As Exception
            SwErrore = True
            ' Worked example: with Indice 1, "0000" & "1" gives "00001", and Right(..., 4) keeps
            ' "0001", so the message reads "[" plus the text of LP plus " - 0001] - " followed by
            ' the exception text. The same message is also sent to the client through the pipe.
            StringaErrore = "[" & LP.ToString & " - " & Right("0000" & Indice.ToString, 4) & "] - " & ex.Message
            MyPipe.Send(StringaErrore.ToString())
         End Try

         If SwErrore = True Then
            Tr.Rollback()
            Ritorno = -1
            GoTo ESCI
         End If

         ' Inserimento parametri CMD
         Parametro = "@I_P01"
         ParRi01 = Cmd.Parameters.Add(Parametro, SqlDbType.Int)
         ParRi01.Value = RR01
         ParRi01.Direction = ParameterDirection.Input

         Parametro = "@I_P02"
         ParRi02 = Cmd.Parameters.Add(Parametro, SqlDbType.Int)
         ParRi02.Value = RR02
         ParRi02.Direction = ParameterDirection.Input

         Parametro = "@I_P03"
         ParRi03 = Cmd.Parameters.Add(Parametro, SqlDbType.Int)
         ' The procedure code LP is sent to LX001 as an integer.
         ParRi03.Value = LP
         ParRi03.Direction = ParameterDirection.Input

         Parametro = "@O_P04"
         ParRi04 = Cmd.Parameters.Add(Parametro, SqlDbType.Int)
         ParRi04.Direction = ParameterDirection.Output

         Indice = 2

         Try
            Cmd.ExecuteNonQuery()
         Catch ex As Exception
            SwErrore = True
            StringaErrore = "[" & LP.ToString & " - " & Right("0000" & Indice.ToString, 4) & "] - " & ex.Message
            MyPipe.Send(StringaErrore.ToString())
         End Try

         If SwErrore = True Then
            Tr.Rollback()
            Ritorno = -1
            GoTo ESCI
         End If

         RR03 = ParRi04.Value

         ' The output must equal the year scaled by MOLTIPLICATORE and reduced by
         ' DIVISORECORRETTO. Any other value ends the procedure with -3 before any call data is
         ' read.
         If Not RR03 = ((DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
            Tr.Rollback()
            Ritorno = -3
            GoTo ESCI
         End If

         '  *********************************************************************************
         '  Effettuo la lettura dei dati della chiamata in essere
         '  *********************************************************************************
         L_SIDOrganizzazione = AAA_Funzioni_Visual_Basic.GUID_NULLO
         ' Preset so that, when no row is found, the organization check below compares against
         ' GUID_NULLO.
         Sql = "select SIDOrganizzazione,"
         Sql += "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
         Sql += "   TipoOggetto, SIDOggetto,"
         Sql += "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
         Sql += "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
         Sql += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
         Sql += "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
         Sql += "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
         Sql += "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3"
         Sql += " from StoricoChiamate"
         Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
         Sql += "   and SIDTipoChiamata = @SIDTipoChiamata"
         Sql += "   and AnnoRiferimento = @AnnoRiferimento"
         ' All four keys together select the call; only the first matching row is used.
         Sql += "   and NumeroChiamata = @NumeroChiamata"

         Cmd = New SqlCommand(Sql, Cn)
         Cmd.Transaction = Tr
         ' The parameters are added with their SqlTypes values, so the SQL parameter types are
         ' inferred from them.
         Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
         Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
         Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
         Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
         Indice = 3

         Try
            Dr = Cmd.ExecuteReader()
         Catch ex As Exception
            SwErrore = True
            StringaErrore = "[" & LP.ToString & " - " & Right("0000" & Indice.ToString, 4) & "] - " & ex.Message
            MyPipe.Send(StringaErrore.ToString())
         End Try

         If SwErrore = True Then
            Tr.Rollback()
            Ritorno = -1
            GoTo ESCI
         End If

         ' Beyond the guarded due date, a NULL in any read column raises an exception, and the
         ' outer handler turns it into -1 after closing the reader and rolling back.
         With Dr
            If .HasRows() = True Then
               .Read()
               Colonna = 0
               ' Organization is read first, at ordinal 0; it is used only for the existence check
               ' and is not forwarded.
               L_SIDOrganizzazione = .GetGuid(Colonna)
               Colonna += 1
               L_SIDTipoProblema1 = .GetGuid(Colonna)
               Colonna += 1
               L_SIDTipoProblema2 = .GetGuid(Colonna)
               Colonna += 1
               L_SIDTipoProblema3 = .GetGuid(Colonna)
               Colonna += 1
               L_TitoloProblema = .GetString(Colonna).Trim
               Colonna += 1
               L_NoteProblema = .GetString(Colonna).Trim
               Colonna += 1
               L_TipoOggetto = .GetByte(Colonna)
               Colonna += 1
               L_SIDOggetto = .GetGuid(Colonna)
               Colonna += 1
               L_SIDFornitoreSupporto = .GetGuid(Colonna)
               Colonna += 1
               L_SIDContratto = .GetGuid(Colonna)
               Colonna += 1
               L_SIDPriorita = .GetGuid(Colonna)
               Colonna += 1
               L_SIDCopertura = .GetGuid(Colonna)
               Colonna += 1
               L_CodiceChiamataEsterna = .GetString(Colonna).Trim
               Colonna += 1
               ' Only the due date is guarded, so a NULL or unreadable value there does not abort
               ' the update.
               Try
                  L_DataScadenzaAttività = .GetDateTime(Colonna)
               Catch ex As Exception
                  L_DataScadenzaAttività = AAA_Funzioni_Visual_Basic.DATA_DUMMY
               End Try
               Colonna += 1
               L_HoursScadenza = .GetByte(Colonna)
               Colonna += 1
               L_SIDTipoGruppoSupporto1 = .GetGuid(Colonna)
               Colonna += 1
               L_SIDTipoGruppoSupporto2 = .GetGuid(Colonna)
               Colonna += 1
               L_SIDGruppoSupporto = .GetGuid(Colonna)
               Colonna += 1
               L_SIDPostazioneContatto = .GetGuid(Colonna)
               Colonna += 1
               L_NomeContattoAlternativo = .GetString(Colonna).Trim
               Colonna += 1
               L_TelefonoContattoAlternativo = .GetString(Colonna).Trim
               Colonna += 1
               L_EMailContattoAlternativo = .GetString(Colonna).Trim
               Colonna += 1
               L_IndirizzoContattoAlternativo = .GetString(Colonna).Trim
               Colonna += 1
               L_NoteContattoAlternativo = .GetString(Colonna).Trim
               Colonna += 1
               L_SIDFlag1 = .GetGuid(Colonna)
               Colonna += 1
               L_TestoFlag1 = .GetString(Colonna).Trim
               Colonna += 1
               L_SIDFlag2 = .GetGuid(Colonna)
               Colonna += 1
               L_TestoFlag2 = .GetString(Colonna).Trim
               Colonna += 1
               L_SIDFlag3 = .GetGuid(Colonna)
               Colonna += 1
               L_TestoFlag3 = .GetString(Colonna).Trim
            End If
            ' The reader is closed before any other command runs on this connection, because the
            ' context connection allows only one active reader.
            .Close()
         End With

         ' A missing row leaves L_SIDOrganizzazione at GUID_NULLO, so this test fails and the
         ' result is -86, unless the caller passed that same value. A NULL SIDOrganizzazione also
         ' makes the comparison false.
         If L_SIDOrganizzazione = SIDOrganizzazione Then

            ' These three assignments are the only changes this procedure makes. Every other
            ' argument passed to Tran_SubChiamataModifica below is the value just read, so the
            ' rest of the call keeps its stored state, while TestoWorkinfo and SwPublic come from
            ' the caller.
            L_SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
            L_SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
            L_SIDGruppoSupporto = SIDGruppoSupporto

            ' *********************************************************************************
            ' Effettuo la modifica dell'assegnazione dello stato di carico della chiamata
            ' *********************************************************************************
            AAA_Sub_Visual_Basic_con_transazione.Tran_SubChiamataModifica(Cn, Tr, Ritorno, StringaErrore, _
                                                    SwOK, _
                                                    SIDOrganizzazione, _
                                                    SIDTipoChiamata, _
                                                    AnnoRiferimento, _
                                                    NumeroChiamata, _
                                                    L_TipoOggetto, _
                                                    L_SIDOggetto, _
                                                    L_SIDPostazioneContatto, _
                                                    L_NomeContattoAlternativo, _
                                                    L_TelefonoContattoAlternativo, _
                                                    L_EMailContattoAlternativo, _
                                                    L_IndirizzoContattoAlternativo, _
                                                    L_NoteContattoAlternativo, _
                                                    L_SIDTipoProblema1, _
                                                    L_SIDTipoProblema2, _
                                                    L_SIDTipoProblema3, _
                                                    L_TitoloProblema, _
                                                    L_NoteProblema, _
                                                    L_SIDFornitoreSupporto, _
                                                    L_SIDContratto, _
                                                    L_SIDCopertura, _
                                                    L_SIDPriorita, _
                                                    L_CodiceChiamataEsterna, _
                                                    L_DataScadenzaAttività, _
                                                    L_HoursScadenza, _
                                                    L_SIDTipoGruppoSupporto1, _
                                                    L_SIDTipoGruppoSupporto2, _
                                                    L_SIDGruppoSupporto, _
                                                    L_SIDFlag1, _
                                                    L_TestoFlag1, _
                                                    L_SIDFlag2, _
                                                    L_TestoFlag2, _
                                                    L_SIDFlag3, _
                                                    L_TestoFlag3, _
                                                    TestoWorkinfo, _
                                                    SwPublic)

            ' Any value of 1 or more commits, not just 1; zero or negative results roll back the
            ' whole transaction, including the LX001 call.
            If Ritorno >= 1 Then
               Tr.Commit()
            Else
               Tr.Rollback()
            End If

         Else
            Tr.Rollback()
            ' Returned when no call matches the keys; nothing is changed.
            Ritorno = -86
         End If

      Catch ex As Exception
         ' Differs from the step messages by the inserted "0000 - LP:" marker. For example, an
         ' exception with Indice 3 yields "[" plus the text of LP plus " - 0000 - LP: 0003] - "
         ' followed by the exception text.
         StringaErrore = "[" & LP.ToString & " - 0000 - LP: " & Right("0000" & Indice.ToString, 4) & "] - " & ex.Message
         MyPipe.Send(StringaErrore.ToString())
         ' Tr is Nothing when the failure happened before BeginTransaction, for example in
         ' Cn.Open, and then there is nothing to roll back.
         If Not Tr Is Nothing Then
            ' The open reader is closed first, so the rollback can run on the context connection.
            If Not Dr Is Nothing Then Dr.Close()
            Tr.Rollback()
         End If
         Ritorno = -1

      End Try

ESCI:
      ' Reached by every GoTo and by normal completion, so the connection is closed on all paths
      ' except the rights test, where it was never created.
      If Not Cn Is Nothing Then Cn.Close()
   End Sub


#End Region


#End Region

End Class

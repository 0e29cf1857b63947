' Implements a CLR stored procedure that changes the problem classification, support assignment,
' contract, coverage, priority, external code, deadline and completion of one call identified by
' organization, call type, reference year and call number. It opens the in-process context
' connection and a transaction, and first runs stored procedure LX001 with values derived from the
' current date; it goes on only if LX001's output matches a value derived from the current year.
' It then reads the call's current row from StoricoChiamate and overlays the caller's new values
' on the fields being changed, keeping the rest as read. The merged set goes to
' Tran_SubChiamataModifica on the same connection and transaction. The transaction is committed
' only when Ritorno comes back at 1 or more; every other path after the transaction opens rolls
' back.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

#Region "Dichiarazioni"

#End Region

    ''' <summary>
    ''' Exposed to SQL Server through SqlProcedure; Ritorno and StringaErrore are ByRef, so they
    ''' surface as OUTPUT parameters. The MaxSize -1 facet maps TestoWorkinfo to nvarchar(max), and
    ''' the value is passed through unchanged.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataModificaTipoProblema( _
    ByRef Ritorno As SqlInt32, _
    ByRef StringaErrore As SqlString, _
    ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDTipoChiamata As SqlGuid, _
    ByVal AnnoRiferimento As SqlInt16, _
    ByVal NumeroChiamata As SqlInt32, _
    ByVal SIDTipoProblema1 As SqlGuid, _
    ByVal SIDTipoProblema2 As SqlGuid, _
    ByVal SIDTipoProblema3 As SqlGuid, _
    ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
    ByVal SIDTipoGruppoSupporto2 As SqlGuid, _
    ByVal SIDGruppoSupporto As SqlGuid, _
    ByVal SIDFornitoreSupporto As SqlGuid, _
    ByVal SIDContratto As SqlGuid, _
    ByVal SIDCopertura As SqlGuid, _
    ByVal SIDPriorità As SqlGuid, _
    ByVal CodiceChiamataEsterna As SqlString, _
    ByVal DataScadenzaAttività As SqlDateTime, _
    ByVal PercentualeCompletamento As SqlByte, _
    <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
    ByVal SwPublic As SqlBoolean _
    )
        Const NomeSP As String = "SPChiamataModificaTipoProblema"

        ' Sent to LX001 as @I_P03 and, through ToString, used as the prefix of every error
        ' message, which shows the enum member name.
        Dim TipoProcedura As TipoProcedura = TipoProcedura.SPChiamataModificaTipoProblema
        Dim Connessione As SqlConnection
        Dim Transazione As SqlTransaction

        ' Captured once so that the day, month and year used for LX001's inputs and for checking
        ' its output all come from the same instant.
        Dim momento As Date
        Dim DataScadenzaAttivitàStorico As SqlDateTime

        Dim Indice As Integer

        Dim PRM_I_INDICE As SqlParameter
        Dim PRM_I_LINGUAINDICE As SqlParameter

        Dim ParameterName As String

        Dim PRM_O_ESITO As SqlParameter

        Dim Anno As Integer
        Dim Mese As Integer

        Dim PercentualeCompletamentoStorico As SqlByte
        ' Step marker set before each risky operation and padded to four digits in error texts, so
        ' a message ending in 0003 points at the StoricoChiamate read.
        Dim NumeroProgressivo As Short

        Dim Esito As Integer

        Dim SwTrovato As Boolean = False

        NumeroProgressivo = 0

        '----- Aggiunte

        Dim SIDTipoProblema3Storico As SqlGuid
        ' The ...Storico variables first receive the stored values and are then overwritten with
        ' the caller's arguments, so they carry the merged state to Tran_SubChiamataModifica.
        Dim SIDTipoProblema1Storico As SqlGuid
        Dim SIDTipoProblema2Storico As SqlGuid

        Dim SIDTipoGruppoSupportoStorico1 As SqlGuid
        Dim SIDTipoGruppoSupportoStorico2 As SqlGuid
        Dim SIDGruppoSupportoStorico As SqlGuid
        Dim SIDFornitoreSupportoStorico As SqlGuid

        Dim SIDContrattoStorico As SqlGuid
        Dim SIDCoperturaStorico As SqlGuid
        Dim SIDPrioritàStorico As SqlGuid

        Dim SIDOrganizzazioneStorico As Guid
        ' The contact, flag, title, note and object fields are only read from the row and passed
        ' on as read, since no argument replaces them.
        Dim SIDPostazioneContatto As SqlGuid

        Dim NomeContattoAlternativo As SqlString
        Dim TelefonoContattoAlternativo As SqlString
        Dim EMailContattoAlternativo As SqlString
        Dim IndirizzoContattoAlternativo As SqlString
        Dim NoteContattoAlternativo As SqlString

        Dim SIDFlag1 As SqlGuid
        Dim NoteFlag1 As SqlString
        Dim SIDFlag2 As SqlGuid
        Dim NoteFlag2 As SqlString
        Dim SIDFlag3 As SqlGuid
        Dim NoteFlag3 As SqlString

        Dim TipoOggettoStorico As SqlByte

        Dim CodiceChiamataEsternaStorico As SqlString

        Dim SIDTitoloProblema As SqlString
        Dim NoteProblema As SqlString

        Dim SIDOggettoStorico As SqlGuid

        '----- Fine aggiunte

        Dim SqlPipe As SqlPipe = SqlContext.Pipe
        Dim cmd As SqlClient.SqlCommand = Nothing

        ' Set by the inner Try blocks instead of rethrowing, so the remaining steps are skipped
        ' and control reaches the matching rollback branch.
        Dim SwErrore As Boolean

        Dim Sql As String
        Dim SqlReader As SqlDataReader = Nothing

        Sql = ""

        ParameterName = ""
        Esito = 0

        SwErrore = False

        Try
            ' When the caller only tests execution rights, the procedure returns 23 with an empty
            ' error text before any connection is opened, so nothing is read or written.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            '----- Inizio inserimento parametri per calcolo numero indice standard (anno e mese)
            momento = Date.Now()

            ' Anno is built from the day of the month and Mese from the month. In VB, * binds
            ' tighter than Mod, so each value is scaled by MOLTIPLICATORE first and then reduced
            ' modulo its divisor before it is sent to LX001.
            Anno = DatePart(DateInterval.Day, momento) * MOLTIPLICATORE Mod DIVISORE1
            Mese = DatePart(DateInterval.Month, momento) * MOLTIPLICATORE Mod DIVISORE2

            ' The context connection runs inside the caller's own session, and the transaction
            ' begun on it is handed on to every later command and to Tran_SubChiamataModifica.
            Connessione = New SqlConnection("context connection=true")
            Connessione.Open()
            Transazione = Connessione.BeginTransaction

            NumeroProgressivo = 1

            Try
                ' A command on a connection with a pending local transaction must have Transaction
                ' set, or ADO.NET refuses to execute it.
                cmd = New SqlCommand("LX001", Connessione)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Transaction = Transazione
            Catch excp As Exception
                SwErrore = True
                ' With NumeroProgressivo 1 the text reads "[SPChiamataModificaTipoProblema - 0001]
                ' - " followed by the exception message, because Right keeps the last four
                ' characters of "00001".
                StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & NumeroProgressivo.ToString, 4) & "] - " & excp.Message

                SqlPipe.Send(StringaErrore.ToString)
            End Try

            If Not SwErrore Then
                ParameterName = "@I_P01"
                ' The names @I_P01 to @O_P04 must match LX001's parameters. Each Add creates a
                ' separate parameter, so reusing PRM_I_INDICE for @I_P03 leaves @I_P01 unchanged.
                PRM_I_INDICE = cmd.Parameters.Add(ParameterName, SqlDbType.Int)
                PRM_I_INDICE.Value = Anno
                PRM_I_INDICE.Direction = ParameterDirection.Input

                ParameterName = "@I_P02"
                PRM_I_LINGUAINDICE = cmd.Parameters.Add(ParameterName, SqlDbType.Int)
                PRM_I_LINGUAINDICE.Value = Mese
                PRM_I_LINGUAINDICE.Direction = ParameterDirection.Input

                ParameterName = "@I_P03"
                PRM_I_INDICE = cmd.Parameters.Add(ParameterName, SqlDbType.Int)
                PRM_I_INDICE.Value = TipoProcedura
                PRM_I_INDICE.Direction = ParameterDirection.Input

                ParameterName = "@O_P04"
                PRM_O_ESITO = cmd.Parameters.Add(ParameterName, SqlDbType.Int)
                PRM_O_ESITO.Direction = ParameterDirection.Output

                NumeroProgressivo = 2
                Try
                    cmd.ExecuteNonQuery()
                Catch excp As Exception
                    SwErrore = True
                    StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & NumeroProgressivo.ToString, 4) & "] - " & excp.Message

                    SqlPipe.Send(StringaErrore.ToString)
                End Try

                If Not SwErrore Then
                    ' A late-bound conversion of the output parameter's Object value to Integer; a
                    ' DBNull output would throw here and end in the outer Catch with Ritorno -1.
                    Esito = PRM_O_ESITO.Value

                    ' Any result from LX001 other than the current year scaled by MOLTIPLICATORE
                    ' modulo DIVISORECORRETTO rolls back with Ritorno -3.
                    If Esito = (DatePart(DateInterval.Year, momento) * MOLTIPLICATORE Mod DIVISORECORRETTO) Then
                        ' Preset so that, when no row matches, the organization comparison below
                        ' sees GUID_NULLO rather than an unassigned value.
                        SIDOrganizzazioneStorico = GUID_NULLO

                        ' The column order in this select fixes the ordinals read through Indice
                        ' below. Adding or moving a column means shifting every read that follows
                        ' it.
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
                        Sql += "   and NumeroChiamata = @NumeroChiamata"

                        ' Replaces the LX001 command but stays in the same transaction; the four
                        ' typed parameters feed the where clause.
                        cmd = New SqlCommand(Sql, Connessione)
                        cmd.Transaction = Transazione
                        cmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                        cmd.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier).Value = SIDTipoChiamata
                        cmd.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt).Value = AnnoRiferimento
                        cmd.Parameters.Add("@NumeroChiamata", SqlDbType.Int).Value = NumeroChiamata

                        NumeroProgressivo = 3
                        Try
                            SqlReader = cmd.ExecuteReader
                        Catch excp As Exception
                            SwErrore = True
                            StringaErrore = "[" & TipoProcedura.ToString() & " - " & Right("0000" & NumeroProgressivo.ToString, 4) & "] - " & excp.Message

                            SqlPipe.Send(StringaErrore.ToString)
                        End Try

                        If Not SwErrore Then

                            With SqlReader
                                ' If several rows matched, only the first is used.
                                If .HasRows Then
                                    .Read()

                                    Indice = 0

                                    SIDOrganizzazioneStorico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    SIDTipoProblema1Storico = .GetGuid(Indice)
                                    Indice = Indice + 1
                                    SIDTipoProblema2Storico = .GetGuid(Indice)
                                    Indice = Indice + 1
                                    SIDTipoProblema3Storico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    ' Trim removes surrounding spaces. GetString and the other
                                    ' typed getters throw on a NULL column, which sends the call
                                    ' to the outer Catch, a rollback and Ritorno -1.
                                    SIDTitoloProblema = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    NoteProblema = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    TipoOggettoStorico = .GetByte(Indice)
                                    Indice = Indice + 1

                                    SIDOggettoStorico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    SIDFornitoreSupportoStorico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    SIDContrattoStorico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    SIDPrioritàStorico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    SIDCoperturaStorico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    CodiceChiamataEsternaStorico = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    ' Only the deadline tolerates NULL: a failed read becomes
                                    ' DATA_DUMMY, so the row can still be processed.
                                    Try
                                        DataScadenzaAttivitàStorico = .GetDateTime(Indice)
                                    Catch excp As Exception
                                        DataScadenzaAttivitàStorico = DATA_DUMMY
                                    End Try
                                    Indice = Indice + 1

                                    PercentualeCompletamentoStorico = .GetByte(Indice)
                                    Indice = Indice + 1

                                    SIDTipoGruppoSupportoStorico1 = .GetGuid(Indice)
                                    Indice = Indice + 1
                                    SIDTipoGruppoSupportoStorico2 = .GetGuid(Indice)
                                    Indice = Indice + 1
                                    SIDGruppoSupportoStorico = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    SIDPostazioneContatto = .GetGuid(Indice)
                                    Indice = Indice + 1

                                    NomeContattoAlternativo = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    TelefonoContattoAlternativo = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    EMailContattoAlternativo = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    IndirizzoContattoAlternativo = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    NoteContattoAlternativo = .GetString(Indice).Trim
                                    Indice = Indice + 1

                                    SIDFlag1 = .GetGuid(Indice)
                                    Indice = Indice + 1
                                    NoteFlag1 = .GetString(Indice).Trim
                                    Indice = Indice + 1
                                    SIDFlag2 = .GetGuid(Indice)
                                    Indice = Indice + 1
                                    NoteFlag2 = .GetString(Indice).Trim
                                    Indice = Indice + 1
                                    SIDFlag3 = .GetGuid(Indice)
                                    Indice = Indice + 1
                                    NoteFlag3 = .GetString(Indice).Trim
                                End If

                                ' Closed before any further command runs, because the context
                                ' connection allows only one open reader at a time.
                                .Close()
                            End With

                            ' The select already filters on SIDOrganizzazione, so this equality
                            ' holds only when a row was read. Otherwise the change is rolled back
                            ' with Ritorno -86, unless the caller passed GUID_NULLO itself.
                            If SIDOrganizzazioneStorico = SIDOrganizzazione Then
                                ' From here each changeable field takes the caller's value. Null
                                ' arguments are passed on as Null, not replaced by the stored
                                ' value.
                                SIDTipoProblema1Storico = SIDTipoProblema1
                                SIDTipoProblema2Storico = SIDTipoProblema2
                                SIDTipoProblema3Storico = SIDTipoProblema3

                                SIDTipoGruppoSupportoStorico1 = SIDTipoGruppoSupporto1
                                SIDTipoGruppoSupportoStorico2 = SIDTipoGruppoSupporto2
                                SIDGruppoSupportoStorico = SIDGruppoSupporto
                                SIDFornitoreSupportoStorico = SIDFornitoreSupporto

                                SIDContrattoStorico = SIDContratto
                                SIDCoperturaStorico = SIDCopertura
                                SIDPrioritàStorico = SIDPriorità

                                CodiceChiamataEsternaStorico = CodiceChiamataEsterna
                                DataScadenzaAttivitàStorico = DataScadenzaAttività
                                PercentualeCompletamentoStorico = PercentualeCompletamento

                                ' Receives the merged values plus TestoWorkinfo and SwPublic. Its
                                ' result in Ritorno decides the commit or rollback below.
                                Tran_SubChiamataModifica( _
                                    Connessione, Transazione, Ritorno, StringaErrore, SwTrovato, _
                                    SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                    TipoOggettoStorico, SIDOggettoStorico, SIDPostazioneContatto, _
                                    NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, _
                                    IndirizzoContattoAlternativo, NoteContattoAlternativo, _
                                    SIDTipoProblema1Storico, SIDTipoProblema2Storico, SIDTipoProblema3Storico, _
                                    SIDTitoloProblema, NoteProblema, _
                                    SIDFornitoreSupportoStorico, SIDContrattoStorico, SIDCoperturaStorico, SIDPrioritàStorico, CodiceChiamataEsternaStorico, _
                                    DataScadenzaAttivitàStorico, PercentualeCompletamentoStorico, _
                                    SIDTipoGruppoSupportoStorico1, SIDTipoGruppoSupportoStorico2, SIDGruppoSupportoStorico, _
                                    SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, _
                                    TestoWorkinfo, SwPublic)

                                ' Ritorno of 1 or more is treated as success. Zero or negative
                                ' values are left as returned, and everything done in the
                                ' transaction, including this routine's work, is undone.
                                If Ritorno >= 1 Then
                                    Transazione.Commit()
                                Else
                                    Transazione.Rollback()
                                End If
                            Else
                                Transazione.Rollback()
                                Ritorno = -86
                            End If

                        Else
                            ' -1 here, and in the two outer branches, follows a failed command
                            ' step whose message was already sent through SqlPipe.
                            Transazione.Rollback()
                            Ritorno = -1
                        End If
                    Else
                        Transazione.Rollback()
                        ' Reached when LX001 ran but its output did not match the year-derived
                        ' value.
                        Ritorno = -3
                    End If
                Else
                    Transazione.Rollback()
                    Ritorno = -1
                End If
            Else
                Transazione.Rollback()
                Ritorno = -1
            End If

        Catch excp As Exception

            ' The outer format adds a 0000 field and an LP label, for example
            ' "[SPChiamataModificaTipoProblema - 0000 - LP: 0003] - " followed by the message, so
            ' unexpected exceptions can be told apart from the inner ones.
            StringaErrore = "[" & TipoProcedura.ToString() & " - 0000 - LP: " & Right("0000" & NumeroProgressivo.ToString, 4) & "] - " & excp.Message

            SqlPipe.Send(StringaErrore.ToString)

            ' An exception thrown while reading row columns leaves the reader open, so it is
            ' closed before the rollback is issued on the same connection.
            If SqlReader IsNot Nothing AndAlso Not SqlReader.IsClosed Then
                SqlReader.Close()
            End If

            ' Transazione is Nothing when the failure happened before BeginTransaction, for
            ' example while opening the connection.
            If Transazione IsNot Nothing Then
                Transazione.Rollback()
            End If

            Ritorno = -1

        Finally
            ' Runs on every path, including the early exit for the rights test. There Connessione
            ' was never assigned, so the Nothing check skips Close.
            If Connessione IsNot Nothing Then
                Connessione.Close()
            End If
        End Try

    End Sub

End Class

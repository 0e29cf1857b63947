' Records worked time on a call by running one of two SQL Server stored procedures. The call is
' identified by organization, call type, reference year and call number, and each record carries a
' start and end time, a work-info text and a public flag. Each method looks up the procedure name
' in Schema_internal and confirms in Sysobjects that it exists under dbo. It then binds two output
' and nine input parameters and runs the procedure, either blocking or asynchronously with a
' bounded wait. Nothing is returned; the outcome is left in the class fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which every call
' overwrites, so a caller must read them before the next call on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " General variables "

#End Region

#Region " Procedure "

#Region " Chiamata "

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto35.SPChiamataInserisciMinutiLavorati with
    ''' BeginExecuteNonQuery and waits for it through the helper object, using
    ''' AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal. It follows exactly the same
    ''' steps as SPChiamataMiaInserisciMinutiLavorati350_ASYNC, so any change to binding or result
    ''' handling has to be repeated there.
    ''' </summary>
    Friend Sub SPChiamataInserisciMinutiLavorati350_ASYNC(ByVal NomeServer As String, _
                                                          ByVal NomeDataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal SIDOrganizzazione As System.Guid, _
                                                          ByVal SIDTipoChiamata As System.Guid, _
                                                          ByVal AnnoRiferimento As Short, _
                                                          ByVal NumeroChiamata As Integer, _
                                                          ByVal DataInizioLavorazione As Date, _
                                                          ByVal DataFineLavorazione As Date, _
                                                          ByVal TestoWorkinfo As String, _
                                                          ByVal SwPublic As Boolean)

        ' The helper object is built from ConnectionTimeOut_internal and used only twice below: to
        ' wait for the asynchronous call and to cancel it when the wait fails.
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' A VB Boolean starts as False, so this flag becomes True only when Open throws, and it
        ' gates all the work that follows.
        Dim ErroreConnessione As Boolean
        Dim Res As IAsyncResult

        ' The procedure name comes from the schema table rather than a literal, so the existence
        ' check and the call both use whatever name is registered for this object code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataInserisciMinutiLavorati).NomeOggetto

        ' These fields are class-level and still hold the previous call's outcome, so they are
        ' reset first. StringaErrore_internal is not reset here, but every path below assigns it
        ' before the method ends.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The asynchronous methods build their connection string with StringaConnessioneAsincrona,
        ' while the blocking method uses StringaConnessione. This connection later carries
        ' BeginExecuteNonQuery.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ' If Open throws, only the message is kept and NumeroErrore_internal stays 0;
            ' ErroreFunzione_internal is set later, in the outer Else.
            Connessione.Open()
        Catch myException As Exception
            ErroreConnessione = True
            StringaErrore_internal = myException.Message()
        End Try

        If Not ErroreConnessione Then

            ' **** verifica se la stored procedure esiste già
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id yields NULL for a name that does not exist, so the query returns no rows
            ' and HasRows is False. For example, a registered name X is checked as [dbo].[X].
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader is kept in the shared field TabellaSQL_internal, not in a local
                ' variable.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch myException As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = myException.Message()
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column of the Sysobjects row is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' *** se la stored procedure non esiste, avverte e termina 
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the stored procedure runs, because
                    ' SqlClient allows only one open reader per connection unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The check command is replaced by one on the same connection. With
                    ' CommandType.StoredProcedure, CommandText is only the procedure name and
                    ' SqlClient sends the parameters by name.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch myException As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = myException.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' @Ritorno and @StringaErrore are written by the procedure. The starting
                    ' values 0 and "" are not what is read back after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, otherwise
                    ' SqlClient refuses the command when it executes. 4000 is the largest fixed
                    ' nvarchar length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The inputs are matched to the procedure by name, so each name must equal the
                    ' procedure's own declaration. A mismatch makes the execution fail and is
                    ' reported as 1001.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    ' Short maps directly to SmallInt, so AnnoRiferimento is limited to -32768
                    ' through 32767 on both sides.
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@DataInizioLavorazione"
                    ' SqlDbType.DateTime accepts a narrower range than .NET Date. An unset Date
                    ' (Date.MinValue) is out of range and makes the execution fail, which is
                    ' reported as 1001.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataInizioLavorazione

                    NomeParametroSQL_internal = "@DataFineLavorazione"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataFineLavorazione

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    ' No Size is given, so it is taken from the string's length. A TestoWorkinfo
                    ' of Nothing leaves the parameter with no value, which SqlClient does not send
                    ' as NULL, so the procedure receives it only if it declares a default.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' BeginExecuteNonQuery returns at once, and both the wait and
                        ' EndExecuteNonQuery need Res. A failure here sets 1001, a positive
                        ' number, so callers must test ErroreFunzione_internal rather than the
                        ' sign of NumeroErrore_internal.
                        Res = Comando.BeginExecuteNonQuery
                    Catch myException As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = myException.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' A False result from the wait is treated as a timeout. Only a True result
                        ' moves on to the output parameters.
                        If SP.AttendiRitardoQueryAsincrona(Res, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery finishes the call and raises any server
                                ' error. Output parameter values become available only after it
                                ' returns, which is why they are read afterwards.
                                Comando.EndExecuteNonQuery(Res)
                            Catch myException As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = myException.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    ' CInt of DBNull throws, for example when the procedure leaves
                                    ' @Ritorno unassigned, and that case becomes -1. The message
                                    ' saved here is then replaced by the @StringaErrore read just
                                    ' below.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch myException As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = myException.Message
                                End Try
                                Try
                                    ' CStr of DBNull throws too, in which case the text falls back
                                    ' to "".
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch myException As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' A positive @Ritorno means success; zero or a negative value
                                ' means failure. For example, @Ritorno = -3 gives
                                ' ErroreFunzione_internal True, NumeroErrore_internal -3 and text
                                ' from StringaDescrizioneErrore35, while -1 or -2 keep the
                                ' procedure's own @StringaErrore text.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    ' In VB, comparison binds tighter than Not, so this reads as
                                    ' (not -1) and (not -2). Zero also takes this branch and gets
                                    ' a looked-up description.
                                    If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If    ' If Not ErroreFunzione_internal then
                        Else
                            ' The call is cancelled while the connection is still open, before the
                            ' Close that follows.
                            SP.AnnullaQueryAsincrona(Comando, Res)
                            ErroreFunzione_internal = True
                            ' A timeout is reported as -1002, kept apart from the 1001 used for
                            ' exceptions. On this path the call is cancelled and no
                            ' output parameter is read.
                            NumeroErrore_internal = -1002    ' errore timeout
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            ' Every path after a successful Open reaches this line, including a missing procedure,
            ' an execution error and a timeout, because the exceptions above are all caught.
            Connessione.Close()

        Else
            ' Reached only when Open failed. StringaErrore_internal already holds the exception
            ' text and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True

        End If

    End Sub

    ''' <summary>
    ''' Blocking version for the procedure registered under
    ''' CodiceOggetto35.SPChiamataMiaInserisciMinutiLavorati, with the same check and parameters as
    ''' the asynchronous methods. ExecuteNonQuery holds the thread until the procedure ends or the
    ''' command's CommandTimeout expires; CommandTimeout is not set here. There is no -1002 timeout
    ''' code, and the description lookup at the end is placed differently.
    ''' </summary>
    Friend Sub SPChiamataMiaInserisciMinutiLavorati350(ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As System.Guid, _
                                                       ByVal SIDTipoChiamata As System.Guid, _
                                                       ByVal AnnoRiferimento As Short, _
                                                       ByVal NumeroChiamata As Integer, _
                                                       ByVal DataInizioLavorazione As Date, _
                                                       ByVal DataFineLavorazione As Date, _
                                                       ByVal TestoWorkinfo As String, _
                                                       ByVal SwPublic As Boolean)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        ' Uses a different object code from the first method, so the name checked and called is
        ' the one registered for that code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaInserisciMinutiLavorati).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The plain connection string is used because no asynchronous call is made on this
        ' connection.
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch myException As Exception
            ErroreConnessione = True
            StringaErrore_internal = myException.Message()
        End Try

        If Not ErroreConnessione Then

            ' **** verifica se la stored procedure esiste già
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' This is the same dbo existence check. A missing procedure ends with
            ' ErroreFunzione_internal True, NumeroErrore_internal 0 and the resource message as
            ' text.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch myException As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = myException.Message()
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' *** se la stored procedure non esiste, avverte e termina 
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be released before ExecuteNonQuery runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The check command is replaced by the stored procedure call, and its
                    ' parameters are then bound by name.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch myException As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = myException.Message
                End Try

                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The output string again needs an explicit Size so that SqlClient accepts the
                    ' command.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@DataInizioLavorazione"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Out-of-range dates such as an unset Date fail here as well, at execution,
                    ' and are reported as 1001.
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataInizioLavorazione

                    NomeParametroSQL_internal = "@DataFineLavorazione"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataFineLavorazione

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' A command timeout surfaces here as a SqlException and is reported as
                        ' 1001 with its message, not as -1002 as in the asynchronous methods.
                        Comando.ExecuteNonQuery()
                    Catch myException As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = myException.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' A DBNull @Ritorno becomes -1 through the Catch, and the text then
                            ' comes from the @StringaErrore read.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch myException As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = myException.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch myException As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' The success rule is the same as in the asynchronous methods: only a
                        ' positive return counts as success.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' This test sits after the If, so it also applies to successful results.
                        ' For example, @Ritorno = 5 leaves ErroreFunzione_internal False but
                        ' replaces the procedure's text with StringaDescrizioneErrore35(name, 5).
                        ' Only -1 and -2 keep @StringaErrore.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' Reached after every outcome once Open has succeeded, since each execution and read
            ' step traps its own exception.
            Connessione.Close()

        Else
            ' Connection failure: NumeroErrore_internal stays 0 and the Open message is the only
            ' detail.
            ErroreFunzione_internal = True

        End If

    End Sub

    ''' <summary>
    ''' Asynchronous twin of the blocking method for the same object code. It follows the steps of
    ''' SPChiamataInserisciMinutiLavorati350_ASYNC, so unlike the blocking method it looks up a
    ''' description only when the result is a failure, and a timeout gives -1002.
    ''' </summary>
    Friend Sub SPChiamataMiaInserisciMinutiLavorati350_ASYNC(ByVal NomeServer As String, _
                                                             ByVal NomeDataBase As String, _
                                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                             ByVal SIDOrganizzazione As System.Guid, _
                                                             ByVal SIDTipoChiamata As System.Guid, _
                                                             ByVal AnnoRiferimento As Short, _
                                                             ByVal NumeroChiamata As Integer, _
                                                             ByVal DataInizioLavorazione As Date, _
                                                             ByVal DataFineLavorazione As Date, _
                                                             ByVal TestoWorkinfo As String, _
                                                             ByVal SwPublic As Boolean)

        ' This helper is local to the call and is used only for the wait and for the cancellation
        ' below.
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim Res As IAsyncResult

        ' The object code matches the blocking method's, so both run the same registered
        ' procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaInserisciMinutiLavorati).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' This is the asynchronous connection string, because the connection carries
        ' BeginExecuteNonQuery.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch myException As Exception
            ErroreConnessione = True
            StringaErrore_internal = myException.Message()
        End Try

        If Not ErroreConnessione Then

            ' **** verifica se la stored procedure esiste già
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The procedure name is wrapped as [dbo].[name] before object_id resolves it, so only
            ' the dbo schema is checked.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch myException As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = myException.Message()
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' *** se la stored procedure non esiste, avverte e termina 
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' With CommandType.StoredProcedure, SqlClient matches the parameters below by
                    ' name.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch myException As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = myException.Message
                End Try

                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The output text parameter needs its Size fixed at 4000 for SqlClient to
                    ' accept it.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@DataInizioLavorazione"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataInizioLavorazione

                    NomeParametroSQL_internal = "@DataFineLavorazione"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataFineLavorazione

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Nothing TestoWorkinfo is not sent as NULL, so the procedure must supply a
                    ' default for it.
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Starts the call without blocking. An exception at start is reported as
                        ' 1001 with ErroreFunzione_internal True.
                        Res = Comando.BeginExecuteNonQuery
                    Catch myException As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = myException.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' Only a True result from the wait leads to EndExecuteNonQuery and the
                        ' output parameters.
                        If SP.AttendiRitardoQueryAsincrona(Res, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' Output parameters hold the procedure's values only after this
                                ' call returns without an exception.
                                Comando.EndExecuteNonQuery(Res)
                            Catch myException As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = myException.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    ' If @Ritorno cannot be converted, for example because it is
                                    ' DBNull, it becomes -1 and the procedure's @StringaErrore
                                    ' text is kept.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch myException As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = myException.Message
                                End Try
                                Try
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch myException As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' A positive value is success and leaves the procedure's text as
                                ' it is. Zero or a negative value other than -1 and -2 takes its
                                ' text from StringaDescrizioneErrore35.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If    ' If Not ErroreFunzione_internal then
                        Else
                            ' The call is cancelled before the connection is closed below.
                            SP.AnnullaQueryAsincrona(Comando, Res)
                            ErroreFunzione_internal = True
                            ' A timeout is reported as -1002, the call is cancelled, and the output
                            ' parameters are not touched on this path.
                            NumeroErrore_internal = -1002    ' errore timeout
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            ' This single Close serves the success, error and timeout paths alike.
            Connessione.Close()

        Else
            ' Open failed: only the exception message is available, and NumeroErrore_internal
            ' stays 0.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

#End Region

End Class

' Each of the three Friend procedures of the partial class SP35 runs one ticket-sharing stored
' procedure on SQL Server. None returns a value: each reports the outcome through the class's
' shared _internal fields. A call resolves the procedure name from Schema_internal by a
' CodiceOggetto35 code, opens its own connection, checks in Sysobjects that a dbo object of that
' name exists, and then calls the procedure with the same eight input values plus the output
' parameters @Ritorno and @StringaErrore. Callers then read ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, and each call overwrites them. The three
' bodies match line for line apart from the object code, so a change to the parameters or the
' error handling has to be repeated in each.
Option Explicit On
Imports LanleRix.SistemaCRMTarget.SP.MD
Imports System.Data.SqlClient
Imports LanleRix.Library.Entities.V28

Partial Public Class SP35

    ''' <summary>
    ''' Rende visibile ad un altro commerciale che non ha il token di tale chiamata quella selezionata dal commerciale utilizzando il token della chiamata corrente
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SwTestaDirittiEsecuzione">Indicatore che stabilisce se verificare i diritti di esecuzione</param>
    ''' <param name="SIDOrganizzazione">Organizzazione di riferimento della chiamata</param>
    ''' <param name="SIDTipoChiamata">Tipo chiamata di riferimento della chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero di riferimento della chiamata</param>
    ''' <param name="SIDPostazione">ID della postazione della chiamata</param>
    Friend Sub SPShareATicketAssignedToMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDPostazione As Guid, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        ' The procedure name is not fixed in code; it comes from the schema entry for the
        ' SPShareATicketAssignedToMe code. The same name is used below both for the existence
        ' check and as the stored procedure to run, and later to look up the error description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketAssignedToMe).NomeOggetto
        ' The flag and number are reset so a result left by an earlier call on this instance
        ' cannot leak into this one. StringaErrore_internal needs no reset, because every path
        ' below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The connection is created here but opened in the Try below, so a bad connection string
        ' or an unreachable server turns into a recorded error instead of an exception for the
        ' caller.
        Dim objSQLConnection As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim objSQLCommand As SqlClient.SqlCommand
        Dim ErroreEsecuzione As Boolean
        Dim Eccezione As Exception
        Try
            ' A failed Open sets only the local ErroreEsecuzione, and the shared error flag is
            ' raised in the Else branch at the end. Neither the existence check nor the procedure
            ' call is attempted in that case.
            objSQLConnection.Open()
        Catch Eccezione
            ErroreEsecuzione = True
            StringaErrore_internal = Eccezione.Message
        End Try
        If Not ErroreEsecuzione Then
            '-----------------------------------------------------------------
            ' verifica che la procedura sia disponibile per questa versione
            '-----------------------------------------------------------------
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the query yields no rows when the
            ' procedure is absent from this database and one row when it exists.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            objSQLCommand = New SqlClient.SqlCommand(StringaSQL_internal, objSQLConnection)
            ' The name is wrapped as [dbo].[name] and passed as a parameter. The lookup is
            ' therefore limited to the dbo schema, and the name is never concatenated into the SQL
            ' text.
            objSQLCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' The reader is kept in the shared TabellaSQL_internal field. If the query itself
                ' throws, the error flag is raised and every later step is skipped.
                TabellaSQL_internal = objSQLCommand.ExecuteReader
            Catch Eccezione
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters, and no column is read. With no row the
                    ' method stops with the localized "procedure not available for this version"
                    ' resource text and NumeroErrore_internal left at 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the same connection runs another command.
                    ' Without multiple active result sets, an open reader blocks the stored
                    ' procedure call that follows.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' A new command replaces the lookup command. With CommandType.StoredProcedure
                    ' the text is taken as the procedure name, and parameters are bound by name,
                    ' so each name added below must match a parameter of the procedure.
                    objSQLCommand = New SqlClient.SqlCommand(NomeComando_internal, objSQLConnection)
                    objSQLCommand.CommandType = CommandType.StoredProcedure
                Catch Eccezione
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' @Ritorno is the procedure's status code, passed as an Int output parameter.
                    ' Its value after execution decides success or failure below.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size so SqlClient can
                    ' reserve room for the returned text. 4000 is the largest NVarChar length
                    ' short of max.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' The remaining parameters are plain inputs copied from the method arguments.
                    ' The declared SQL types follow the .NET types: Bit for Boolean,
                    ' UniqueIdentifier for Guid, SmallInt for Short and Int for Integer.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDPostazione
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    ' @TestoWorkInfo is declared VarChar without a Size, so SqlClient takes the
                    ' length from the string passed in. Being VarChar rather than NVarChar, the
                    ' text is sent as non-Unicode.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' A failure raised by the procedure or the server sets
                        ' NumeroErrore_internal to 1001 and keeps the exception message. The
                        ' output parameters are not read and the message is not mapped, because
                        ' the block below is skipped.
                        objSQLCommand.ExecuteNonQuery()
                    Catch Eccezione
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' The Int output value is converted to Integer. If that conversion or
                            ' the lookup throws, for example when the procedure left it NULL, the
                            ' number becomes -1 and the exception message is stored.
                            NumeroErrore_internal = objSQLCommand.Parameters("@Ritorno").Value
                        Catch Eccezione
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            ' The procedure's own message replaces anything stored so far,
                            ' including an exception message from the step above. If reading it
                            ' throws, the message becomes empty.
                            StringaErrore_internal = objSQLCommand.Parameters("@StringaErrore").Value
                        Catch Eccezione
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive status counts as success. For example, @Ritorno = 3
                        ' clears the error flag, while 0, which is also the value the parameter
                        ' was given before the call, or any negative value raises it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Statuses -1 and -2 keep the text already held, either from
                        ' @StringaErrore or from the conversion failure. Every other status,
                        ' positive ones included, is replaced by StringaDescrizioneErrore35 for
                        ' this procedure name. For example, 5 becomes that function's description
                        ' for code 5.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' This Close runs on every path where Open succeeded, including the early exits after
            ' a failed existence check or a failed execution. The Else branch is reached only when
            ' the connection never opened.
            objSQLConnection.Close()
        Else
            ' The open-failure message was already stored in the Catch above. Here the shared flag
            ' is raised, and NumeroErrore_internal stays 0 to show the failure happened before any
            ' procedure ran.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Rende visibile ad un altro commerciale che non ha il token di tale chiamata quella selezionata dal commerciale utilizzando il token della chiamata corrente
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SwTestaDirittiEsecuzione">Indicatore che stabilisce se verificare i diritti di esecuzione</param>
    ''' <param name="SIDOrganizzazione">Organizzazione di riferimento della chiamata</param>
    ''' <param name="SIDTipoChiamata">Tipo chiamata di riferimento della chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero di riferimento della chiamata</param>
    ''' <param name="SIDPostazione">ID della postazione della chiamata</param>
    ''' <param name="TestoWorkInfo">Testo WorkInfo</param>
    ''' <param name="SwPublic">Stabilisce se la condivisione e' pubblica o meno</param>
    Friend Sub SPShareATicketCreatedByMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDPostazione As Guid, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        ' The steps match the method above. Only the schema entry differs, so this method runs
        ' whichever procedure is registered under SPShareATicketCreatedByMe, and error
        ' descriptions are looked up under that name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketCreatedByMe).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The connection belongs to this call alone and is neither shared with nor reused by the
        ' sibling methods.
        Dim objSQLConnection As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim objSQLCommand As SqlClient.SqlCommand
        Dim ErroreEsecuzione As Boolean
        Dim Eccezione As Exception
        Try
            objSQLConnection.Open()
        Catch Eccezione
            ErroreEsecuzione = True
            StringaErrore_internal = Eccezione.Message
        End Try
        ' Every step below depends on the connection being open. A failed Open skips straight to
        ' the Else branch at the end.
        If Not ErroreEsecuzione Then
            '-----------------------------------------------------------------
            ' verifica che la procedura sia disponibile per questa versione
            '-----------------------------------------------------------------
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            objSQLCommand = New SqlClient.SqlCommand(StringaSQL_internal, objSQLConnection)
            ' The same dbo-only existence check as above. A procedure created under another schema
            ' would be reported as not available for this version.
            objSQLCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = objSQLCommand.ExecuteReader
            Catch Eccezione
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' A row means the procedure exists, so the message is cleared and the flag
                    ' stays down. Without a row the resource text becomes the result and nothing
                    ' is executed.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the command built next.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' The sysobjects command is discarded, and the same variable now holds the
                    ' stored procedure command.
                    objSQLCommand = New SqlClient.SqlCommand(NomeComando_internal, objSQLConnection)
                    objSQLCommand.CommandType = CommandType.StoredProcedure
                Catch Eccezione
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The output parameters come first, but because binding is by name, their
                    ' position relative to the inputs does not matter to the server.
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Shorter output text fits; longer text would be cut to 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDPostazione
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    ' The work-info text and the public flag are passed exactly as the caller
                    ' supplied them, with no trimming or checks here.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' Status 1001 is set only by this client-side Catch and marks a failure of
                        ' the call itself, not a status the procedure reported.
                        objSQLCommand.ExecuteNonQuery()
                    Catch Eccezione
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' A NULL or non-numeric @Ritorno leads to -1, which the description
                            ' step below leaves alone.
                            NumeroErrore_internal = objSQLCommand.Parameters("@Ritorno").Value
                        Catch Eccezione
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            ' This value becomes the final message only for statuses -1 and -2.
                            ' Any other status replaces it below.
                            StringaErrore_internal = objSQLCommand.Parameters("@StringaErrore").Value
                        Catch Eccezione
                            StringaErrore_internal = ""
                        End Try
                        ' Zero is a failure here. A procedure that completes without setting
                        ' @Ritorno therefore reports an error with status 0.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Example: @Ritorno = -2 with @StringaErrore set to some text keeps that
                        ' text, while @Ritorno = 0 yields StringaDescrizioneErrore35's description
                        ' for code 0.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Closing returns the connection once the results have been read into the shared
            ' fields, because output parameter values have to be read before the connection
            ' closes.
            objSQLConnection.Close()
        Else
            ' Only the flag is set here, as the message came from the failed Open.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Rende visibile ad un altro commerciale che non ha il token di tale chiamata quella selezionata dal commerciale utilizzando il token della chiamata corrente
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SwTestaDirittiEsecuzione">Indicatore che stabilisce se verificare i diritti di esecuzione</param>
    ''' <param name="SIDOrganizzazione">Organizzazione di riferimento della chiamata</param>
    ''' <param name="SIDTipoChiamata">Tipo chiamata di riferimento della chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero di riferimento della chiamata</param>
    ''' <param name="SIDPostazione">ID della postazione della chiamata</param>
    Friend Sub SPShareATicketWhereWelteRiaTheContact350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDPostazione As Guid, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        ' The same sequence again, run against the procedure registered under the
        ' SPShareATicketWhereWelteRiaTheContact code. The parameters and the way results are read
        ' do not change.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketWhereWelteRiaTheContact).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim objSQLConnection As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim objSQLCommand As SqlClient.SqlCommand
        Dim ErroreEsecuzione As Boolean
        Dim Eccezione As Exception
        Try
            ' Connection errors are kept apart from the shared flag until the end, and the Else
            ' branch converts them.
            objSQLConnection.Open()
        Catch Eccezione
            ErroreEsecuzione = True
            StringaErrore_internal = Eccezione.Message
        End Try
        If Not ErroreEsecuzione Then
            '-----------------------------------------------------------------
            ' verifica che la procedura sia disponibile per questa versione
            '-----------------------------------------------------------------
            StringaSQL_internal = "Select * from Sysobjects"
            ' The query returns the Sysobjects row of the named object, if one exists.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            objSQLCommand = New SqlClient.SqlCommand(StringaSQL_internal, objSQLConnection)
            ' The NomeOggetto value is built from the resolved name, so the check always refers to
            ' the same procedure that will be executed.
            objSQLCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = objSQLCommand.ExecuteReader
            Catch Eccezione
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' The row's contents are never inspected, so any object under that dbo name,
                    ' even one that is not a procedure, passes the check.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed in both branches, so no reader stays open whatever the
                    ' outcome.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    objSQLCommand = New SqlClient.SqlCommand(NomeComando_internal, objSQLConnection)
                    ' If building the command throws, the flag is raised and no parameters are
                    ' added.
                    objSQLCommand.CommandType = CommandType.StoredProcedure
                Catch Eccezione
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The value 0 is only a starting value for an output parameter, and the server
                    ' supplies the real one.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' Output direction makes the procedure's text readable from the parameter
                    ' after ExecuteNonQuery.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' AnnoRiferimento is a Short, so years outside the SmallInt range cannot reach
                    ' the procedure.
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDPostazione
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objSQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objSQLCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' ExecuteNonQuery is used because only the output parameters are read, and
                        ' any rows the procedure returns are ignored.
                        objSQLCommand.ExecuteNonQuery()
                    Catch Eccezione
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' Reading the status succeeds only when the call itself did not throw.
                            NumeroErrore_internal = objSQLCommand.Parameters("@Ritorno").Value
                        Catch Eccezione
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            ' If the procedure returns NULL here, the read throws and the message
                            ' becomes empty.
                            StringaErrore_internal = objSQLCommand.Parameters("@StringaErrore").Value
                        Catch Eccezione
                            StringaErrore_internal = ""
                        End Try
                        ' The positive-means-success rule decides the final flag, whatever message
                        ' is held.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' A positive status is mapped as well, so a successful call may also leave
                        ' a description in StringaErrore_internal.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' The connection is closed before returning, and the results stay in the shared fields
            ' for the caller.
            objSQLConnection.Close()
        Else
            ' The open-failure message was already stored, so only the shared flag changes here.
            ErroreFunzione_internal = True
        End If
    End Sub
End Class

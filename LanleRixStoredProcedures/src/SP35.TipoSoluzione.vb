' Runs four SQL Server stored procedures over ADO.NET: two create or modify solution types at the
' second and third level, and two delete them at the first and second level. Each method follows
' the same order: resolve the procedure name from the schema table, open a connection, confirm the
' procedure exists in the dbo schema, bind a stored-procedure command, add the output parameters
' and then the inputs, execute, and read back the return code and message. Results are never
' returned; they are left in the shared class fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. The scratch fields for the SQL text, reader
' and current parameter are shared by all four methods, so these calls must not overlap on one
' instance.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Calls the create-or-modify procedure for a second-level solution type, identified by the
    ''' organization, its first-level parent and its own identifier, and passes the description,
    ''' disabled switch and notes; the caller reads the outcome from the error fields afterwards.
    ''' </summary>
    Friend Sub SPTipoSoluzione2CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal DescrizioneTipoSoluzione2 As String, ByVal SwDisabled As Boolean, ByVal NoteTipoSoluzione2 As String)
        '-------------------------------
        'INIZIALIZZA LE VARIABILI LOCALI
        '-------------------------------
        Dim Connessione As SqlConnection
        ' Comando holds two commands in turn: first the existence query against Sysobjects, then
        ' the stored procedure itself.
        Dim Comando As SqlCommand
        ' ErrConnessione starts False, as Booleans do in VB, and only a failed Open sets it.
        Dim ErrConnessione As Boolean

        ' The procedure name is looked up once and reused three times: for the existence check,
        ' for the command text, and as the key when the error description is built at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoSoluzione2CreaOModifica).NomeOggetto

        ' The error fields belong to the class and keep their values between calls, so they are
        ' reset here before any step can fail.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '----------------
        'CONNESSIONE
        '----------------
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is caught and not rethrown; its message becomes the error text and every
        ' later step is skipped.
        Try
            'apertura della connessione al server
            Connessione.Open()
        Catch Errore As Exception
            'errore : connessione non riuscita
            ErrConnessione = True

            ' NumeroErrore_internal is not touched on this path, so a connection failure leaves it
            ' at 0.
            StringaErrore_internal = Errore.Message
        End Try

        ' Everything that needs the server sits inside this branch, so only an opened connection
        ' is ever used or closed.
        If ErrConnessione = False Then
            '----------------
            'RICERCA COMANDO
            '----------------
            StringaSQL_internal = "Select * from Sysobjects" 'tabella che contiene gli oggetti sql server (stored procedures tabelle ecc...)
            ' object_id turns the schema-qualified name into an object id, or NULL when no such
            ' object exists; the query returns one row in the first case and none in the second.
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name travels as a parameter, not as concatenated SQL text; the brackets add the
            ' dbo schema, so a name X is looked up as [dbo].[X].
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader is stored in the shared field TabellaSQL_internal, not in a local
                ' variable, and is closed below before anything else runs on the connection.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True

                StringaErrore_internal = Errore.Message
            End Try

            ' HasRows shows only that some object with that name exists in dbo; it does not check
            ' that the object is a stored procedure.
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        '----------------
                        'COMANDO TROVATO
                        '----------------
                        StringaErrore_internal = ""

                        ErroreFunzione_internal = False
                    Else
                        '----------------------
                        'COMANDO NON TROVATO
                        '----------------------
                        ErroreFunzione_internal = True

                        ' A missing procedure is reported with the localized resource text and
                        ' stops the call before any parameter is built.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed here because a SqlConnection without MARS allows
                    ' one open reader at a time, and the stored procedure runs on this same
                    ' connection.
                    .Close()
                End With
            End If

            '---------------------------
            'AGGANCIO AL COMANDO
            '---------------------------
            If ErroreFunzione_internal = False Then
                ' Building the command is wrapped like the other steps so that any failure ends up
                ' in the error fields and is not thrown to the caller.
                Try
                    'comando
                    Comando = New SqlCommand(NomeComando_internal, Connessione)

                    ' CommandType.StoredProcedure makes SqlClient send the name as an RPC call, so
                    ' the parameters below are matched to the procedure's parameters by name.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    'errore : aggancio del comando non riuscito
                    ErroreFunzione_internal = True

                    StringaErrore_internal = Errore.Message
                End Try
            End If

            ' The parameter names below must match the procedure's declared parameter names
            ' exactly; a renamed or missing one makes the execution fail and ends up as error
            ' 1001.
            If ErroreFunzione_internal = False Then
                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno carries the procedure's result code back; its starting value of 0 is
                ' what this method reports as an error if the procedure never assigns it.
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The direction must be Output for SqlClient to copy the value back into the
                ' parameter once execution ends.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output NVarChar needs an explicit size or SqlClient refuses to execute; 4000
                ' is the largest non-MAX nvarchar length, so longer messages are cut to 4000
                ' characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '-------------------------------
                'PARAMETRO DI TESTA DIRITTI\FIDUCIA
                '-------------------------------
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The switch is sent as a bit; how it affects the run is decided inside the
                ' procedure, not in this method.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '-------------------------------
                'PARAMETRI DI INPUT
                '-------------------------------
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Guids are passed unchanged as UniqueIdentifier, so Guid.Empty reaches the
                ' procedure as the all-zero identifier, not as NULL.
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                NomeParametroSQL_internal = "@DescrizioneTipoSoluzione2"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No size is set on input NVarChar parameters, so SqlClient infers each size from
                ' the length of the string.
                Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoSoluzione2

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                NomeParametroSQL_internal = "@NoteTipoSoluzione2"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Inputs are added in the order the procedure's parameters are listed, but because
                ' binding is by name the order itself does not affect the call.
                Comando.Parameters(NomeParametroSQL_internal).Value = NoteTipoSoluzione2

                '-----------------------------------
                'ESECUZIONE DELLA STORED PROCEDURE
                '-----------------------------------
                Try
                    ' ExecuteNonQuery returns only after the procedure ends, and the output
                    ' parameters are filled at that point; its own return value is not used.
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    'errore : esecuzione comando non riuscita
                    ErroreFunzione_internal = True

                    ' 1001 marks a failure to execute at all, such as a timeout, a permission
                    ' error or a parameter mismatch; the message is the exception text and the
                    ' decoding block below is skipped.
                    NumeroErrore_internal = 1001

                    StringaErrore_internal = Errore.Message
                End Try

                If ErroreFunzione_internal = False Then
                    '-----------------------------------------------------
                    'NUMERO DELL'ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' CInt throws if the output came back as DBNull or as something not
                        ' convertible, and that case is caught below.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch Errore As Exception
                        ' -1 marks an unreadable return code; the exception text set next to it is
                        ' then replaced by the @StringaErrore read in the following block.
                        NumeroErrore_internal = -1

                        StringaErrore_internal = Errore.Message
                    End Try

                    '-----------------------------------------------------
                    'STRINGA DI ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' The procedure's own message replaces whatever is in the field; a value
                        ' that cannot be converted to String leaves the message empty.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch Errore As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success: 1 clears the error flag, while 0 or
                    ' any negative code sets it.
                    If NumeroErrore_internal > 0 Then
                        'nessun errore
                        ErroreFunzione_internal = False
                    Else
                        'errore : evento previsto
                        ErroreFunzione_internal = True
                    End If

                    ' For -1 and -2 the procedure's own text is kept; any other code, positive or
                    ' not, is replaced by the description looked up for this procedure and code.
                    ' For example, 3 yields success with the description for code 3, and -2 yields
                    ' an error with the text from @StringaErrore. VB's And evaluates both
                    ' comparisons, which does no harm here.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        'generazione in automatico della stringa degli errori
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If

            ' The connection is closed only in this branch, because it was opened only here; every
            ' failure inside the branch is caught above, so this line is reached after each of
            ' them.
            Connessione.Close()
        Else
            ' This branch runs only when Open failed, so the error flag is set while the code
            ' stays 0 and the message holds the Open exception text.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the second-level method, one level deeper: the third-level identifier is added
    ''' to the key, and the description and notes belong to the third level.
    ''' </summary>
    Friend Sub SPTipoSoluzione3CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal DescrizioneTipoSoluzione3 As String, ByVal SwDisabled As Boolean, ByVal NoteTipoSoluzione3 As String)
        '-------------------------------
        'INIZIALIZZA LE VARIABILI LOCALI
        '-------------------------------
        Dim Connessione As SqlConnection
        ' Comando is again reused: first for the Sysobjects query, then for the stored procedure.
        Dim Comando As SqlCommand
        ' Only a failed Open sets this flag.
        Dim ErrConnessione As Boolean

        ' The schema key selects the third-level create-or-modify procedure; this name is also
        ' used when the error description is built.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoSoluzione3CreaOModifica).NomeOggetto

        ' The shared error fields are reset so that no result from an earlier call carries over
        ' into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '----------------
        'CONNESSIONE
        '----------------
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Connection failures are captured here, not thrown, and skip every following step.
        Try
            'apertura della connessione al server
            Connessione.Open()
        Catch Errore As Exception
            'errore : connessione non riuscita
            ErrConnessione = True

            StringaErrore_internal = Errore.Message
        End Try

        ' The existence check, execution and close all depend on the connection being open.
        If ErrConnessione = False Then
            '----------------
            'RICERCA COMANDO
            '----------------
            StringaSQL_internal = "Select * from Sysobjects" 'tabella che contiene gli oggetti sql server (stored procedures tabelle ecc...)
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is qualified with dbo and bracketed before object_id resolves it.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The result goes into the shared reader field, which is closed before the next
                ' command runs.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True

                StringaErrore_internal = Errore.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        '----------------
                        'COMANDO TROVATO
                        '----------------
                        StringaErrore_internal = ""

                        ErroreFunzione_internal = False
                    Else
                        '----------------------
                        'COMANDO NON TROVATO
                        '----------------------
                        ErroreFunzione_internal = True

                        ' Reported when the dbo procedure is absent, and before any parameter is
                        ' built.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closing frees the connection for the stored-procedure call that follows.
                    .Close()
                End With
            End If

            '---------------------------
            'AGGANCIO AL COMANDO
            '---------------------------
            If ErroreFunzione_internal = False Then
                Try
                    'comando
                    Comando = New SqlCommand(NomeComando_internal, Connessione)

                    ' Executed by name as a stored procedure, so parameter names must match the
                    ' procedure's.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    'errore : aggancio del comando non riuscito
                    ErroreFunzione_internal = True

                    StringaErrore_internal = Errore.Message
                End Try
            End If

            If ErroreFunzione_internal = False Then
                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno is output only; if the procedure never sets it, the 0 it starts with is
                ' treated as an error.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The explicit 4000 size is required for the output string and caps the message
                ' length.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '-------------------------------
                'PARAMETRO DI TESTA DIRITTI\FIDUCIA
                '-------------------------------
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '-------------------------------
                'PARAMETRI DI INPUT
                '-------------------------------
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' This fourth identifier is the only key parameter not in the second-level
                ' version; the procedure must declare @SIDTipoSoluzione3.
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                NomeParametroSQL_internal = "@DescrizioneTipoSoluzione3"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoSoluzione3

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                NomeParametroSQL_internal = "@NoteTipoSoluzione3"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The notes are sent as NVarChar sized from the value, like the description.
                Comando.Parameters(NomeParametroSQL_internal).Value = NoteTipoSoluzione3

                '-----------------------------------
                'ESECUZIONE DELLA STORED PROCEDURE
                '-----------------------------------
                Try
                    ' Outputs are readable only after this returns without throwing.
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    'errore : esecuzione comando non riuscita
                    ErroreFunzione_internal = True

                    ' 1001 stands for the execution itself failing; the result code and message
                    ' are not read on this path.
                    NumeroErrore_internal = 1001

                    StringaErrore_internal = Errore.Message
                End Try

                If ErroreFunzione_internal = False Then
                    '-----------------------------------------------------
                    'NUMERO DELL'ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' A DBNull or non-integer return value is caught and becomes -1.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch Errore As Exception
                        NumeroErrore_internal = -1

                        StringaErrore_internal = Errore.Message
                    End Try

                    '-----------------------------------------------------
                    'STRINGA DI ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' If this conversion fails, the message is set to empty rather than kept.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch Errore As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A positive code means success; zero and negative codes mean an expected,
                    ' reported failure.
                    If NumeroErrore_internal > 0 Then
                        'nessun errore
                        ErroreFunzione_internal = False
                    Else
                        'errore : evento previsto
                        ErroreFunzione_internal = True
                    End If

                    ' Except for -1 and -2, the message is rebuilt from the procedure name and
                    ' code, so the text from @StringaErrore survives only for those two codes.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        'generazione in automatico della stringa degli errori
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If

            ' Reached once the branch's steps finish; the connection was opened only in this
            ' branch.
            Connessione.Close()
        Else
            ' The code stays 0 and the message is the connection exception's text.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Calls the delete procedure for a first-level solution type; only the organization and the
    ''' first-level identifier are sent, with the same output and rights-check parameters as the
    ''' create-or-modify methods.
    ''' </summary>
    Friend Sub SPTipoSoluzione1Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid)
        '-------------------------------
        'INIZIALIZZA LE VARIABILI LOCALI
        '-------------------------------
        Dim Connessione As SqlConnection
        ' Holds the existence query first and the delete command afterwards.
        Dim Comando As SqlCommand
        Dim ErrConnessione As Boolean

        ' The schema key selects the first-level delete procedure, whose name feeds both the
        ' lookup and the error description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoSoluzione1Elimina).NomeOggetto

        ' Resetting the shared state keeps an earlier call's outcome from leaking into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '----------------
        'CONNESSIONE
        '----------------
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' An unreachable server ends the method here, with the exception text kept as the error
        ' message.
        Try
            'apertura della connessione al server
            Connessione.Open()
        Catch Errore As Exception
            'errore : connessione non riuscita
            ErrConnessione = True

            StringaErrore_internal = Errore.Message
        End Try

        If ErrConnessione = False Then
            '----------------
            'RICERCA COMANDO
            '----------------
            StringaSQL_internal = "Select * from Sysobjects" 'tabella che contiene gli oggetti sql server (stored procedures tabelle ecc...)
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' A name like X becomes [dbo].[X] before object_id resolves it on the server.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader lands in the shared field and is checked only for rows.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True

                StringaErrore_internal = Errore.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Any dbo object with this name passes the check, whatever its type.
                    If .HasRows = True Then
                        '----------------
                        'COMANDO TROVATO
                        '----------------
                        StringaErrore_internal = ""

                        ErroreFunzione_internal = False
                    Else
                        '----------------------
                        'COMANDO NON TROVATO
                        '----------------------
                        ErroreFunzione_internal = True

                        ' Reported when the delete procedure is not installed in the target
                        ' database.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader has to be closed before the delete command can run on the same
                    ' connection.
                    .Close()
                End With
            End If

            '---------------------------
            'AGGANCIO AL COMANDO
            '---------------------------
            If ErroreFunzione_internal = False Then
                Try
                    'comando
                    Comando = New SqlCommand(NomeComando_internal, Connessione)

                    ' Binding is by parameter name, not by position.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    'errore : aggancio del comando non riuscito
                    ErroreFunzione_internal = True

                    StringaErrore_internal = Errore.Message
                End Try
            End If

            If ErroreFunzione_internal = False Then
                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' Output direction is what lets the result code come back after execution.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Without a size the output string could not be bound; 4000 characters is the
                ' limit of the returned message.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '-------------------------------
                'PARAMETRO DI TESTA DIRITTI\FIDUCIA
                '-------------------------------
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Passed as a bit; the procedure decides what checking it enables.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '-------------------------------
                'PARAMETRI DI INPUT
                '-------------------------------
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Two inputs identify the row to delete: the organization and the first-level
                ' identifier.
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                '-----------------------------------
                'ESECUZIONE DELLA STORED PROCEDURE
                '-----------------------------------
                Try
                    ' The outputs are filled only when this call completes without an exception.
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    'errore : esecuzione comando non riuscita
                    ErroreFunzione_internal = True

                    ' A failed execution is always reported with code 1001, and the message comes
                    ' from the exception.
                    NumeroErrore_internal = 1001

                    StringaErrore_internal = Errore.Message
                End Try

                If ErroreFunzione_internal = False Then
                    '-----------------------------------------------------
                    'NUMERO DELL'ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' An unreadable return value falls back to -1 below.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch Errore As Exception
                        NumeroErrore_internal = -1

                        StringaErrore_internal = Errore.Message
                    End Try

                    '-----------------------------------------------------
                    'STRINGA DI ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' An unconvertible message becomes an empty string.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch Errore As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' For example, a return of 1 clears the error flag, while 0 or -5 sets it.
                    If NumeroErrore_internal > 0 Then
                        'nessun errore
                        ErroreFunzione_internal = False
                    Else
                        'errore : evento previsto
                        ErroreFunzione_internal = True
                    End If

                    ' Codes other than -1 and -2 get a generated description for this procedure;
                    ' those two keep the procedure's own text.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        'generazione in automatico della stringa degli errori
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If

            ' Closing happens in the same branch that opened the connection.
            Connessione.Close()
        Else
            ' Connection failure: the code stays 0 and the message comes from Open.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Calls the delete procedure for a second-level solution type, keyed by the organization, its
    ''' first-level parent and its own identifier.
    ''' </summary>
    Friend Sub SPTipoSoluzione2Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid)
        '-------------------------------
        'INIZIALIZZA LE VARIABILI LOCALI
        '-------------------------------
        Dim Connessione As SqlConnection
        ' Reused for the existence query and then for the delete call.
        Dim Comando As SqlCommand
        Dim ErrConnessione As Boolean

        ' The schema key selects the second-level delete procedure, used by name for the lookup,
        ' the execution and the error text.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoSoluzione2Elimina).NomeOggetto

        ' Reset here so that no earlier result is read as belonging to this call.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '----------------
        'CONNESSIONE
        '----------------
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' Open failures are kept as text and stop the method from going further.
        Try
            'apertura della connessione al server
            Connessione.Open()
        Catch Errore As Exception
            'errore : connessione non riuscita
            ErrConnessione = True

            StringaErrore_internal = Errore.Message
        End Try

        If ErrConnessione = False Then
            '----------------
            'RICERCA COMANDO
            '----------------
            StringaSQL_internal = "Select * from Sysobjects" 'tabella che contiene gli oggetti sql server (stored procedures tabelle ecc...)
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is bracketed and qualified with dbo so object_id resolves it in that schema
            ' only.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' Execution errors of the lookup query fall to the catch and set the error flag.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True

                StringaErrore_internal = Errore.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' A returned row means the named object exists in dbo.
                    If .HasRows = True Then
                        '----------------
                        'COMANDO TROVATO
                        '----------------
                        StringaErrore_internal = ""

                        ErroreFunzione_internal = False
                    Else
                        '----------------------
                        'COMANDO NON TROVATO
                        '----------------------
                        ErroreFunzione_internal = True

                        ' Without the procedure the call stops here with the resource message.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The connection can hold one open reader at a time, so it is closed before
                    ' the delete runs.
                    .Close()
                End With
            End If

            '---------------------------
            'AGGANCIO AL COMANDO
            '---------------------------
            If ErroreFunzione_internal = False Then
                Try
                    'comando
                    Comando = New SqlCommand(NomeComando_internal, Connessione)

                    ' From here the command runs as a stored procedure whose parameters are
                    ' matched by name.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    'errore : aggancio del comando non riuscito
                    ErroreFunzione_internal = True

                    StringaErrore_internal = Errore.Message
                End Try
            End If

            If ErroreFunzione_internal = False Then
                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' Output, so the procedure's result code is copied back after execution.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '------------------
                'PARAMETRO DI RISPOSTA
                '------------------
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output string needs this size to bind, and messages are limited to 4000
                ' characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '-------------------------------
                'PARAMETRO DI TESTA DIRITTI\FIDUCIA
                '-------------------------------
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The rights-check switch is sent as a bit, as in every method here.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '-------------------------------
                'PARAMETRI DI INPUT
                '-------------------------------
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The second-level identifier, together with its first-level parent and the
                ' organization, names the row the procedure removes.
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                '-----------------------------------
                'ESECUZIONE DELLA STORED PROCEDURE
                '-----------------------------------
                Try
                    ' The return value of ExecuteNonQuery is ignored; only the output parameters
                    ' are read afterwards.
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    'errore : esecuzione comando non riuscita
                    ErroreFunzione_internal = True

                    ' Code 1001 marks a failed execution and skips the output decoding.
                    NumeroErrore_internal = 1001

                    StringaErrore_internal = Errore.Message
                End Try

                If ErroreFunzione_internal = False Then
                    '-----------------------------------------------------
                    'NUMERO DELL'ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' If @Ritorno cannot be converted to Integer the code becomes -1.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch Errore As Exception
                        NumeroErrore_internal = -1

                        StringaErrore_internal = Errore.Message
                    End Try

                    '-----------------------------------------------------
                    'STRINGA DI ERRORE GENERATO DALL'ELABORAZIONE
                    '-----------------------------------------------------
                    Try
                        ' The procedure's message replaces the field, or becomes empty if it
                        ' cannot be converted.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch Errore As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Success needs a strictly positive code; zero counts as a reported failure.
                    If NumeroErrore_internal > 0 Then
                        'nessun errore
                        ErroreFunzione_internal = False
                    Else
                        'errore : evento previsto
                        ErroreFunzione_internal = True
                    End If

                    ' For example, -2 keeps the procedure's own message, while 4 gets the
                    ' generated description for this procedure and code 4.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        'generazione in automatico della stringa degli errori
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If

            ' The connection opened above is closed once the steps finish.
            Connessione.Close()
        Else
            ' Only a failed Open leads here: the error flag is set and the code stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

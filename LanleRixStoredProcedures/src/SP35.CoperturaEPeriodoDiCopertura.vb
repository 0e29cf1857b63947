' Runs four SQL Server stored procedures, each scoped by organisation, supplier and contract
' identifiers: delete a priority, create or modify a coverage, delete a coverage, and create or
' modify a coverage period. Each method takes the same path: look up the procedure name in
' Schema_internal, open a connection, confirm through sysobjects that the procedure exists, bind
' output and input parameters, execute, then turn the @Ritorno code into ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. Results are not returned but left in these
' shared class fields, so a caller must read them after each call and before the next call on the
' same instance overwrites them.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data

Partial Public Class SP35

    Friend Sub SPPrioritàElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid)

        ' The procedure name comes from the schema by object code, so this method calls whatever
        ' database object the schema maps to SPPrioritàElimina.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPrioritàElimina).NomeOggetto

        'Inizializza la variabile ErroreFunzione a False perchè ancora non ci sono errori
        ErroreFunzione_internal = False

        ' Reset so that a code from an earlier call on this instance does not carry over; it stays
        ' 0 on the connection-failure and existence-check paths.
        NumeroErrore_internal = 0

        ' The connection is created here but opened inside the Try below, so ErroreSQL_label can
        ' leave without closing it.
        Dim Cnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apertura della connessione al Data Base

        Dim CMD As SqlCommand

        ' If Open throws, only the message is kept and control jumps to ErroreSQL_label, which
        ' raises the error flag; NumeroErrore_internal stays 0 in that case.
        Try
            Cnn.Open()
        Catch excp As System.Exception
            StringaErrore_internal = excp.Message
            GoTo ErroreSQL_label
        End Try

        'Verifica se esiste la Stored Procedure su Database
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, and "id = NULL" matches no row, so an empty
        ' result means the procedure is not in this database.
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        CMD = New SqlCommand(StringaSQL_internal, Cnn)
        ' The name is bracket-quoted and given the dbo prefix so object_id resolves it as one
        ' identifier in that schema, and it travels as a parameter rather than inside the SQL
        ' text.
        CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            ' An exception from the check query goes to Error_Handler with NumeroErrore_internal
            ' still 0, so callers can tell it from a missing procedure only by the message.
            TabellaSQL_internal = CMD.ExecuteReader()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message
            GoTo Error_Handler

        End Try

        With TabellaSQL_internal

            ' Only whether a row exists matters; no sysobjects column is read.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            ' The reader must be closed before the stored procedure runs on the same connection,
            ' because SqlClient allows only one open reader per connection unless multiple active
            ' result sets are enabled.
            .Close()
        End With

        ' When the procedure is missing, Error_Handler closes the connection and nothing is
        ' executed; the caller gets the resource message with NumeroErrore_internal at 0.
        If ErroreFunzione_internal Then GoTo Error_Handler

        Try
            ' With CommandType.StoredProcedure the command text is only the procedure name, and
            ' SqlClient binds parameters by name, so the order they are added in need not match
            ' the procedure's declaration.
            CMD = New SqlCommand(NomeComando_internal, Cnn)
            CMD.CommandType = CommandType.StoredProcedure
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message

            GoTo Error_Handler

        End Try

        'Variabile di Ritorno della Stored Procedure
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno is an OUTPUT parameter, not a ReturnValue, so the procedure must assign it
        ' itself; if it never does, the initial 0 is read back and later counts as failure.
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A variable-length output parameter needs an explicit Size for SqlClient to hold the
        ' returned text; 4000 is the largest non-max nvarchar length.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' CMD.Parameters(name) returns the same object just stored in ParametroSQL_internal, so
        ' this sets the value of the newly added parameter.
        CMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        NomeParametroSQL_internal = "@SIDPriorità"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

        ' Any exception from the call, from the server or from SqlClient, becomes code 1001 with
        ' the exception text. The jump skips the code translation below, so
        ' ErroreFunzione_internal stays True even though 1001 is positive.
        Try
            CMD.ExecuteNonQuery()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = excp.Message

            GoTo Error_Handler
        End Try

        Try
            ' If CType cannot convert the @Ritorno value, the code becomes -1. The exception text
            ' set next is then overwritten by the @StringaErrore read below, unless that read
            ' fails too.
            NumeroErrore_internal = CType(CMD.Parameters("@Ritorno").Value, Integer)
        Catch excp As System.Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = excp.Message
        End Try

        Try
            ' Takes the procedure's own message; if the conversion throws, the message becomes
            ' empty instead of keeping earlier text.
            StringaErrore_internal = CType(CMD.Parameters("@StringaErrore").Value, String)
        Catch excp As System.Exception
            StringaErrore_internal = ""
        End Try

        ' Positive codes mean success, zero or negative codes mean failure. For example, @Ritorno
        ' = 1 gives ErroreFunzione_internal False, while @Ritorno = 0 (the untouched initial
        ' value) or -3 gives True.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For every code but -1 and -2, the message is replaced by the text
        ' StringaDescrizioneErrore35 gives for this procedure and code. -2 is never set in this
        ' method, so it can only come from the procedure. For example, @Ritorno = -2 with
        ' @StringaErrore "x" keeps "x", while @Ritorno = 5 replaces it with the looked-up
        ' description.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        ' The normal path closes here and leaves through Exit Sub, so it never falls into the
        ' labels below.
        Cnn.Close()

        ' LABEL USATE PER LA GESTIONE DEGLI ERRORI

        Exit Sub

' Reached only after Open succeeded, so the connection is closed here; flag and message were set
' before the jump.
Error_Handler:

        Cnn.Close()
        ' Errore generico

        Exit Sub

' Reached only when Open failed, so there is no open connection to close.
ErroreSQL_label:

        ' Errore nella connessione al data base
        ErroreFunzione_internal = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Creates or updates the coverage SIDCopertura with a description and a disabled flag. It uses
    ''' the same existence check, parameter binding and code translation as the priority deletion
    ''' above, adding only the two data parameters.
    ''' </summary>
    Friend Sub SPCoperturaCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal DescrizioneCopertura As String, ByVal SwDisabled As Boolean)

        ' The object code differs from the other methods, so this resolves to the coverage
        ' create-or-modify procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCoperturaCreaOModifica).NomeOggetto

        'Inizializza la variabile ErroreFunzione a False perchè ancora non ci sono errori
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        Dim Cnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apertura della connessione al Data Base

        Dim CMD As SqlCommand

        Try
            Cnn.Open()
        Catch excp As System.Exception
            StringaErrore_internal = excp.Message
            ' A connection failure returns with ErroreFunzione_internal True,
            ' NumeroErrore_internal 0 and the Open exception text.
            GoTo ErroreSQL_label
        End Try

        'Verifica se esiste la Stored Procedure su Database
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        CMD = New SqlCommand(StringaSQL_internal, Cnn)
        CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = CMD.ExecuteReader()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message
            GoTo Error_Handler

        End Try

        With TabellaSQL_internal

            ' A name that resolves to no object leaves the resource message
            ' "Procedura_non_disponibile_per_questa_versione" for the caller.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            ' The existence-check reader is closed before a new command is created on the same
            ' connection.
            .Close()
        End With

        If ErroreFunzione_internal Then GoTo Error_Handler

        Try
            CMD = New SqlCommand(NomeComando_internal, Cnn)
            CMD.CommandType = CommandType.StoredProcedure
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message

            GoTo Error_Handler

        End Try

        'Variabile di Ritorno della Stored Procedure
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Same fixed size as in the other methods, so @StringaErrore can return up to 4000
        ' characters.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        NomeParametroSQL_internal = "@SIDCopertura"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

        NomeParametroSQL_internal = "@DescrizioneCopertura"
        ' The description is sent as VarChar with no Size set, so SqlClient takes the size from
        ' the length of the string on each call.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = DescrizioneCopertura

        NomeParametroSQL_internal = "@SwDisabled"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The Boolean is sent as a SQL bit: True becomes 1 and False becomes 0.
        CMD.Parameters(NomeParametroSQL_internal).Value = SwDisabled

        Try
            CMD.ExecuteNonQuery()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            ' As in every method here, the 1001 path bypasses the StringaDescrizioneErrore35
            ' lookup, so the caller sees the raw exception message.
            NumeroErrore_internal = 1001
            StringaErrore_internal = excp.Message

            GoTo Error_Handler
        End Try

        Try
            NumeroErrore_internal = CType(CMD.Parameters("@Ritorno").Value, Integer)
        Catch excp As System.Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = excp.Message
        End Try

        Try
            StringaErrore_internal = CType(CMD.Parameters("@StringaErrore").Value, String)
        Catch excp As System.Exception
            StringaErrore_internal = ""
        End Try

        ' Any positive value counts as success, and the description lookup below still runs for
        ' it, so the message is the catalogue text for that code rather than the procedure's own.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        ' The connection is closed only after both output values have been read, because they come
        ' from the same executed command.
        Cnn.Close()

        ' LABEL USATE PER LA GESTIONE DEGLI ERRORI

        Exit Sub

Error_Handler:

        ' Error_Handler is reached from the check query, a missing procedure, command creation or
        ' execution; each of these set ErroreFunzione_internal True first.
        Cnn.Close()
        ' Errore generico

        Exit Sub

ErroreSQL_label:

        ' Errore nella connessione al data base
        ErroreFunzione_internal = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Deletes the coverage SIDCopertura. Its parameters are those of the coverage create-or-modify
    ''' call without the description and disabled flag, and the outcome lands in the same shared
    ''' fields.
    ''' </summary>
    Friend Sub SPCoperturaElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCoperturaElimina).NomeOggetto

        'Inizializza la variabile ErroreFunzione a False perchè ancora non ci sono errori
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        Dim Cnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apertura della connessione al Data Base

        Dim CMD As SqlCommand

        ' Opening is the first point that can fail; until then nothing has touched the database.
        Try
            Cnn.Open()
        Catch excp As System.Exception
            StringaErrore_internal = excp.Message
            GoTo ErroreSQL_label
        End Try

        'Verifica se esiste la Stored Procedure su Database
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        CMD = New SqlCommand(StringaSQL_internal, Cnn)
        CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = CMD.ExecuteReader()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message
            GoTo Error_Handler

        End Try

        With TabellaSQL_internal

            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            .Close()
        End With

        ' A missing deletion procedure stops here, so no delete runs when the database lacks this
        ' object.
        If ErroreFunzione_internal Then GoTo Error_Handler

        Try
            CMD = New SqlCommand(NomeComando_internal, Cnn)
            CMD.CommandType = CommandType.StoredProcedure
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message

            GoTo Error_Handler

        End Try

        'Variabile di Ritorno della Stored Procedure
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        NomeParametroSQL_internal = "@SIDCopertura"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

        Try
            ' The call runs without an explicit transaction, so whatever the procedure commits
            ' stays committed even if reading its outputs fails afterwards.
            CMD.ExecuteNonQuery()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = excp.Message

            GoTo Error_Handler
        End Try

        Try
            NumeroErrore_internal = CType(CMD.Parameters("@Ritorno").Value, Integer)
        Catch excp As System.Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = excp.Message
        End Try

        Try
            StringaErrore_internal = CType(CMD.Parameters("@StringaErrore").Value, String)
        Catch excp As System.Exception
            StringaErrore_internal = ""
        End Try

        ' The flag is derived only from the code, not from whether @StringaErrore is empty, so a
        ' positive code with a message still counts as success.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        ' Closed before leaving; the stored procedure command needs no further reads.
        Cnn.Close()

        ' LABEL USATE PER LA GESTIONE DEGLI ERRORI

        Exit Sub

Error_Handler:

        Cnn.Close()
        ' Errore generico

        Exit Sub

ErroreSQL_label:

        ' Errore nella connessione al data base
        ErroreFunzione_internal = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Creates or modifies one time window of a coverage: a day-of-week byte plus start and end
    ''' times. No check of the day value or of start before end is made here, so such rules are left
    ''' to the procedure.
    ''' </summary>
    Friend Sub SPPeriodoDiCoperturaCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal GiornoDellaSettimana As Byte, ByVal OraInizio As Date, ByVal OraFine As Date)

        ' The schema lookup gives the coverage-period procedure name; the rest of the flow matches
        ' the other three methods.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPeriodoDiCoperturaCreaOModifica).NomeOggetto

        'Inizializza la variabile ErroreFunzione a False perchè ancora non ci sono errori
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        Dim Cnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apertura della connessione al Data Base

        Dim CMD As SqlCommand

        Try
            Cnn.Open()
        Catch excp As System.Exception
            StringaErrore_internal = excp.Message
            ' The connection string built from NomeServer and NomeDataBase is used as is; a wrong
            ' server or database name surfaces as this Open failure.
            GoTo ErroreSQL_label
        End Try

        'Verifica se esiste la Stored Procedure su Database
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        CMD = New SqlCommand(StringaSQL_internal, Cnn)
        CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = CMD.ExecuteReader()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message
            GoTo Error_Handler

        End Try

        With TabellaSQL_internal

            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If

            .Close()
        End With

        ' If the existence check failed, nothing is sent to the procedure and the caller sees the
        ' resource message.
        If ErroreFunzione_internal Then GoTo Error_Handler

        Try
            CMD = New SqlCommand(NomeComando_internal, Cnn)
            CMD.CommandType = CommandType.StoredProcedure
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = excp.Message

            GoTo Error_Handler

        End Try

        'Variabile di Ritorno della Stored Procedure
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' Here @SIDContratto is added before @SIDFornitore, unlike the other methods; the call
        ' still binds correctly because stored procedure parameters are matched by name.
        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDCopertura"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

        NomeParametroSQL_internal = "@GiornoDellaSettimana"
        ' A Byte maps to TinyInt, so every value from 0 to 255 is passed through; what each value
        ' means is up to the procedure.
        TipoParametroSQL_internal = SqlDbType.TinyInt
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = GiornoDellaSettimana

        NomeParametroSQL_internal = "@OraInizio"
        ' Both times are sent as full DateTime values, date part included. SQL datetime starts in
        ' 1753, so a value such as Date.MinValue fails during ExecuteNonQuery and comes back as
        ' code 1001.
        TipoParametroSQL_internal = SqlDbType.DateTime
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = OraInizio

        NomeParametroSQL_internal = "@OraFine"
        TipoParametroSQL_internal = SqlDbType.DateTime
        ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CMD.Parameters(NomeParametroSQL_internal).Value = OraFine

        Try
            ' Errors raised by the procedure itself reach here as exceptions and are reported as
            ' 1001, not through @Ritorno.
            CMD.ExecuteNonQuery()
        Catch excp As System.Exception

            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = excp.Message

            GoTo Error_Handler
        End Try

        Try
            NumeroErrore_internal = CType(CMD.Parameters("@Ritorno").Value, Integer)
        Catch excp As System.Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = excp.Message
        End Try

        Try
            StringaErrore_internal = CType(CMD.Parameters("@StringaErrore").Value, String)
        Catch excp As System.Exception
            StringaErrore_internal = ""
        End Try

        ' As in the other methods, a positive @Ritorno is the only way to end with
        ' ErroreFunzione_internal False.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            ' The lookup uses NomeComando_internal, so the description table entry depends on both
            ' this procedure's name and the returned code.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        Cnn.Close()

        ' LABEL USATE PER LA GESTIONE DEGLI ERRORI

        Exit Sub

Error_Handler:

        ' Closing here keeps the connection from being left open after a failure at any step past
        ' Open.
        Cnn.Close()
        ' Errore generico

        Exit Sub

' Only the Open failure lands here; the message was already captured before the jump.
ErroreSQL_label:

        ' Errore nella connessione al data base
        ErroreFunzione_internal = True
        Exit Sub

    End Sub
End Class

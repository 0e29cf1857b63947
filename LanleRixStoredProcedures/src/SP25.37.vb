' Each routine opens a SqlConnection built from StringaConnessione and checks Sysobjects that the
' dbo stored procedure named by Schema.OggettoDataBase exists, and calls it only if it does.
' DatabaseNumeroOggettiAggiornabili and DatabaseStringaLicenza run the same procedure with six
' zeroed or empty input/output parameters and differ only in the output they return: @Numero2 as
' an Integer or @Stringa as a String. DatabaseDebug sends one caller string to a different
' procedure. The routines share the class fields ErroreFunzione, NumeroErrore and StringaErrore,
' which each call resets and which callers read afterwards through ErroreProcedura,
' NumeroErroreProcedura and DescrizioneErrore. The next call overwrites these fields, so they must
' be read before then.
Imports System.Data.SqlClient
Partial Public Class SP25

    Friend Function DatabaseNumeroOggettiAggiornabili(ByVal Server As String, ByVal DataBase As String) As Integer

        ' The procedure name is kept in the shared NomeComando field, so the existence check and
        ' the later stored-procedure call both use the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX002).NomeOggetto
        ' The error state is cleared at the start so that a failure left over from an earlier call
        ' cannot make this call look failed. The return value defaults to 0 for every path that
        ' fails.
        ErroreFunzione = False
        NumeroErrore = 0
        DatabaseNumeroOggettiAggiornabili = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        ' If the open fails, the function leaves with ErroreFunzione True and the exception
        ' message, and NumeroErrore stays 0. No connection is open, so nothing needs closing.
        Try
            Connessione.Open()
        Catch Err As Exception
            StringaErrore = Err.Message
            ErroreFunzione = True
            Exit Function
        End Try

        ' object_id turns a qualified name into an object id, so Sysobjects returns a row only
        ' when that object exists. For example, NomeComando "X" is looked up as "[dbo].[X]",
        ' passed as a parameter rather than spliced into the SQL text.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Dim Comando As New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            ' The reader is kept in the shared TabellaSQL field, and the following block inspects
            ' it.
            TabellaSQL = Comando.ExecuteReader()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
        End Try

        ' A row means the procedure exists. No rows sets a resource message and skips the call,
        ' with NumeroErrore left at 0, unlike an execution failure, which sets 1001.
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            ' The reader is closed before the next command runs on the same connection, because
            ' under default settings an open reader blocks further commands on that connection.
            TabellaSQL.Close()
        End If

        If ErroreFunzione = False Then

            Try
                ' Comando is reused for the procedure call, and the existence query command is
                ' dropped.
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Err As Exception
                ErroreFunzione = True
                StringaErrore = Err.Message
                ' The jump goes straight to the Errore label so the opened connection is still
                ' closed.
                GoTo Errore
            End Try

            ' Parameter names must match the procedure's own parameter names. All six parameters
            ' are InputOutput and start at 0 or empty, so each carries a value in and can return
            ' one out.
            NomeParametroSQL = "@Parametro1"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Parametro2"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Stringa"
            TipoParametroSQL = SqlDbType.VarChar
            ' The size of 255 caps how long a string returned through @Stringa can be.
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)

            Comando.Parameters.Item(NomeParametroSQL).Value = ""
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Tipo"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Numero1"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Numero2"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            ' Any failure during execution is recorded with NumeroErrore 1001 and the provider's
            ' message.
            Try
                Comando.ExecuteNonQuery()
            Catch Err As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = Err.Message
            End Try
            If ErroreFunzione = False Then
                NumeroErrore = 0
                ' Output parameter values are available once ExecuteNonQuery returns. Only
                ' @Numero2 is read here, and it is converted implicitly to Integer.
                DatabaseNumeroOggettiAggiornabili = Comando.Parameters("@Numero2").Value
            End If


        End If

' The Errore label is reached both by falling through and by the GoTo, so the connection is closed
' on every path after a successful open.
Errore:

        Connessione.Close()

    End Function

    Friend Function DatabaseStringaLicenza(ByVal Server As String, ByVal DataBase As String) As String

        DatabaseStringaLicenza = ""

        ' This uses the same schema code as DatabaseNumeroOggettiAggiornabili, so both functions
        ' read different outputs of one procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX002).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch Err As Exception
            StringaErrore = Err.Message
            ErroreFunzione = True
            Exit Function
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Dim Comando As New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
        End Try

        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            TabellaSQL.Close()
        End If

        If ErroreFunzione = False Then

            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Err As Exception
                ErroreFunzione = True
                StringaErrore = Err.Message
                GoTo Errore
            End Try

            NomeParametroSQL = "@Parametro1"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Parametro2"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Stringa"
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)

            Comando.Parameters.Item(NomeParametroSQL).Value = ""
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Tipo"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Numero1"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            NomeParametroSQL = "@Numero2"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

            Comando.Parameters.Item(NomeParametroSQL).Value = 0
            Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

            Try
                Comando.ExecuteNonQuery()
            Catch Err As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = Err.Message
            End Try
            If ErroreFunzione = False Then
                NumeroErrore = 0
                ' On success the function returns the @Stringa output, which is at most 255
                ' characters because of the declared parameter size.
                DatabaseStringaLicenza = Comando.Parameters("@Stringa").Value
            End If


        End If

Errore:

        Connessione.Close()

    End Function

    ''' <summary>
    ''' Runs the procedure mapped to LX009 with the caller's text and reports the outcome only
    ''' through the shared error fields.
    ''' </summary>
    Public Sub DatabaseDebug(ByVal Server As String, ByVal DataBase As String, ByVal StringaDebug As String)

        ' The schema code here differs from the one the two functions above use, so this routine
        ' checks for and calls a separate procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX009).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch Err As Exception
            StringaErrore = Err.Message
            ErroreFunzione = True
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Dim Comando As New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()
        Catch Err As Exception
            ErroreFunzione = True
            StringaErrore = Err.Message
        End Try

        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            TabellaSQL.Close()
        End If

        If ErroreFunzione = False Then

            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Err As Exception
                ErroreFunzione = True
                StringaErrore = Err.Message
                GoTo Errore
            End Try

            ' Only one parameter is sent. It keeps the default Input direction, and because no
            ' size is given, ADO.NET infers the size from the assigned value.
            NomeParametroSQL = "@Stringa"
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = StringaDebug

            Try
                Comando.ExecuteNonQuery()
            Catch Err As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = Err.Message
            End Try
            If ErroreFunzione = False Then
                NumeroErrore = 0
                StringaDebug = Comando.Parameters("@Stringa").Value
            End If


        End If

' The connection is closed here both after normal completion and after the GoTo from a failed
' command setup.
Errore:

        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Exposes NumeroChiamataInterno read-only. The field is assigned outside this file.
    ''' </summary>
    Friend ReadOnly Property NumeroChiamata() As Long
        Get
            Return NumeroChiamataInterno
        End Get
    End Property

    ''' <summary>
    ''' Exposes AnnoRiferimentoInterno read-only, so callers cannot change it through this member.
    ''' </summary>
    Friend ReadOnly Property AnnoRiferimento() As Integer
        Get
            Return AnnoRiferimentoInterno
        End Get
    End Property

    ''' <summary>
    ''' After the routines above, this value is 0 on success, on a failed open and when the
    ''' procedure is missing, and 1001 when execution throws.
    ''' </summary>
    Friend ReadOnly Property NumeroErroreProcedura() As Long
        Get
            Return NumeroErrore
        End Get
    End Property

    ''' <summary>
    ''' The setter writes the flag and also clears the number and message, so assigning False fully
    ''' resets the error state, while assigning True leaves a flag with no number or description.
    ''' </summary>
    Friend Property ErroreProcedura() As Boolean
        Get
            Return ErroreFunzione
        End Get

        Set(ByVal Valore As Boolean)
            ErroreFunzione = Valore
            NumeroErrore = 0
            StringaErrore = ""
        End Set

    End Property

    ''' <summary>
    ''' Returns the exception text, the resource message for a missing procedure, or "" after a
    ''' successful existence check.
    ''' </summary>
    Friend ReadOnly Property DescrizioneErrore() As String

        Get
            Return StringaErrore
        End Get

    End Property


End Class

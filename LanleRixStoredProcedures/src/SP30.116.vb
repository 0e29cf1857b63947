' Checks licences and reads the application configuration by calling stored procedures on the SQL
' Server database picked by the server and database arguments. Each function opens its own
' connection. It first queries Sysobjects to confirm that the procedure named in Schema for its
' object code exists, then builds the parameters, runs the procedure and closes the connection
' before returning. The 300 functions pass InputOutput parameters, while the 301 functions and
' LX007 use separate @I_ inputs and @O_ outputs. Error details go into class-level fields
' (ErroreFunzione, StringaErrore, NumeroErrore) that every call resets, so calls on one instance
' overwrite each other's state.
Imports System.Data.SqlClient

Partial Public Class SP30


    Friend Function LX005_LicenzaBrariDex300(ByVal Server As String, ByVal DataBase As String) As Boolean

        'verifica la licenza tramite la stored procedure

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX005).NomeOggetto

        Dim Verifica As Boolean
        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim P_Giorno As Integer
        Dim P_Mese As Integer

        'verifico le licenze
        '** Il valore restituito deve coincidere con il resto della divisione tra l'anno corrente e il divisore (= DIVISORECORRETTO)

        P_Giorno = ((DateTime.Today.Day) * MOLTIPLICATORE) Mod DIVISORE1
        ' Example: on 15 March the day code is 15 times MOLTIPLICATORE reduced modulo DIVISORE1,
        ' and the month code is 3 times MOLTIPLICATORE reduced modulo DIVISORE2. These two codes
        ' are all that this call sends to the procedure.
        P_Mese = ((DateTime.Today.Month) * MOLTIPLICATORE) Mod DIVISORE2

        ' The flag is a shared field, so it is reset here. A True left by an earlier call would
        ' otherwise skip every step below and fail the check.
        ErroreFunzione = False

        ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Licenza As Integer
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ' A connection failure is recorded in a local flag and copied into ErroreFunzione only
            ' in the Else branch below. StringaErrore keeps the exception text for the caller.
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            'controllo se c'è la procedura

            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the bracketed dbo name. Sysobjects returns a row only when that
            ' object exists, so the presence of a row alone tells whether the procedure is
            ' installed.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, ConnessioneDB)
            ' The name travels as a parameter value and is not concatenated into the SQL text. The
            ' brackets let object_id accept names with spaces or reserved words.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' No column is read; only whether a row exists matters. A missing procedure
                    ' stores the resource message for procedures unavailable in this version.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the next command uses the same connection.
                    ' Without MARS, an open reader blocks any further command on it.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)

                    ' With CommandType.StoredProcedure the command text is taken as the procedure
                    ' name from Schema, and the parameters below are bound by name.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    'imposto i parameters
                    NomeParametroSQL = "@Parametro1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = P_Giorno
                    ' InputOutput lets the procedure overwrite @Parametro1. The day code goes in
                    ' and the licence value comes back in the same slot. @Parametro2 is also
                    ' InputOutput, but its returned value is never read.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Parametro2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = P_Mese
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    Try
                        ' ExecuteNonQuery is enough because the answer comes back through a
                        ' parameter, not a result set.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then

                        ' If the procedure does not assign @Parametro1, its Value still holds the
                        ' day code that was sent. That value is then compared like any answer.
                        Licenza = CInt(Comando.Parameters("@Parametro1").Value)

                    End If
                End If
            End If

            ' Reached after every successful Open, so the connection is closed even when the
            ' procedure is missing or execution failed.
            ConnessioneDB.Close()

        Else
            ErroreFunzione = True
        End If

        If ErroreFunzione = True Then
            ' Replaces the default 0 on every failure path. When the year product is non-negative,
            ' Mod gives zero or more, so -1 cannot match.
            Licenza = -1
        End If

        ' The target depends only on the year. The same expected value holds all year, while the
        ' day and month codes sent change daily, and the call passes only when the procedure
        ' produces that year-based figure.
        If Licenza = ((DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
            Verifica = True
        Else
            Verifica = False
        End If

        ' Assigning to the function name sets the return value.
        LX005_LicenzaBrariDex300 = Verifica

    End Function
    Friend Function LX005_LicenzaBrariDex301(ByVal Server As String, ByVal DataBase As String) As Boolean

        'verifica la licenza tramite la stored procedure

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX005).NomeOggetto

        Dim Verifica As Boolean
        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim P_Giorno As Integer
        Dim P_Mese As Integer

        'verifico le licenze
        '** Il valore restituito deve coincidere con il resto della divisione tra l'anno corrente e il divisore (= DIVISORECORRETTO)

        P_Giorno = ((DateTime.Today.Day) * MOLTIPLICATORE) Mod DIVISORE1
        P_Mese = ((DateTime.Today.Month) * MOLTIPLICATORE) Mod DIVISORE2

        ' Reset for the same reason as in the 300 variant: a stale True from a previous call would
        ' bypass every step and fail the check.
        ErroreFunzione = False

        ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Licenza As Integer
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            'controllo se c'è la procedura

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, ConnessioneDB)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)

                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    'imposto i parameters
                    NomeParametroSQL = "@I_P1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = P_Giorno
                    ' A pure input: unlike the 300 variant, nothing is read back from @I_P1, so
                    ' the day code sent cannot be taken for the answer.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@I_P2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = P_Mese
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@O_P3"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' No Value is set on an Output parameter. The procedure must assign it, or
                    ' Value comes back as DBNull after execution.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then

                        ' The licence value is taken from @O_P3 alone and then checked against the
                        ' year-based target below.
                        Licenza = CInt(Comando.Parameters("@O_P3").Value)

                    End If
                End If
            End If

            ConnessioneDB.Close()

        Else
            ErroreFunzione = True
        End If

        If ErroreFunzione = True Then
            ' As in the 300 variant, every error path reaches the comparison with -1 instead of
            ' whatever the output held.
            Licenza = -1
        End If

        If Licenza = ((DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
            Verifica = True
        Else
            Verifica = False
        End If

        LX005_LicenzaBrariDex301 = Verifica

    End Function

    ''' <summary>
    ''' Same scheme as LX005_LicenzaBrariDex301, run against the procedure registered for LX007.
    ''' </summary>
    Friend Function LX007_LicenzaDormeNix(ByVal Server As String, ByVal DataBase As String) As Boolean

        'verifica la licenza tramite la stored procedure

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX007).NomeOggetto

        Dim Verifica As Boolean
        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim P_Giorno As Integer
        Dim P_Mese As Integer

        'verifico le licenze
        '** Il valore restituito deve coincidere con il resto della divisione tra l'anno corrente e il divisore (= DIVISORECORRETTO)

        P_Giorno = ((DateTime.Today.Day) * MOLTIPLICATORE) Mod DIVISORE1
        P_Mese = ((DateTime.Today.Month) * MOLTIPLICATORE) Mod DIVISORE2

        ' The shared flag is cleared so that this check does not inherit the outcome of an earlier
        ' licence or configuration call.
        ErroreFunzione = False

        ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Licenza As Integer
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            'controllo se c'è la procedura

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, ConnessioneDB)
            ' The existence check uses the name registered for LX007 in Schema, so a database
            ' lacking that procedure fails here with the version message.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)

                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    'imposto i parameters
                    NomeParametroSQL = "@I_P1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = P_Giorno
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@I_P2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = P_Mese
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@O_P3"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Same three-parameter layout as the 301 licence function: two input codes and
                    ' one output that carries the answer.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then

                        ' Only this output decides the result. The input codes are not read back.
                        Licenza = CInt(Comando.Parameters("@O_P3").Value)

                    End If
                End If
            End If

            ConnessioneDB.Close()

        Else
            ErroreFunzione = True
        End If

        If ErroreFunzione = True Then
            Licenza = -1
        End If

        ' The target comes from the same year formula as the LX005 checks, so every licence
        ' function here expects one shared yearly value.
        If Licenza = ((DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
            Verifica = True
        Else
            Verifica = False
        End If

        LX007_LicenzaDormeNix = Verifica

    End Function

    Friend Function LX002_DatabaseLeggiConfigurazioneApplicazione300(ByVal Server As String, ByVal DataBase As String) As ConfigurazioneLanleRix

        'estrae dal database il tipo di configurazione (Demo, SmallBusiness, Standard, Enterprise)

        Dim ConnessioneDB As SqlConnection
        ' Comando serves the existence check and then the procedure; ComandoSQL serves the
        ' follow-up table read in the demo case.
        Dim Comando As SqlCommand, ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Risposta is left unassigned on error paths, so the function then returns the
        ' enumeration's zero value unless a Case below sets it.
        Dim Risposta As ConfigurazioneLanleRix
        Dim TipoConfigurazione As Integer

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

        ErroreFunzione = False

        ' NumeroErrore stays 0 for connection and lookup failures; only a failed execution sets
        ' 1001.
        NumeroErrore = 0

        ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            'controllo se c'è la procedura

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, ConnessioneDB)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)

                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    'imposto i parameters
                    NomeParametroSQL = "@Parametro1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' All six parameters are sent as zero or an empty string and declared
                    ' InputOutput so the procedure's writes come back. Only @Tipo is read
                    ' afterwards.
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Parametro2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Stringa"
                    TipoParametroSQL = SqlDbType.VarChar
                    ' The size of 255 caps the length of the string the procedure can return in
                    ' @Stringa.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
                    Comando.Parameters(NomeParametroSQL).Value = ""
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Tipo"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Numero1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Numero2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' The code 1001 sets an execution failure apart from the other errors,
                        ' which leave NumeroErrore at 0.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = 0
                        TipoConfigurazione = CInt(Comando.Parameters("@Tipo").Value)

                        ' A tier outside 0 to 3 matches no Case. Risposta then keeps its zero
                        ' default while ErroreFunzione stays False.
                        Select Case TipoConfigurazione
                            Case 0 ' Demo
                                ' Set before the table read, so if that read fails or finds no
                                ' rows the result is still DEMO, with the error flag raised.
                                Risposta = ConfigurazioneLanleRix.DEMO

                                'stored ok
                                'leggo il valore della tabella

                                StringaSQL = "Select EmulazioneDemo from Configurazione"

                                ' This runs on the same open connection. The existence-check
                                ' reader was closed earlier, which is what lets this command
                                ' execute.
                                ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
                                Try
                                    TabellaSQL = ComandoSQL.ExecuteReader()
                                Catch ex As Exception
                                    ErroreFunzione = True
                                    StringaErrore = ex.Message
                                End Try
                                If ErroreFunzione = False Then
                                    With TabellaSQL
                                        If .HasRows = True Then
                                            .Read()
                                            ' Only the first row is used. GetByte needs the column
                                            ' to come back as a single byte (tinyint), and the
                                            ' byte is cast straight to the enumeration. A stored
                                            ' value equal to a member's underlying number yields
                                            ' that member; any other value still casts without
                                            ' error.
                                            Risposta = CType(.GetByte(0), ConfigurazioneLanleRix)
                                        Else
                                            StringaErrore = My.Resources.La_tabella_Configurazione_non_ha_record
                                            ErroreFunzione = True
                                        End If

                                        ' The reader is closed before the connection is closed
                                        ' below.
                                        .Close()
                                    End With
                                End If

                            Case 1 ' Small Business
                                'stored ok
                                Risposta = ConfigurazioneLanleRix.SMALLBUSINESS
                            Case 2 ' Standard
                                'stored ok
                                Risposta = ConfigurazioneLanleRix.STANDARD
                            Case 3 ' Enterprise
                                'stored ok
                                Risposta = ConfigurazioneLanleRix.ENTERPRISE
                        End Select
                    End If


                End If
            End If

            ConnessioneDB.Close()

        Else
            ' On a connection failure NumeroErrore stays 0 and the zero default is returned.
            ErroreFunzione = True
        End If

        ' The caller must check ErroreFunzione to tell a real result from a fallback, because the
        ' returned value alone does not show an error.
        Return Risposta

    End Function
    Friend Function LX002_DatabaseLeggiConfigurazioneApplicazione301(ByVal Server As String, ByVal DataBase As String) As ConfigurazioneLanleRix

        'estrae dal database il tipo di configurazione (Demo, SmallBusiness, Standard, Enterprise)

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand, ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim Risposta As ConfigurazioneLanleRix
        Dim TipoConfigurazione As Integer

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            'controllo se c'è la procedura

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, ConnessioneDB)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)

                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    'imposto i parameters
                    NomeParametroSQL = "@I_P1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' Both inputs are fixed at 0; the call carries no day or month codes.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@I_P2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@O_P3"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P4"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
                    ' A VarChar output needs an explicit size, otherwise the provider cannot
                    ' return a string value. 255 matches the @Stringa slot of the 300 version.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P5"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P6"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P7"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = 0
                        ' @O_P5 holds the tier, in the position of @Tipo in the 300 version.
                        ' @O_P3, @O_P4, @O_P6 and @O_P7 are returned but not read.
                        TipoConfigurazione = CInt(Comando.Parameters("@O_P5").Value)

                        Select Case TipoConfigurazione
                            Case 0 ' Demo
                                Risposta = ConfigurazioneLanleRix.DEMO

                                'stored ok
                                'leggo il valore della tabella

                                StringaSQL = "Select EmulazioneDemo from Configurazione"

                                ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
                                Try
                                    TabellaSQL = ComandoSQL.ExecuteReader()
                                Catch ex As Exception
                                    ErroreFunzione = True
                                    StringaErrore = ex.Message
                                End Try
                                If ErroreFunzione = False Then
                                    With TabellaSQL
                                        If .HasRows = True Then
                                            .Read()
                                            ' As in the 300 version, the first row's byte replaces
                                            ' DEMO. With no rows, or if the read fails, DEMO
                                            ' remains and the error flag is set.
                                            Risposta = CType(.GetByte(0), ConfigurazioneLanleRix)
                                        Else
                                            StringaErrore = My.Resources.La_tabella_Configurazione_non_ha_record
                                            ErroreFunzione = True
                                        End If

                                        .Close()
                                    End With
                                End If

                            Case 1 ' Small Business
                                'stored ok
                                Risposta = ConfigurazioneLanleRix.SMALLBUSINESS
                            Case 2 ' Standard
                                'stored ok
                                Risposta = ConfigurazioneLanleRix.STANDARD
                            Case 3 ' Enterprise
                                'stored ok
                                Risposta = ConfigurazioneLanleRix.ENTERPRISE
                        End Select
                    End If


                End If
            End If

            ConnessioneDB.Close()

        Else
            ErroreFunzione = True
        End If

        ' Returns the enumeration's zero value when no step assigned Risposta; ErroreFunzione and
        ' NumeroErrore tell the caller which path was taken.
        Return Risposta

    End Function

End Class

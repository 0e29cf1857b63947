' Removes an operator from a support group, and runs five license checks that each end in a True
' or False answer, all through the same flow. Each method takes a procedure name from
' Schema.OggettoDataBase and opens a SqlConnection built by StringaConnessione. It then confirms
' through sysobjects that the dbo procedure exists, calls it as a stored procedure, and closes the
' connection. The delete maps the procedure's return code onto ErroreFunzione, NumeroErrore and
' StringaErrore. Each check sends day- and month-derived values and compares the reply with a
' year-derived value. Every method writes shared instance fields such as NomeComando, StringaSQL,
' TabellaSQL and ParametroSQL, so calls on one instance must not overlap.
Option Explicit On

Imports System

Partial Public Class SP30

  ''' <summary>
  ''' Deletes an operator from a support group of an organisation through the procedure registered
  ''' as SPOperatoreElimina. The outcome is left in ErroreFunzione, NumeroErrore and StringaErrore.
  ''' These are instance fields, so concurrent calls on one instance overwrite each other's results.
  ''' </summary>
  Friend Sub SPOperatoreElimina303(Server As String,
                                   DataBase As String,
                                   Organizzazione As System.Guid,
                                   GruppoSupporto As System.Guid,
                                   Operatore As System.Guid)

    ' NomeComando is set first because the existence check, the stored procedure command and the
    ' StringaDescrizioneErrore30 lookup all read it. Any later method of this class run on the
    ' same instance overwrites it.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOperatoreElimina).NomeOggetto

    ' NumeroErrore is reset here. When the connection cannot be opened it stays 0, and only
    ' ErroreFunzione and StringaErrore report the failure.
    ErroreFunzione = False
    NumeroErrore = 0

    ' The connection is built outside any Try. If StringaConnessione returns a string that
    ' SqlConnection cannot parse, the constructor's exception reaches the caller, not
    ' StringaErrore.
    Dim SQLConnessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim SQLCommand As SqlClient.SqlCommand
    ' A VB Boolean starts False, so Errore becomes True only in the Catch below.
    Dim Errore As Boolean

    Try
      SQLConnessione.Open()
    Catch ex As Exception
      ' Errore is local and covers only Open. The Else branch at the end maps it onto
      ' ErroreFunzione.
      Errore = True
      StringaErrore = ex.Message
    End Try

    ' From here on, each stage runs only while ErroreFunzione is False. The first failure's
    ' message is therefore the one left in StringaErrore, because no later stage runs to overwrite
    ' it.
    If Errore = False Then

      ' Confirms that the procedure exists in this database before calling it. A database without
      ' it yields the "not available for this version" resource message instead of a SQL error.
      StringaSQL = "Select * from Sysobjects"
      ' When object_id finds no such object it returns NULL, and the where clause matches no row.
      ' The name travels as a parameter value, not as part of the SQL text.
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      ' The reader is kept in the instance field TabellaSQL, which the other methods here also
      ' reuse.
      SQLCommand = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
      ' object_id resolves the bracketed dbo name only, so a procedure under another schema counts
      ' as missing.
      SQLCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = SQLCommand.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If ErroreFunzione = False Then
        With TabellaSQL
          ' HasRows is tested without reading any row, because one matching row in sysobjects is
          ' enough to prove the procedure exists.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            ' StringaErrore gets a localised resource text here, while the caught exceptions
            ' elsewhere leave the raw provider message.
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the next command runs on this connection. Without
          ' multiple active result sets, a connection allows only one open reader.
          .Close()
        End With
      End If

      If ErroreFunzione = False Then

        Try
          ' Reassigning SQLCommand drops the existence-check command. The new command runs on the
          ' same open connection, which is free because the reader was closed above.
          SQLCommand = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

          ' With CommandType.StoredProcedure, SqlClient passes parameters by name, so the order of
          ' these Add calls does not have to follow the procedure's declaration.
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' 4000 is the largest fixed NVARCHAR length. An output string parameter without a Size
          ' is rejected by ADO.NET at execution.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Parameters(NomeParametroSQL) fetches the parameter just added, the same object held in
          ' ParametroSQL. The three Guids are sent unchanged, and the procedure decides whether
          ' the organisation, group and operator match.
          SQLCommand.Parameters(NomeParametroSQL).Value = Organizzazione

          NomeParametroSQL = "@SIDGruppoSupporto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = GruppoSupporto

          NomeParametroSQL = "@SIDOperatore"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Operatore

          Try
            SQLCommand.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks a failure raised on the client during execution. The block below is
            ' skipped, so the exception message stays in StringaErrore.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If ErroreFunzione = False Then

            ' CInt on a DBNull value throws, and this line sits outside any Try. If the procedure
            ' leaves @Ritorno NULL, the exception therefore reaches the caller.
            NumeroErrore = CInt(SQLCommand.Parameters("@Ritorno").Value)
            Try
              ' A NULL @StringaErrore makes CStr throw, so an empty message is used instead.
              StringaErrore = CStr(SQLCommand.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore = ""
            End Try
            ' A positive @Ritorno means success. Zero or a negative value means failure.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' Codes -1 and -2 keep the text the procedure returned in @StringaErrore. Every other
            ' code, successful ones included, is replaced by the description from
            ' StringaDescrizioneErrore30.
            If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
              ' Worked case: if @Ritorno is 1, ErroreFunzione is False and StringaErrore becomes
              ' StringaDescrizioneErrore30(NomeComando, 1). If it is -1, ErroreFunzione is True
              ' and the procedure's own text stays. If it is 0, ErroreFunzione is True and the
              ' text comes from the lookup.
              StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If

          End If
        End If

      End If

      ' Every caught exception above only sets flags, so each handled failure inside this branch
      ' still reaches this Close.
      SQLConnessione.Close()
    Else
      ErroreFunzione = True
    End If

  End Sub

  ''' <summary>
  ''' Returns True only when the database answers today's date-based challenge with the expected
  ''' value. Any error gives False.
  ''' </summary>
  Friend Function LX002_LicenzaLanleRix300(Server As String, DataBase As String) As Boolean

    ' LX002_LicenzaLanleRix301 reads the same code LX002, so both variants call one procedure name
    ' and differ only in the parameters they bind.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

    ' ValoreRitorno starts at 0 and changes only when the call succeeds or a failure forces -1.
    Dim ValoreRitorno As Integer
    Dim SQLConnessione As SqlClient.SqlConnection
    Dim SQLCommand As SqlClient.SqlCommand
    Dim Errore As Boolean
    Dim PIVA1 As Integer

    ' PIVA1 is (Day * MOLTIPLICATORE) Mod DIVISORE1, since Mod binds looser than *; on the 15th it
    ' is (15 * MOLTIPLICATORE) Mod DIVISORE1. DIVISORE1 and DIVISORE2 must be nonzero and the
    ' product must fit in Integer, or this line throws outside every Try.
    PIVA1 = System.DateTime.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    ' PIVA2 uses the same formula with the month and DIVISORE2; in March it is (3 *
    ' MOLTIPLICATORE) Mod DIVISORE2. Both values are computed once, before connecting, so the
    ' challenge uses the date at the start of the call.
    Dim PIVA2 As Integer = System.DateTime.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ' Only ErroreFunzione is reset. No license check writes NumeroErrore, so it keeps whatever
    ' value the last SPOperatoreElimina303 call left.
    ErroreFunzione = False
    SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      SQLConnessione.Open()
    Catch ex As Exception
      Errore = True
      StringaErrore = ex.Message
    End Try

    ' This runs the same sysobjects existence check as SPOperatoreElimina303. A missing procedure
    ' sets ErroreFunzione and so ends in a False result.
    If Errore = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      SQLCommand = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
      SQLCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = SQLCommand.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows Then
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
          SQLCommand = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

          ' This variant passes the challenge in @Parametro1 and @Parametro2 as InputOutput and
          ' reads the answer back from @Parametro1. LX002_LicenzaLanleRix301 calls the same procedure
          ' name with @I_P1, @I_P2 and @O_P3. The names must match the procedure's declared
          ' parameters, otherwise ExecuteNonQuery fails and the check returns False.
          NomeParametroSQL = "@Parametro1"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' PIVA1 goes in as the input half of @Parametro1. After execution, the procedure's
          ' output replaces it in the same parameter.
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA1
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Parametro2"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA2
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          ' @Stringa, @Tipo, @Numero1 and @Numero2 carry only fixed starting values, an empty
          ' string and zeros, so that the call supplies the full parameter list this variant
          ' expects.
          NomeParametroSQL = "@Stringa"
          TipoParametroSQL = SqlDbType.VarChar
          ' This Add overload sets Size to 255 at once, which an InputOutput VarChar needs so the
          ' provider can size the returned string.
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
          SQLCommand.Parameters(NomeParametroSQL).Value = ""
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Tipo"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = 0
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Numero1"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = 0
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Numero2"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = 0
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          Try
            SQLCommand.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
          End Try

          If ErroreFunzione = False Then
            ' @Parametro1 now holds the value written by the procedure, not PIVA1. The other
            ' InputOutput values are not read.
            ValoreRitorno = CInt(SQLCommand.Parameters("@Parametro1").Value)
          End If

        End If
      End If

      SQLConnessione.Close()
    Else
      ' The connection failed to open. ErroreFunzione is set here so that the -1 rule below
      ' applies.
      ErroreFunzione = True
    End If

    ' Any failure (connection, missing procedure, execution) forces -1, so the function reports
    ' False rather than judging a partial call.
    If ErroreFunzione = True Then
      ValoreRitorno = -1
    End If

    ' The database must answer with (Year * MOLTIPLICATORE) Mod DIVISORECORRETTO for the client's
    ' local date. Today is read again here, so a call that crosses midnight on the last day of the
    ' year compares against the next year and returns False. With a nonnegative product the
    ' expected value is never negative, so the -1 set on failure never matches.
    If ValoreRitorno = ((System.DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
      ' Assigning to the function name sets the return value. Exit Function is not needed because
      ' the End Function follows directly.
      LX002_LicenzaLanleRix300 = True
    Else
      LX002_LicenzaLanleRix300 = False
    End If

  End Function

  Friend Function LX002_LicenzaLanleRix301(Server As String, DataBase As String) As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

    Dim ValoreRitorno As Integer
    Dim SQLConnessione As SqlClient.SqlConnection
    Dim SQLCommand As SqlClient.SqlCommand
    Dim Errore As Boolean
    Dim PIVA1 As Integer

    PIVA1 = System.DateTime.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    Dim PIVA2 As Integer = System.DateTime.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ' As in the other checks, a failure at any stage leaves its message in StringaErrore and makes
    ' the function return False.
    ErroreFunzione = False
    SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      SQLConnessione.Open()
    Catch ex As Exception
      Errore = True
      StringaErrore = ex.Message
    End Try

    If Errore = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      SQLCommand = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
      SQLCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = SQLCommand.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows Then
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
          SQLCommand = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

          ' @I_P1 and @I_P2 are Input only, so the values sent stay unchanged after the call.
          ' Unlike the InputOutput variant, the answer comes from a separate parameter.
          NomeParametroSQL = "@I_P1"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA1
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@I_P2"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA2
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@O_P3"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' No Value is assigned, because an Output parameter only receives a value. If the
          ' procedure never sets it, its Value after execution is DBNull.
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P4"
          TipoParametroSQL = SqlDbType.VarChar
          ' Variable-length output parameters need an explicit Size. 255 caps the string the
          ' procedure can return.
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P5"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P6"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P7"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          Try
            SQLCommand.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
          End Try

          If ErroreFunzione = False Then
            ' Only @O_P3 is compared. @O_P4 to @O_P7 are bound, but their values are ignored.
            ValoreRitorno = CInt(SQLCommand.Parameters("@O_P3").Value)
          End If

        End If
      End If

      SQLConnessione.Close()
    Else
      ErroreFunzione = True
    End If

    ' When any stage fails, -1 replaces ValoreRitorno, just as in the other checks.
    If ErroreFunzione = True Then
      ValoreRitorno = -1
    End If

    ' Today is read again for the year. A successful reply must therefore match the client's local
    ' year when the call ends, not when it started.
    If ValoreRitorno = ((System.DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
      LX002_LicenzaLanleRix301 = True
    Else
      LX002_LicenzaLanleRix301 = False
    End If

  End Function

  Friend Function LX003_LicenzaLanleRixWeb(Server As String, DataBase As String) As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX003).NomeOggetto

    Dim ValoreRitorno As Integer
    Dim SQLConnessione As SqlClient.SqlConnection
    Dim SQLCommand As SqlClient.SqlCommand
    Dim Errore As Boolean
    Dim PIVA1 As Integer

    ' The inputs use the same formulas as every other check, so on a given day all five checks
    ' send identical values.
    PIVA1 = System.DateTime.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    Dim PIVA2 As Integer = System.DateTime.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ErroreFunzione = False
    SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      SQLConnessione.Open()
    Catch ex As Exception
      Errore = True
      StringaErrore = ex.Message
    End Try

    If Errore = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      SQLCommand = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
      SQLCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = SQLCommand.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows Then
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
          SQLCommand = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

          NomeParametroSQL = "@I_P1"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA1
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@I_P2"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA2
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@O_P3"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          Try
            SQLCommand.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
          End Try

          If ErroreFunzione = False Then
            ' CInt on a DBNull @O_P3 throws outside any Try. If the procedure returns no value
            ' here, the exception reaches the caller.
            ValoreRitorno = CInt(SQLCommand.Parameters("@O_P3").Value)
          End If

        End If
      End If

      SQLConnessione.Close()
    Else
      ErroreFunzione = True
    End If

    If ErroreFunzione = True Then
      ValoreRitorno = -1
    End If

    ' The expected value depends only on the year. Within one year, every successful reply must be
    ' the same number, whatever day and month were sent.
    If ValoreRitorno = ((System.DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
      LX003_LicenzaLanleRixWeb = True
    Else
      LX003_LicenzaLanleRixWeb = False
    End If

  End Function

  Friend Function LX004_LicenzaLanleRixCon300(Server As String, DataBase As String) As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX004).NomeOggetto

    Dim ValoreRitorno As Integer
    Dim SQLConnessione As SqlClient.SqlConnection
    Dim SQLCommand As SqlClient.SqlCommand
    Dim Errore As Boolean
    Dim PIVA1 As Integer

    PIVA1 = System.DateTime.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    Dim PIVA2 As Integer = System.DateTime.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ErroreFunzione = False
    SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      SQLConnessione.Open()
    Catch ex As Exception
      Errore = True
      StringaErrore = ex.Message
    End Try

    If Errore = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      SQLCommand = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
      SQLCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = SQLCommand.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows Then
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
          SQLCommand = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

          ' Only these two parameters are bound, so the procedure named by LX004 must not require
          ' any others for this variant to succeed.
          NomeParametroSQL = "@Parametro1"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA1
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Parametro2"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA2
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          Try
            SQLCommand.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
          End Try

          If ErroreFunzione = False Then
            ' The value read is the procedure's output in @Parametro1, which replaces the PIVA1
            ' sent in. If the procedure leaves the parameter unchanged, the value compared is
            ' PIVA1.
            ValoreRitorno = CInt(SQLCommand.Parameters("@Parametro1").Value)
          End If

        End If
      End If

      SQLConnessione.Close()
    Else
      ErroreFunzione = True
    End If

    If ErroreFunzione = True Then
      ValoreRitorno = -1
    End If

    ' The same year-derived comparison applies. Any failure above has already forced -1, so the
    ' result is False.
    If ValoreRitorno = ((System.DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
      LX004_LicenzaLanleRixCon300 = True
    Else
      LX004_LicenzaLanleRixCon300 = False
    End If

  End Function

  Friend Function LX004_LicenzaLanleRixCon301(Server As String, DataBase As String) As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX004).NomeOggetto

    Dim ValoreRitorno As Integer
    Dim SQLConnessione As SqlClient.SqlConnection
    Dim SQLCommand As SqlClient.SqlCommand
    Dim Errore As Boolean
    Dim PIVA1 As Integer

    PIVA1 = System.DateTime.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    Dim PIVA2 As Integer = System.DateTime.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ErroreFunzione = False
    SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      SQLConnessione.Open()
    Catch ex As Exception
      Errore = True
      StringaErrore = ex.Message
    End Try

    If Errore = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      SQLCommand = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
      SQLCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = SQLCommand.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows Then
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
          SQLCommand = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

          NomeParametroSQL = "@I_P1"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA1
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@I_P2"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = PIVA2
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@O_P3"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' @O_P3 has no starting Value. Its Value after execution is whatever the procedure sets,
          ' or DBNull if it sets nothing.
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          Try
            SQLCommand.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
          End Try

          If ErroreFunzione = False Then
            ValoreRitorno = CInt(SQLCommand.Parameters("@O_P3").Value)
          End If

        End If
      End If

      SQLConnessione.Close()
    Else
      ErroreFunzione = True
    End If

    If ErroreFunzione = True Then
      ValoreRitorno = -1
    End If

    ' The method returns True only when the call succeeded and the reply matches (Year *
    ' MOLTIPLICATORE) Mod DIVISORECORRETTO for the current local year.
    If ValoreRitorno = ((System.DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
      LX004_LicenzaLanleRixCon301 = True
    Else
      LX004_LicenzaLanleRixCon301 = False
    End If

  End Function

End Class

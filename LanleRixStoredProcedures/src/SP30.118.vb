' Reads values from one SQL Server stored procedure, the database object registered under
' CodiceOggetto30.LX002, using two parameter layouts: the 300 methods bind six named InputOutput
' parameters, while the 301 methods bind two inputs and five outputs. Each of the five functions
' opens its own connection from Server and DataBase, checks through sysobjects that the procedure
' exists in dbo, then runs it and returns one of its parameters. Results are reported through
' class-level state shared with the rest of SP30: ErroreFunzione, NumeroErrore and StringaErrore
' are reset at the start of every call and read back through the properties at the end. Callers
' must read those properties before making the next call. On any failure the integer functions
' return 0 and the string functions return an empty string.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class SP30

  Friend Function LX002_NumeroOggetti301(ByVal Server As String, ByVal DataBase As String) As Integer

    ' NomeComando is a shared field, set here so the existence check and the procedure call below
    ' both use the same object name.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

    ' Clearing the shared error state first keeps an earlier call's failure from leaking into this
    ' one; every later step tests ErroreFunzione to decide whether to go on.
    ErroreFunzione = False
    NumeroErrore = 0

    ' The connection belongs to this call alone and is closed only on the branch where Open
    ' succeeded.
    Dim ConnessioneADO As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim ComandoADO As SqlClient.SqlCommand

    Dim ErroreConnessione As Boolean

    ' A failed Open is caught rather than thrown. Its message goes into StringaErrore, and the
    ' Else branch at the end raises ErroreFunzione while NumeroErrore stays 0.
    Try
      ConnessioneADO.Open()
    Catch Errore As Exception
      ErroreConnessione = True
      StringaErrore = Errore.Message
    End Try

    If ErroreConnessione = False Then

      ' object_id returns NULL for an unknown name, so the WHERE clause matches no row. A missing
      ' procedure therefore shows up as an empty result rather than as an exception.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      ComandoADO = New SqlClient.SqlCommand(StringaSQL, ConnessioneADO)
      ' Wrapping the name as [dbo].[name] makes it resolve in the dbo schema. Passing it as a
      ' parameter keeps the name out of the SQL text.
      ComandoADO.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

      Try
        TabellaSQL = ComandoADO.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try

      If ErroreFunzione = False Then

        With TabellaSQL

          ' Example: if the database lacks the procedure, HasRows is False, so ErroreFunzione
          ' becomes True and StringaErrore gets the resource text. NumeroErrore stays 0 and the
          ' function returns 0.
          If .HasRows = True Then

            StringaErrore = ""

            ErroreFunzione = False

          Else

            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

          End If

          ' The reader has to be closed before the stored procedure runs on the same connection,
          ' because a connection allows only one open reader unless MARS is enabled.
          .Close()

        End With

      End If

      If ErroreFunzione = False Then

        Try
          ' The existence-check command is replaced, but the connection is reused. With
          ' CommandType.StoredProcedure, NomeComando is sent as a procedure name and the
          ' parameters are bound by name.
          ComandoADO = New SqlClient.SqlCommand(NomeComando, ConnessioneADO)
          ComandoADO.CommandType = CommandType.StoredProcedure

        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try

        If ErroreFunzione = False Then

          ' In the 301 layout, @I_P1 and @I_P2 are inputs fixed at 0, and @O_P3 to @O_P7 are
          ' outputs that send no value in.
          NomeParametroSQL = "@I_P1"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@I_P2"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@O_P3"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P4"
          TipoParametroSQL = SqlDbType.VarChar

          ' A variable-length output parameter needs an explicit Size; 255 is the longest text the
          ' server can hand back through @O_P4.
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P5"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P6"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P7"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          Try

            ComandoADO.ExecuteNonQuery()

          Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
          End Try

          Try

            ComandoADO.ExecuteNonQuery()

          Catch Errore As Exception
            ErroreFunzione = True
            ' Within this file, 1001 is the only nonzero error number, and it is set only when
            ' executing the stored procedure throws. Connection and lookup failures leave
            ' NumeroErrore at 0.
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try

          If ErroreFunzione = False Then

            NumeroErrore = 0

            ' Only @O_P6 is read back. Option Strict Off lets the Object held in Value convert to
            ' Integer implicitly at run time.
            LX002_NumeroOggetti301 = ComandoADO.Parameters("@O_P6").Value

          End If

        End If

      End If

      ' This Close covers every path after a successful Open, including the ones where the lookup
      ' or the procedure call failed.
      ConnessioneADO.Close()

    Else

      ' The exception message was already stored in the Catch after Open, so only the flag is
      ' raised here.
      ErroreFunzione = True

    End If

  End Function

  Friend Function LX002_NumeroOggettiAggiornabili300(ByVal Server As String, ByVal DataBase As String) As Integer

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneADO As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim ComandoADO As SqlClient.SqlCommand

    Dim ErroreConnessione As Boolean

    Try
      ConnessioneADO.Open()
    Catch Errore As Exception
      ErroreConnessione = True
      StringaErrore = Errore.Message
    End Try

    If ErroreConnessione = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      ComandoADO = New SqlClient.SqlCommand(StringaSQL, ConnessioneADO)
      ComandoADO.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

      Try
        TabellaSQL = ComandoADO.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try

      If ErroreFunzione = False Then

        With TabellaSQL

          ' Any row at all counts as proof of existence; the row's contents are never read.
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
          ' The procedure name is the same one checked above, so the 300 and 301 methods differ
          ' only in the parameters they bind.
          ComandoADO = New SqlClient.SqlCommand(NomeComando, ConnessioneADO)
          ComandoADO.CommandType = CommandType.StoredProcedure

        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try

        If ErroreFunzione = False Then

          ' The 300 layout binds six InputOutput parameters. Each is seeded with 0 or an empty
          ' string, because an InputOutput parameter sends its value to the server as well as
          ' receiving one back.
          NomeParametroSQL = "@Parametro1"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Parametro2"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Stringa"
          TipoParametroSQL = SqlDbType.VarChar

          ' @Stringa is sent as an empty string and returns at most 255 characters.
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
          ComandoADO.Parameters(NomeParametroSQL).Value = ""
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Tipo"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Numero1"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Numero2"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          Try

            ComandoADO.ExecuteNonQuery()

          Catch Errore As Exception
            ErroreFunzione = True
            ' A single execution decides the outcome here: any exception from the procedure sets
            ' NumeroErrore to 1001 and leaves the return value at 0.
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try

          If ErroreFunzione = False Then

            NumeroErrore = 0

            ' @Numero2 is the value returned; the other five InputOutput values are discarded.
            LX002_NumeroOggettiAggiornabili300 = ComandoADO.Parameters("@Numero2").Value

          End If

        End If

      End If

      ConnessioneADO.Close()

    Else

      ' Reached only when Open threw; StringaErrore already holds that exception's message.
      ErroreFunzione = True

    End If

  End Function

  Friend Function LX002_NumeroOggettiAggiornabili301(ByVal Server As String, ByVal DataBase As String) As Integer

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneADO As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim ComandoADO As SqlClient.SqlCommand

    Dim ErroreConnessione As Boolean

    Try
      ConnessioneADO.Open()
    Catch Errore As Exception
      ErroreConnessione = True
      StringaErrore = Errore.Message
    End Try

    If ErroreConnessione = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      ComandoADO = New SqlClient.SqlCommand(StringaSQL, ConnessioneADO)
      ComandoADO.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

      Try
        TabellaSQL = ComandoADO.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try

      If ErroreFunzione = False Then

        With TabellaSQL

          If .HasRows = True Then

            StringaErrore = ""

            ErroreFunzione = False

          Else

            ErroreFunzione = True
            ' Callers get this text through DescrizioneErrore. It replaces the empty string set by
            ' the opening reset, and NumeroErrore remains 0.
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

          End If

          .Close()

        End With

      End If

      If ErroreFunzione = False Then

        Try
          ComandoADO = New SqlClient.SqlCommand(NomeComando, ConnessioneADO)
          ComandoADO.CommandType = CommandType.StoredProcedure

        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try

        If ErroreFunzione = False Then

          NomeParametroSQL = "@I_P1"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@I_P2"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@O_P3"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' An output-only parameter has no Value assigned, so nothing is sent for it; the
          ' procedure fills it in.
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P4"
          TipoParametroSQL = SqlDbType.VarChar

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P5"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P6"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P7"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          Try

            ComandoADO.ExecuteNonQuery()

          Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
          End Try

          Try

            ComandoADO.ExecuteNonQuery()

          Catch Errore As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try

          If ErroreFunzione = False Then

            NumeroErrore = 0

            ' @O_P7 is the only output read. The other outputs are still bound so the call matches
            ' the parameter list used by the other 301 methods.
            LX002_NumeroOggettiAggiornabili301 = ComandoADO.Parameters("@O_P7").Value

          End If

        End If

      End If

      ' Closing here also releases the connection when the existence check found nothing.
      ConnessioneADO.Close()

    Else

      ErroreFunzione = True

    End If

  End Function

  Friend Function LX002_StringaLicenza300(ByVal Server As String, ByVal DataBase As String) As String

    ' The result is assigned up front so every failure path returns an empty string rather than
    ' Nothing.
    LX002_StringaLicenza300 = ""

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneADO As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim ComandoADO As SqlClient.SqlCommand

    Dim ErroreConnessione As Boolean

    Try
      ConnessioneADO.Open()
    Catch Errore As Exception
      ErroreConnessione = True
      StringaErrore = Errore.Message
    End Try

    If ErroreConnessione = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      ComandoADO = New SqlClient.SqlCommand(StringaSQL, ConnessioneADO)
      ComandoADO.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

      Try
        TabellaSQL = ComandoADO.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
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

          ' Building the command and setting CommandType sit inside Try, so an exception here sets
          ' the flag and skips parameter binding and execution.
          ComandoADO = New SqlClient.SqlCommand(NomeComando, ConnessioneADO)
          ComandoADO.CommandType = CommandType.StoredProcedure


        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try

        If ErroreFunzione = False Then

          NomeParametroSQL = "@Parametro1"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Parametro2"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Stringa"
          TipoParametroSQL = SqlDbType.VarChar

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
          ComandoADO.Parameters(NomeParametroSQL).Value = ""
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Tipo"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Numero1"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@Numero2"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ' All six parameters are InputOutput, and the same seed values are used as in
          ' LX002_NumeroOggettiAggiornabili300.
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput


          Try

            ComandoADO.ExecuteNonQuery()

          Catch Errore As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try

          If ErroreFunzione = False Then

            NumeroErrore = 0

            ' @Stringa is read as an Object and converted to String implicitly under Option Strict
            ' Off.
            LX002_StringaLicenza300 = ComandoADO.Parameters("@Stringa").Value

          End If

        End If

      End If

      ConnessioneADO.Close()

    Else

      ErroreFunzione = True

    End If

  End Function

  Friend Function LX002_StringaLicenza301(ByVal Server As String, ByVal DataBase As String) As String

    ' Preset to an empty string so that failures do not return Nothing.
    LX002_StringaLicenza301 = ""

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneADO As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim ComandoADO As SqlClient.SqlCommand

    Dim ErroreConnessione As Boolean

    Try
      ConnessioneADO.Open()
    Catch Errore As Exception
      ErroreConnessione = True
      StringaErrore = Errore.Message
    End Try

    If ErroreConnessione = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      ComandoADO = New SqlClient.SqlCommand(StringaSQL, ConnessioneADO)
      ComandoADO.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

      Try
        TabellaSQL = ComandoADO.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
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

          ComandoADO = New SqlClient.SqlCommand(NomeComando, ConnessioneADO)
          ComandoADO.CommandType = CommandType.StoredProcedure


        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try

        If ErroreFunzione = False Then

          NomeParametroSQL = "@I_P1"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@I_P2"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = 0
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

          NomeParametroSQL = "@O_P3"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P4"
          TipoParametroSQL = SqlDbType.VarChar

          ' @O_P4 is the only text output in the 301 layout. Its 255 Size limits what this
          ' function can return.
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P5"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P6"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

          NomeParametroSQL = "@O_P7"
          TipoParametroSQL = SqlDbType.Int

          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output


          Try

            ComandoADO.ExecuteNonQuery()

          Catch Errore As Exception
            ErroreFunzione = True
            ' A failed execution gives ErroreFunzione True, NumeroErrore 1001 and the exception
            ' message, while the function result stays an empty string.
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try

          If ErroreFunzione = False Then

            NumeroErrore = 0

            ' Only @O_P4 is read; the integer outputs bound alongside it are ignored.
            LX002_StringaLicenza301 = ComandoADO.Parameters("@O_P4").Value

          End If

        End If

      End If

      ConnessioneADO.Close()

    Else

      ' With Open failed, no command was built and the function keeps the empty string it was
      ' given at the start.
      ErroreFunzione = True

    End If

  End Function

  ''' <summary>
  ''' Read-only view of NumeroChiamataInterno; nothing in this file changes it.
  ''' </summary>
  Friend ReadOnly Property NumeroChiamata() As Long
    Get
      NumeroChiamata = NumeroChiamataInterno
    End Get
  End Property


  ''' <summary>
  ''' Read-only view of AnnoRiferimentoInterno; nothing in this file changes it.
  ''' </summary>
  Friend ReadOnly Property AnnoRiferimento() As Integer
    Get
      AnnoRiferimento = AnnoRiferimentoInterno
    End Get
  End Property


  ''' <summary>
  ''' Reports NumeroErrore, which the functions above reset to 0 on entry and set to 1001 only when
  ''' executing the procedure throws.
  ''' </summary>
  Friend ReadOnly Property NumeroErroreProcedura() As Long
    Get
      NumeroErroreProcedura = NumeroErrore
    End Get
  End Property

  ''' <summary>
  ''' Setting this property also clears NumeroErrore and StringaErrore. Assigning False resets the
  ''' whole error state, while assigning True leaves the flag raised with no number or message.
  ''' </summary>
  Friend Property ErroreProcedura() As Boolean
    Get
      ErroreProcedura = ErroreFunzione
    End Get
    Set(ByVal Value As Boolean)
      ErroreFunzione = Value
      NumeroErrore = 0
      StringaErrore = ""
    End Set
  End Property

  ''' <summary>
  ''' Returns StringaErrore: an exception message, the resource text for a missing procedure, or an
  ''' empty string after a successful existence check or an assignment to ErroreProcedura.
  ''' </summary>
  Friend ReadOnly Property DescrizioneErrore() As String
    Get
      DescrizioneErrore = StringaErrore
    End Get
  End Property


End Class

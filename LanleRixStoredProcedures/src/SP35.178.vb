' Runs stored-procedure calls against a SQL Server database to check licences, set a demo
' emulation level and read the configured edition level. Every method takes the same path: it
' resolves a procedure name from Schema_internal by an object code, opens its own connection,
' confirms through sysobjects that the procedure exists in the dbo schema, then executes it and
' reads its output parameters. Failures caught in the Try blocks are not rethrown but recorded in
' class-level fields such as ErroreFunzione_internal, StringaErrore_internal and
' NumeroErrore_internal, which each call resets and overwrites. Callers must read those fields
' right after the call they care about, and two calls running at once on one instance would mix
' their state.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Variabili generiche "

#End Region

#Region " Servono per il controllo che le componenti critiche del programma siano state modificate "

  '== Costanti utilizzate per "occultare" le operazioni realmente da compiere

#End Region

#Region " Routine e Function di questo livello "

#End Region

  ''' <summary>
  ''' Sends the procedure two values built from today's day and month and returns True only when its
  ''' integer output equals a value built from today's year. The Boolean does not separate "not
  ''' licensed" from "could not check": a failed connection, missing procedure or failed execution
  ''' also gives False, and only ErroreFunzione_internal and StringaErrore_internal tell the two
  ''' apart.
  ''' </summary>
  Friend Function LX005_LicenzaBrariDex350(NomeServer As String, NomeDataBase As String) As Boolean
    ' -------------------------------------------------------------------------------------------------------------
    ' Descrizione: Verifica se il programma e' autorizzato ad eseguire
    '
    ' Parametri:   NomeServer    -> Nome del server SQL
    '              NomeDataBase  -> Nome del DataBase SQL
    '
    ' Risultato:   Vero o Falso, a seconda delle condizioni di uscita della routine
    ' Note:        Nessuna
    ' -------------------------------------------------------------------------------------------------------------
    Dim Co As SqlConnection
    Dim Cm As SqlCommand
    Dim ErroreConnessione As Boolean
    Dim Risultato As Integer
    Dim I_CodiceLicenza As Integer
    Dim MeseLicenza As Integer

    ' The name is kept in a shared field so that the existence check and the call below use the
    ' same procedure, and it stays there after the call returns.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX005).NomeOggetto

    '== Inizializza la routine
    I_CodiceLicenza = Date.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    ' Mod has lower precedence than * in Visual Basic, so each value is (Day * MOLTIPLICATORE) Mod
    ' DIVISORE1 and (Month * MOLTIPLICATORE) Mod DIVISORE2. Date.Today is read again for the year
    ' at the final comparison, so the inputs and the expected value come from separate reads of
    ' the clock.
    MeseLicenza = Date.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ' The flag is class-level and may still hold a failure from an earlier call; every later step
    ' tests it to decide whether to go on, so it must start False.
    ErroreFunzione_internal = False

    '== Apre la connessione
    Co = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    ' A failed Open is not thrown to the caller: the exception text is kept and the flag is turned
    ' into ErroreFunzione_internal in the Else branch at the end.
    Try
      Co.Open()
      ErroreConnessione = False
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then
      '== Prima di eseguire lo store procedure controlla che esista

      StringaSQL_internal = "Select * from Sysobjects"
      ' object_id returns NULL for an unknown name, and "id = NULL" matches no row, so a missing
      ' procedure shows up as an empty result rather than an error.
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      '== Crea il comando di accesso al data base
      Cm = New SqlCommand(StringaSQL_internal, Co)
      ' The name is passed as a parameter and qualified as [dbo].[name], so only a dbo-schema
      ' object is found.
      Cm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

      Try
        TabellaSQL_internal = Cm.ExecuteReader()
      Catch exc As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = exc.Message
      End Try

      If ErroreFunzione_internal = False Then
        With TabellaSQL_internal
          ' An empty result means the procedure is absent in this database; the caller then gets a
          ' localized "not available for this version" message instead of a SQL error.
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed here because an open data reader blocks further commands on
          ' the same connection, and the stored procedure runs on Co next.
          .Close()
        End With
      End If

      If ErroreFunzione_internal = False Then
        '== Chiama lo store procedure
        Try
          ' Cm is replaced by a new command, so the sysobjects query and its parameter play no
          ' further part.
          Cm = New SqlCommand(NomeComando_internal, Co)
          Cm.CommandType = CommandType.StoredProcedure
        Catch exc As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = exc.Message
        End Try

        If ErroreFunzione_internal = False Then
          '== Passa i valori di input
          NomeParametroSQL_internal = "@I_P01"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The parameter is looked up again by name after Add; ParametroSQL_internal refers to
          ' the same object, so either form sets the same value.
          Cm.Parameters(NomeParametroSQL_internal).Value = I_CodiceLicenza
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          NomeParametroSQL_internal = "@I_P02"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Value = MeseLicenza
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          '== Passa i parametri di Output
          NomeParametroSQL_internal = "@O_P03"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' No value is sent for @O_P03; its value is only meaningful after ExecuteNonQuery has
          ' finished.
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          Try
            Cm.ExecuteNonQuery()
          Catch exc As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exc.Message
          End Try

          If ErroreFunzione_internal = False Then
            ' The procedure must assign @O_P03: a NULL output makes CInt throw, and this
            ' conversion is outside any Try.
            Risultato = CInt(Cm.Parameters("@O_P03").Value)
          End If
        End If
      End If

      ' Reached only when Open succeeded; the reader has already been closed above.
      Co.Close()
    Else
      ErroreFunzione_internal = True
    End If

    If ErroreFunzione_internal Then
      ' Any failure replaces the result with -1, so failure gives False unless the year expression
      ' below itself evaluates to -1.
      Risultato = -1
    End If

    ' The expected value is (Year * MOLTIPLICATORE) Mod DIVISORECORRETTO; the procedure's output
    ' must match it exactly, and any other value, including a successful but different answer,
    ' yields False.
    If Risultato = Date.Today.Year * MOLTIPLICATORE Mod DIVISORECORRETTO Then
      LX005_LicenzaBrariDex350 = True
    Else
      LX005_LicenzaBrariDex350 = False
    End If

  End Function

  ' =====================================================================================================================

  Friend Function LX007_LicenzaDormeNix350(NomeServer As String, NomeDataBase As String) As Boolean
    ' -------------------------------------------------------------------------------------------------------------
    ' Descrizione: Verifica se il programma e' autorizzato ad eseguire
    '
    ' Parametri:   NomeServer    -> Nome del server SQL
    '              NomeDataBase  -> Nome del DataBase SQL
    '
    ' Risultato:   Vero o Falso, a seconda delle condizioni di uscita della routine
    ' Note:        Nessuna
    ' -------------------------------------------------------------------------------------------------------------
    Dim Co As SqlConnection
    ' Same check as LX005_LicenzaBrariDex350 but against the procedure registered under LX007;
    ' parameter names, input encodings and the expected year value are identical, so both
    ' procedures must honour the same contract.
    Dim Cm As SqlCommand
    Dim ErroreConnessione As Boolean
    Dim Risultato As Integer
    Dim I_CodiceLicenza As Integer
    Dim MeseLicenza As Integer

    ' Only this object code differs from the other licence checks; changing it changes which
    ' procedure is both looked up and executed.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX007).NomeOggetto

    '== Inizializza la routine
    I_CodiceLicenza = Date.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    MeseLicenza = Date.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ' Reset for the same reason as in the other checks: the flag is shared and decides whether
    ' each following step runs.
    ErroreFunzione_internal = False

    '== Apre la connessione
    Co = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      Co.Open()
      ErroreConnessione = False
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then
      '== Prima di eseguire lo store procedure controlla che esista

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      '== Crea il comando di accesso al data base
      Cm = New SqlCommand(StringaSQL_internal, Co)
      ' AddWithValue infers the SQL type from the String, so the bracketed name is sent as a
      ' Unicode string to object_id.
      Cm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

      Try
        TabellaSQL_internal = Cm.ExecuteReader()
      Catch exc As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = exc.Message
      End Try

      If ErroreFunzione_internal = False Then
        With TabellaSQL_internal
          ' HasRows only tells whether the lookup found an object; no column of the row is read.
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' Closing the reader frees the connection for the stored-procedure command created next.
          .Close()
        End With
      End If

      If ErroreFunzione_internal = False Then
        '== Chiama lo store procedure
        Try
          Cm = New SqlCommand(NomeComando_internal, Co)
          Cm.CommandType = CommandType.StoredProcedure
        Catch exc As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = exc.Message
        End Try

        If ErroreFunzione_internal = False Then
          '== Passa i valori di input
          NomeParametroSQL_internal = "@I_P01"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Value = I_CodiceLicenza
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          NomeParametroSQL_internal = "@I_P02"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Value = MeseLicenza
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          '== Passa i parametri di Output
          NomeParametroSQL_internal = "@O_P03"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          Try
            Cm.ExecuteNonQuery()
          Catch exc As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exc.Message
          End Try

          If ErroreFunzione_internal = False Then
            ' As in the other checks, a NULL @O_P03 makes CInt throw outside the Try blocks.
            Risultato = CInt(Cm.Parameters("@O_P03").Value)
          End If
        End If
      End If

      ' The connection is closed here after both success and caught failures of the query and the
      ' call.
      Co.Close()
    Else
      ErroreFunzione_internal = True
    End If

    If ErroreFunzione_internal Then
      Risultato = -1
    End If

    ' Compared with the same year expression used by the other licence checks; -1 from a failure
    ' normally does not match.
    If Risultato = Date.Today.Year * MOLTIPLICATORE Mod DIVISORECORRETTO Then
      LX007_LicenzaDormeNix350 = True
    Else
      LX007_LicenzaDormeNix350 = False
    End If

  End Function

  ' =====================================================================================================================

  Friend Function LX010_LicenzaLanleRixPortal350(NomeServer As String, NomeDataBase As String) As Boolean
    ' -------------------------------------------------------------------------------------------------------------
    ' Descrizione: Verifica se il programma e' autorizzato ad eseguire
    '
    ' Parametri:   NomeServer    -> Nome del server SQL
    '              NomeDataBase  -> Nome del DataBase SQL
    '
    ' Risultato:   Vero o Falso, a seconda delle condizioni di uscita della routine
    ' Note:        Nessuna
    ' -------------------------------------------------------------------------------------------------------------
    Dim Co As SqlConnection
    ' Third copy of the licence check, bound to the LX010 procedure; only the object code and the
    ' function's return name differ from LX005_LicenzaBrariDex350.
    Dim Cm As SqlCommand
    Dim ErroreConnessione As Boolean
    Dim Risultato As Integer
    Dim I_CodiceLicenza As Integer
    Dim MeseLicenza As Integer

    ' The object code selects the procedure name from Schema_internal, and the rest of the method
    ' works on whatever name it returns.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX010).NomeOggetto

    '== Inizializza la routine
    I_CodiceLicenza = Date.Today.Day * MOLTIPLICATORE Mod DIVISORE1
    MeseLicenza = Date.Today.Month * MOLTIPLICATORE Mod DIVISORE2

    ' Starts each call clean, since the same field carries the outcome of the previous method run
    ' on this instance.
    ErroreFunzione_internal = False

    '== Apre la connessione
    Co = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      Co.Open()
      ErroreConnessione = False
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then
      '== Prima di eseguire lo store procedure controlla che esista

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      '== Crea il comando di accesso al data base
      Cm = New SqlCommand(StringaSQL_internal, Co)
      ' The dbo-qualified name passed here must match the name used to create the command below,
      ' which both come from NomeComando_internal.
      Cm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

      Try
        TabellaSQL_internal = Cm.ExecuteReader()
      Catch exc As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = exc.Message
      End Try

      If ErroreFunzione_internal = False Then
        With TabellaSQL_internal
          ' A found object clears StringaErrore_internal, so a message left by an earlier call is
          ' not reported for this one.
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If

      If ErroreFunzione_internal = False Then
        '== Chiama lo store procedure
        Try
          Cm = New SqlCommand(NomeComando_internal, Co)
          ' CommandType.StoredProcedure makes the command text the procedure name, with parameters
          ' bound by the names added below.
          Cm.CommandType = CommandType.StoredProcedure
        Catch exc As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = exc.Message
        End Try

        If ErroreFunzione_internal = False Then
          '== Passa i valori di input
          NomeParametroSQL_internal = "@I_P01"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Value = I_CodiceLicenza
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          NomeParametroSQL_internal = "@I_P02"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Value = MeseLicenza
          ' @I_P02 carries the month-based value; the procedure receives both inputs as
          ' SqlDbType.Int.
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          '== Passa i parametri di Output
          NomeParametroSQL_internal = "@O_P03"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          Try
            Cm.ExecuteNonQuery()
          Catch exc As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exc.Message
          End Try

          If ErroreFunzione_internal = False Then
            ' The output is read by name; the result becomes True only if it equals the year
            ' expression below.
            Risultato = CInt(Cm.Parameters("@O_P03").Value)
          End If
        End If
      End If

      Co.Close()
    Else
      ErroreFunzione_internal = True
    End If

    If ErroreFunzione_internal Then
      ' The sentinel marks every failure path alike, whether the connection, the lookup or the
      ' execution failed.
      Risultato = -1
    End If

    If Risultato = Date.Today.Year * MOLTIPLICATORE Mod DIVISORECORRETTO Then
      LX010_LicenzaLanleRixPortal350 = True
    Else
      LX010_LicenzaLanleRixPortal350 = False
    End If

  End Function

  ' =====================================================================================================================

  Friend Sub LX008_ImpostaEmulazioneDemo350(NomeServer As String, NomeDataBase As String, VersioneDemo As ConfigurazioneLanleRix)
    ' -----------------------------------------------------------------------------------------------------------------------------
    ' Descrizione: Imposta l'emulazione di un programma DEMO
    ' Parametri:   NomeServer    -> Nome del server SQL
    '              NomeDataBase  -> Nome del DataBase SQL
    '              VersioneDemo  -> Versione di emulazione demo
    ' Risultato:   Nessuno
    ' Note:        Nessuna
    ' ------------------------------------------------------------------------------------------------------------------------------
    Dim Co As SqlConnection
    ' Returns nothing; the outcome is left in NumeroErrore_internal, ErroreFunzione_internal and
    ' StringaErrore_internal, and NumeroErrore_internal carries the procedure's return code on
    ' success.
    Dim Cm As SqlCommand
    Dim ErroreConnessione As Boolean

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX008).NomeOggetto

    '== Inizializza gli errori
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0 'Impostato a zero: nessun errore applicativo

    ' A connection failure sets ErroreFunzione_internal but leaves NumeroErrore_internal at 0,
    ' unlike an execution failure which sets 1001.
    Co = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      Co.Open()
      ErroreConnessione = False
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then
      '== Prima di eseguire lo store procedure controlla che esista

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      '== Crea il comando di accesso al data base
      Cm = New SqlCommand(StringaSQL_internal, Co)
      Cm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

      Try
        TabellaSQL_internal = Cm.ExecuteReader()
      Catch exc As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = exc.Message
      End Try

      If ErroreFunzione_internal = False Then
        With TabellaSQL_internal
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If

      If ErroreFunzione_internal = False Then
        '== Chiama lo store procedure

        Try
          Cm = New SqlCommand(NomeComando_internal, Co)
          Cm.CommandType = CommandType.StoredProcedure
        Catch exc As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = exc.Message
        End Try

        If ErroreFunzione_internal = False Then
          '== Passa i valori di ritorno della stored procedure
          NomeParametroSQL_internal = "@Ritorno"
          ' @Ritorno is the procedure's status code; it decides success or failure below.
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' A string output parameter needs an explicit size; 4000 caps the text read back from
          ' the procedure at 4000 characters.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          '== Passa i parametri di input

          NomeParametroSQL_internal = "@Numero"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' No direction is set, so @Numero stays an input; the enum value is sent as TinyInt and
          ' must lie between 0 and 255.
          Cm.Parameters(NomeParametroSQL_internal).Value = VersioneDemo
          '== Chiama lo stored procedure
          Try
            Cm.ExecuteNonQuery()
          Catch exc As Exception
            ErroreFunzione_internal = True
            ' 1001 marks a failed execution, kept apart from the codes the procedure itself
            ' returns through @Ritorno.
            NumeroErrore_internal = 1001
            StringaErrore_internal = exc.Message
          End Try
          If ErroreFunzione_internal = False Then
            Try
              ' A NULL or non-numeric @Ritorno becomes -1, which is then treated as a failure with
              ' no table lookup.
              NumeroErrore_internal = CInt(Cm.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              ' A NULL @StringaErrore makes CStr throw and leaves an empty message; either way
              ' this overwrites any text set by the conversion failure just above.
              StringaErrore_internal = CStr(Cm.Parameters("@StringaErrore").Value)
            Catch
              StringaErrore_internal = ""
            End Try

            ' Only a positive code counts as success; 0 and negative codes are failures.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If
            ' For example @Ritorno = 3 gives success with the message looked up for code 3,
            ' @Ritorno = 0 gives failure with the message for code 0, and @Ritorno = -2 gives
            ' failure while keeping the text from @StringaErrore.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
              StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If
      End If
      Co.Close()
    Else
      ' Connection failure: StringaErrore_internal already holds the exception text from Open.
      ErroreFunzione_internal = True
    End If

  End Sub

  ' =====================================================================================================================

  Friend Function LX002_LeggiConfigurazioneApplicazioneReale350(NomeServer As String, NomeDataBase As String) As ConfigurazioneLanleRix
    ' -------------------------------------------------------------------------------------------------------------
    ' Descrizione: Legge il livello della Configurazione
    '
    ' Parametri:   NomeServer       -> Nome del server SQL
    '              NomeDataBase     -> Nome del DataBase SQL
    '
    ' Risultato:   Il livello della configurazione letto
    ' Note:        Nessuna
    ' -------------------------------------------------------------------------------------------------------------
    Dim Co As SqlConnection
    Dim Cm As SqlCommand
    Dim ErroreConnessione As Boolean
    ' Holds the raw @O_P05 value before it is mapped onto the enum.
    Dim Configurazione As Integer

    ' Returns the configured edition level. On any failure, or when @O_P05 is outside 0 to 3, no
    ' value is assigned and the function returns the default value of ConfigurazioneLanleRix.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX002).NomeOggetto

    ErroreFunzione_internal = False
    ' Cleared so that an error code from an earlier call is not read as this call's result.
    NumeroErrore_internal = 0

    ' Opening, existence check and execution follow the same sequence as the licence checks.
    Co = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      Co.Open()
      ErroreConnessione = False
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then
      '== Prima di eseguire lo store procedure controlla che esista

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"

      '== Crea il comando di accesso al data base
      Cm = New SqlCommand(StringaSQL_internal, Co)
      Cm.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

      Try
        TabellaSQL_internal = Cm.ExecuteReader()
      Catch exc As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = exc.Message
      End Try

      If ErroreFunzione_internal = False Then
        With TabellaSQL_internal
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If

      If ErroreFunzione_internal = False Then

        '== Chiama lo store procedure
        Try
          Cm = New SqlCommand(NomeComando_internal, Co)
          Cm.CommandType = CommandType.StoredProcedure
        Catch exc As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = exc.Message
        End Try

        If ErroreFunzione_internal = False Then
          '== Passa i parametri di input
          NomeParametroSQL_internal = "@I_P01"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Both inputs are sent as 0, unlike the licence checks, which send day- and month-based
          ' values.
          Cm.Parameters(NomeParametroSQL_internal).Value = 0
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          NomeParametroSQL_internal = "@I_P02"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Value = 0
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

          '== Passa i parametri di output

          NomeParametroSQL_internal = "@O_P03"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@O_P04"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ' The output string needs a size; 255 characters is the most the VarChar output can
          ' return.
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal, 255)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@O_P05"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@O_P06"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@O_P07"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@O_P08"
          TipoParametroSQL_internal = SqlDbType.DateTime
          ParametroSQL_internal = Cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Cm.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          Try
            Cm.ExecuteNonQuery()
          Catch exc As Exception
            ErroreFunzione_internal = True
            ' 1001 flags an execution failure; the function then returns without assigning a
            ' result.
            NumeroErrore_internal = 1001
            StringaErrore_internal = exc.Message
          End Try

          If ErroreFunzione_internal = False Then
            NumeroErrore_internal = 0
            ' Of the six outputs only @O_P05 determines the result; a NULL value makes CInt throw
            ' outside any Try.
            Configurazione = CInt(Cm.Parameters("@O_P05").Value)
            ' For example 2 maps to STANDARD and 3 to ENTERPRISE; a value such as 7 matches no
            ' case, and ErroreFunzione_internal stays False, so the flags do not reveal it.
            Select Case Configurazione
              Case 0
                LX002_LeggiConfigurazioneApplicazioneReale350 = ConfigurazioneLanleRix.DEMO
              Case 1
                LX002_LeggiConfigurazioneApplicazioneReale350 = ConfigurazioneLanleRix.SMALLBUSINESS
              Case 2
                LX002_LeggiConfigurazioneApplicazioneReale350 = ConfigurazioneLanleRix.STANDARD
              Case 3
                LX002_LeggiConfigurazioneApplicazioneReale350 = ConfigurazioneLanleRix.ENTERPRISE
            End Select
          End If
        End If


      End If
      ' Closed after the call whether or not the procedure existed or ran successfully.
      Co.Close()
    Else
      ' Connection failure: the exception text is in StringaErrore_internal, and the result is the
      ' enum's default value.
      ErroreFunzione_internal = True
    End If


  End Function

End Class

' Runs four SQL Server stored procedures through one shared pattern: resolve the procedure name
' from Schema_internal by an object code, open a new connection, confirm through sysobjects that
' the object exists in the dbo schema, then execute it with two output parameters (@Ritorno,
' @StringaErrore) ahead of the inputs. No routine returns a value or lets an exception escape;
' every outcome goes into the class-level fields ErroreFunzione_internal, NumeroErrore_internal
' and StringaErrore_internal, and the next call overwrites them. A caller must therefore read
' those fields right after each call. A call counts as successful only when the procedure sets
' @Ritorno to a positive number.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Partial Public Class SP35

  '
  ' Stored PRocedure Versione 35
  '

  'Stato ultima istruzione

  'Costanti per gestione dei parametri della stored

  'Dati restituiti

  'Recupero del Database

  Friend Sub SPTipoChiamataRimuoviTipoProblemaAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid)

    ' The procedure name is looked up on every call, so the schema table decides which database
    ' object runs. This routine sends the rights-check flag, the organization and call-type GUIDs
    ' and the three problem-type GUIDs.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoChiamataRimuoviTipoProblemaAutorizzato).NomeOggetto

    ' Both fields are reset before anything can fail, so a value left by an earlier call never
    ' leaks into this result.
    ErroreFunzione_internal = False
    ' NumeroErrore_internal stays 0 on the connection-failure path and on the missing-procedure
    ' path. A 0 with ErroreFunzione_internal True therefore means the procedure never ran.
    NumeroErrore_internal = 0

    'Connessione al database
    Dim MyConnection As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim MyCommand As SqlClient.SqlCommand

    Try
      ' If Open throws, control jumps straight to Errore_Connessione with the exception text kept
      ' in StringaErrore_internal, and none of the later steps run.
      MyConnection.Open()
    Catch MyEccezione As Exception
      StringaErrore_internal = MyEccezione.Message
      GoTo Errore_Connessione
    End Try

    ' sysobjects returns one row when object_id resolves the name and no row when it yields NULL,
    ' so the row count alone answers whether the procedure is installed.
    StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

    MyCommand = New SqlClient.SqlCommand(StringaSQL_internal, MyConnection)
    ' The name is bracket-quoted and prefixed with dbo so object_id treats it as a single
    ' identifier in that schema. It is passed as a parameter rather than joined into the query
    ' text.
    MyCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

    Try
      ' If the query throws, the flag set below skips every later step and the method goes
      ' straight to closing the connection.
      TabellaSQL_internal = MyCommand.ExecuteReader()
    Catch MyEccezione As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = MyEccezione.Message
    End Try

    If ErroreFunzione_internal = False Then
      With TabellaSQL_internal
        ' Only the presence of a row is tested, so an object of any type with this name passes the
        ' check.
        If .HasRows = True Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          ' With no matching object the procedure is not attempted, NumeroErrore_internal stays 0,
          ' and the caller gets the resource text.
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione 'DLL non adeguata per uso con questa stored procedure(occorre la Versione aggiornata)
        End If
        ' The reader must be closed before the next command runs on the same connection. SqlClient
        ' refuses to execute a command while a data reader is still open on that connection.
        .Close()
      End With
    End If

    'Controlla che non ci siano stati errori
    If ErroreFunzione_internal = False Then

      'Controllo effettuato
      Try
        ' The check command is replaced by one that uses the already open connection. With
        ' CommandType.StoredProcedure, SqlClient calls the bare procedure name and sends the
        ' parameters by name.
        MyCommand = New SqlClient.SqlCommand(NomeComando_internal, MyConnection)
        MyCommand.CommandType = CommandType.StoredProcedure
      Catch MyEccezione As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = MyEccezione.Message
      End Try

      'Controlla che non ci siano stati errori
      If ErroreFunzione_internal = False Then

        ' The result code arrives as an OUTPUT parameter, not as the procedure's RETURN value, so
        ' the procedure must declare @Ritorno as OUTPUT.
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Variable-length output parameters need an explicit Size; with the default of 0,
        ' ExecuteNonQuery throws before the procedure runs. 4000 is the largest non-MAX nvarchar
        ' length.
        ParametroSQL_internal.Size() = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The indexer returns the same object just stored in ParametroSQL_internal, so this sets
        ' the value of the parameter added on the line above.
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
                ' Each Guid goes through as uniqueidentifier with no conversion.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
        NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
        NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
        NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

        Try
          ' SQL errors raised inside the procedure, timeouts and parameter mismatches all surface
          ' here as exceptions.
          MyCommand.ExecuteNonQuery()
        Catch MyEccezione As Exception
          ErroreFunzione_internal = True
          ' After an execution exception, 1001 and the raw exception text are final. The
          ' translation step below sits inside the success branch and does not run.
          NumeroErrore_internal = 1001
          StringaErrore_internal = MyEccezione.Message
        End Try

        If ErroreFunzione_internal = False Then

          'Errore effettuato il controllo
          Try
            ' A DBNull in @Ritorno cannot be cast to Integer, so a procedure that leaves it unset
            ' ends here with -1.
            NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
          Catch MyEccezione As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = MyEccezione.Message
          End Try
          Try
            ' This read runs even after the -1 case above, and its result replaces the text that
            ' case stored. A DBNull output fails the cast and leaves an empty string.
            StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
          Catch MyEccezione As Exception
            StringaErrore_internal = ""
          End Try

          'Errore durante il controllo
          If NumeroErrore_internal > 0 Then

            'Nessun errore durante controllo
            ErroreFunzione_internal = False
          Else

            'Errore durante controllo
            ErroreFunzione_internal = True
          End If

          ' Positive numbers count as success, and 0 or any negative as failure. For example,
          ' @Ritorno = 3 gives ErroreFunzione_internal False and a text from the lookup for 3.
          ' @Ritorno = 0 gives a failure whose text is still looked up. @Ritorno = -2, or -1 from
          ' a failed cast, gives a failure that keeps the @StringaErrore text or the empty string.
          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            ' The lookup receives both the procedure name and the number, so the text can depend
            ' on which procedure produced the code.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    'Chiude la connessione al database
    MyConnection.Close()

    ' Exiting here keeps the normal path from falling into Errore_Connessione, which would mark
    ' even a successful call as failed.
    Exit Sub

    'Se durante la connessione avvengono degli errori, prosegue qui 
Errore_Connessione:

    ' Reached only from a failed Open, so there is no open connection to close.
    ' StringaErrore_internal already holds the Open exception text.
    ErroreFunzione_internal = True
  End Sub

  ''' <summary>
  ''' Follows the same check-then-execute sequence as the routine above, for the procedure
  ''' registered under SPQueryRentadorMacroOrganizzazioneCreaOModifica. It sends the rights-check
  ''' flag, one GUID and a description string.
  ''' </summary>
  Friend Sub SPQueryRentadorMacroOrganizzazioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDMacroOrganizzazione As System.Guid, ByVal DescrizioneMacroOrganizzazione As String)

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorMacroOrganizzazioneCreaOModifica).NomeOggetto

    ' The reset comes before the connection attempt, so a failed Open still reports 0 with the
    ' error flag set.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    'Connessione al database
    Dim MyConnection As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim MyCommand As SqlClient.SqlCommand

    Try
      ' An Open failure skips the existence check and the execution and ends at
      ' Errore_Connessione.
      MyConnection.Open()
    Catch MyEccezione As Exception
      StringaErrore_internal = MyEccezione.Message
      GoTo Errore_Connessione
    End Try

    StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

    MyCommand = New SqlClient.SqlCommand(StringaSQL_internal, MyConnection)
    ' The same dbo-qualified, bracket-quoted lookup is used, so the check and the execution refer
    ' to the same object only while it lives in dbo.
    MyCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

    Try
      TabellaSQL_internal = MyCommand.ExecuteReader()
    Catch MyEccezione As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = MyEccezione.Message
    End Try

    If ErroreFunzione_internal = False Then
      With TabellaSQL_internal
        If .HasRows = True Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          ' A missing object stops the call here and the procedure is not executed.
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione 'DLL non adeguata per uso con questa stored procedure(occorre la Versione aggiornata)
        End If
        ' Closed before the stored-procedure command is built on the same connection, for the same
        ' reason as in the first routine.
        .Close()
      End With
    End If

    'Controlla che non ci siano stati errori
    If ErroreFunzione_internal = False Then

      'Controllo effettuato
      Try
        MyCommand = New SqlClient.SqlCommand(NomeComando_internal, MyConnection)
        MyCommand.CommandType = CommandType.StoredProcedure
      Catch MyEccezione As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = MyEccezione.Message
      End Try

      'Controlla che non ci siano stati errori
      If ErroreFunzione_internal = False Then

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Without this explicit Size, the output string parameter would make ExecuteNonQuery
        ' throw.
        ParametroSQL_internal.Size() = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SIDMacroOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDMacroOrganizzazione
        NomeParametroSQL_internal = "@DescrizioneMacroOrganizzazione"
        ' The description goes as non-Unicode VarChar. With no Size set, SqlClient sizes the
        ' parameter from the string's length when the command executes.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = DescrizioneMacroOrganizzazione

        Try
          ' Any exception here sets 1001 and keeps the exception text untranslated.
          MyCommand.ExecuteNonQuery()
        Catch MyEccezione As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = MyEccezione.Message
        End Try

        If ErroreFunzione_internal = False Then

          'Errore effettuato il controllo
          Try
            ' A failed cast yields -1, and that code keeps the @StringaErrore text below instead
            ' of a looked-up description.
            NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
          Catch MyEccezione As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = MyEccezione.Message
          End Try
          Try
            StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
          Catch MyEccezione As Exception
            StringaErrore_internal = ""
          End Try

          'Errore durante il controllo
          If NumeroErrore_internal > 0 Then

            'Nessun errore durante controllo
            ErroreFunzione_internal = False
          Else

            'Errore durante controllo
            ErroreFunzione_internal = True
          End If

          ' A positive code means success. Every code except -1 and -2 has its text replaced by
          ' the lookup for this procedure name.
          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    'Chiude la connessione al database
    MyConnection.Close()

    ' Prevents falling into the error label after the connection has been closed.
    Exit Sub

    'Se durante la connessione avvengono degli errori, prosegue qui 
Errore_Connessione:

    ErroreFunzione_internal = True
  End Sub

  ''' <summary>
  ''' Same sequence again, for the procedure registered under
  ''' SPQueryRentadorMacroOrganizzazioneElimina, sending only the rights-check flag and one GUID
  ''' besides the two outputs.
  ''' </summary>
  Friend Sub SPQueryRentadorMacroOrganizzazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDMacroOrganizzazione As System.Guid)

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorMacroOrganizzazioneElimina).NomeOggetto

    ' The reset means a previous call's success flag cannot survive into this call.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    'Connessione al database
    Dim MyConnection As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim MyCommand As SqlClient.SqlCommand

    Try
      MyConnection.Open()
    Catch MyEccezione As Exception
      StringaErrore_internal = MyEccezione.Message
      GoTo Errore_Connessione
    End Try

    StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

    MyCommand = New SqlClient.SqlCommand(StringaSQL_internal, MyConnection)
    ' The existence check uses the name just read from Schema_internal, so a schema entry that
    ' points to a missing object fails here with the resource message.
    MyCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

    Try
      TabellaSQL_internal = MyCommand.ExecuteReader()
    Catch MyEccezione As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = MyEccezione.Message
    End Try

    If ErroreFunzione_internal = False Then
      With TabellaSQL_internal
        If .HasRows = True Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          ' No row means the procedure is not executed, and NumeroErrore_internal stays 0.
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione 'DLL non adeguata per uso con questa stored procedure(occorre la Versione aggiornata)
        End If
        ' The reader must be closed before ExecuteNonQuery can use this connection.
        .Close()
      End With
    End If

    'Controlla che non ci siano stati errori
    If ErroreFunzione_internal = False Then

      'Controllo effettuato
      Try
        MyCommand = New SqlClient.SqlCommand(NomeComando_internal, MyConnection)
        MyCommand.CommandType = CommandType.StoredProcedure
      Catch MyEccezione As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = MyEccezione.Message
      End Try

      'Controlla che non ci siano stati errori
      If ErroreFunzione_internal = False Then

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Required so the output string parameter can be returned at all.
        ParametroSQL_internal.Size() = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SIDMacroOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDMacroOrganizzazione

        Try
          ' Exceptions from the procedure end the call with 1001 and the raw message.
          MyCommand.ExecuteNonQuery()
        Catch MyEccezione As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = MyEccezione.Message
        End Try

        If ErroreFunzione_internal = False Then

          'Errore effettuato il controllo
          Try
            ' DBNull or a non-numeric value in @Ritorno ends here as -1.
            NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
          Catch MyEccezione As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = MyEccezione.Message
          End Try
          Try
            ' Replaces any message stored by the catch above. An unset output leaves an empty
            ' string.
            StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
          Catch MyEccezione As Exception
            StringaErrore_internal = ""
          End Try

          'Errore durante il controllo
          If NumeroErrore_internal > 0 Then

            'Nessun errore durante controllo
            ErroreFunzione_internal = False
          Else

            'Errore durante controllo
            ErroreFunzione_internal = True
          End If

          ' For -1 and -2 the text from @StringaErrore (or the cast failure) is kept. Any other
          ' code gets the description lookup.
          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    'Chiude la connessione al database
    MyConnection.Close()

    ' Without this exit, the error label below would run and mark the call as failed.
    Exit Sub

    'Se durante la connessione avvengono degli errori, prosegue qui 
Errore_Connessione:

    ' Reached only when Open fails; NumeroErrore_internal stays 0.
    ErroreFunzione_internal = True
  End Sub

  ''' <summary>
  ''' Same sequence once more, for the procedure registered under
  ''' SPQueryRentadorMacroOrganizzazioneComponenteElimina, with the rights-check flag and two GUIDs
  ''' as inputs.
  ''' </summary>
  Friend Sub SPQueryRentadorMacroOrganizzazioneComponenteElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDMacroOrganizzazione As System.Guid, ByVal SIDOrganizzazione As System.Guid)

    ' The object code picks the procedure name, and both the existence check and the execution use
    ' that name.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorMacroOrganizzazioneComponenteElimina).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    'Connessione al database
    Dim MyConnection As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim MyCommand As SqlClient.SqlCommand

    Try
      MyConnection.Open()
    Catch MyEccezione As Exception
      StringaErrore_internal = MyEccezione.Message
      GoTo Errore_Connessione
    End Try

    StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

    MyCommand = New SqlClient.SqlCommand(StringaSQL_internal, MyConnection)
    ' The lookup text is dbo-qualified and bracket-quoted as in the other routines.
    MyCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

    Try
      TabellaSQL_internal = MyCommand.ExecuteReader()
    Catch MyEccezione As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = MyEccezione.Message
    End Try

    If ErroreFunzione_internal = False Then
      With TabellaSQL_internal
        If .HasRows = True Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione 'DLL non adeguata per uso con questa stored procedure(occorre la Versione aggiornata)
        End If
        ' Closing here frees the connection for the stored-procedure command that follows.
        .Close()
      End With
    End If

    'Controlla che non ci siano stati errori
    If ErroreFunzione_internal = False Then

      'Controllo effettuato
      Try
        MyCommand = New SqlClient.SqlCommand(NomeComando_internal, MyConnection)
        MyCommand.CommandType = CommandType.StoredProcedure
      Catch MyEccezione As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = MyEccezione.Message
      End Try

      'Controlla che non ci siano stati errori
      If ErroreFunzione_internal = False Then

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Output string parameters need a non-zero Size before execution.
        ParametroSQL_internal.Size() = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SIDMacroOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDMacroOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Both GUIDs are sent by name, so their order in the collection does not matter to the
        ' procedure.
        MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        Try
          ' A failure here sets 1001 with the exception text, and the rest of the result handling
          ' is skipped.
          MyCommand.ExecuteNonQuery()
        Catch MyEccezione As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = MyEccezione.Message
        End Try

        If ErroreFunzione_internal = False Then

          'Errore effettuato il controllo
          Try
            ' Anything that cannot convert to Integer becomes -1.
            NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
          Catch MyEccezione As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = MyEccezione.Message
          End Try
          Try
            ' This text survives only when the code turns out to be -1 or -2.
            StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
          Catch MyEccezione As Exception
            StringaErrore_internal = ""
          End Try

          'Errore durante il controllo
          If NumeroErrore_internal > 0 Then

            'Nessun errore durante controllo
            ErroreFunzione_internal = False
          Else

            'Errore durante controllo
            ErroreFunzione_internal = True
          End If

          ' Success still requires a positive code. For example, @Ritorno = 1 gives success and
          ' the looked-up text for 1, while -2 gives failure with the procedure's own text.
          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    'Chiude la connessione al database
    MyConnection.Close()

    ' Ends the normal path after the connection has been closed.
    Exit Sub

    'Se durante la connessione avvengono degli errori, prosegue qui 
Errore_Connessione:

    ' Marks the failed connection attempt as an error for the caller.
    ErroreFunzione_internal = True
  End Sub

End Class

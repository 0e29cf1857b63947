' Each method runs one stored procedure whose name comes from Schema.OggettoDataBase for a
' CodiceOggetto25 code: it creates or changes a region or a technician, links a region to an
' organisation and an area, deletes a region, or removes that link. Every method keeps the same
' order: reset the result fields, open a connection, confirm through Sysobjects that the procedure
' exists, build a stored-procedure command, bind @Ritorno and the identifier parameters, execute,
' then turn @Ritorno into ErroreFunzione, NumeroErrore and StringaErrore. None of those result
' fields, nor NomeComando, StringaSQL, TabellaSQL or the parameter helpers, is declared in these
' methods, so each call overwrites what the previous call left behind. Callers get no return value
' and must read the result fields right after each call. Exceptions from Open, the existence
' query, command creation and execution are caught and turned into these fields.
Imports System.Data.SqlClient

Partial Public Class SP25

  ''' <summary>
  ''' Creates or modifies a region through the procedure mapped to
  ''' SPQueryRentadorRegioneCreaOModifica. Database failures are caught and reported only through
  ''' ErroreFunzione, NumeroErrore and StringaErrore.
  ''' </summary>
  Friend Sub NuovaRegione(ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Regione As Guid, _
    ByVal Descrizione As String)

    Dim Connessione As SqlConnection
    ' Comando is reused. It first holds the Sysobjects lookup and is then replaced by the
    ' stored-procedure command, which is the one whose @Ritorno is read.
    Dim Comando As SqlCommand

    ' Starts False, so only a failed Open sets it.
    Dim ErroreSQL As Boolean

    ' NomeComando has three roles below: it is the name checked in Sysobjects, the command text of
    ' the procedure call, and the label inside the unspecified-error message.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorRegioneCreaOModifica).NomeOggetto

    ' StringaErrore is not cleared here, but every path below assigns it: an exception text, the
    ' empty string after a successful existence check, or a mapped message.
    ErroreFunzione = False
    NumeroErrore = 0

    ' Only Open sits inside a Try; building the connection object from StringaConnessione does
    ' not.
    Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

    ' A failed Open is recorded in the local ErroreSQL rather than in ErroreFunzione, and the Else
    ' branch at the end of the method turns it into ErroreFunzione True.
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreSQL = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreSQL Then

      ' The procedure is looked up by name before it is called, so a database without it yields
      ' the "not available for this version" message rather than a SQL error.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"

      ' The procedure name travels as a parameter value, so it never becomes part of the SQL text
      ' itself.
      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      ' object_id is given the schema-qualified, bracketed name, so a name with spaces or dots
      ' stays one identifier; NomeComando "X" is sent as "[dbo].[X]".
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

      Try
        ' The reader is kept in TabellaSQL rather than in a local variable, and only HasRows is
        ' consulted, so no row is ever read.
        TabellaSQL = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      ' Skipped when ExecuteReader threw, because TabellaSQL would then still hold the reader left
      ' by an earlier call.
      If Not ErroreFunzione Then
        With TabellaSQL
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the procedure runs, because by default a connection
          ' allows only one open reader at a time.
          .Close()
        End With
      End If

      ' Each later stage runs only while every earlier stage has left ErroreFunzione False. A
      ' failure drops straight through to Connessione.Close with the message already set.
      If Not ErroreFunzione Then

        Try
          ' With CommandType StoredProcedure the command text is just the procedure name.
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ' @Ritorno is an output parameter, not the procedure's RETURN value. It is seeded with
          ' 0, so a procedure that never sets it reads back 0, which counts as failure.
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          Comando.Parameters(NomeParametroSQL).Value = 0
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          ' Stored-procedure parameters are bound by name, so @SIDRegione and @DescrizioneRegione
          ' must match the procedure's declaration. A mismatch makes ExecuteNonQuery throw and
          ' ends in the 1001 path.
          NomeParametroSQL = "@SIDRegione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Regione

          NomeParametroSQL = "@DescrizioneRegione"
          ' No size is given for the VarChar, so SqlClient sizes it from the Descrizione value
          ' passed.
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Descrizione

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks a failure of the call itself. ErroreFunzione is True, so the return-code
            ' mapping below is skipped and StringaErrore keeps the exception text.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            ' Value is an Object and is assigned without an explicit conversion. As a SmallInt it
            ' always lies between -32768 and 32767.
            NumeroErrore = Comando.Parameters("@Ritorno").Value

            ' Any positive code is success; zero and negative codes are failures.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' Negative codes are the procedure's status values: -1 and -2 are execution errors, -3
            ' is outside the licence terms, and -4 means the object does not exist.
            Select Case NumeroErrore

              ' Case 1 sets no text, so StringaErrore keeps the empty string from the existence
              ' check. A return of 2 is still success (ErroreFunzione False) but reaches Case
              ' Else, so the caller gets ErroreFunzione False together with the unspecified-error
              ' text ending " (X [2])".
              Case 1
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

              Case Else
                ' Unmapped codes carry the procedure name and the code in the text. A return of 0
                ' from procedure X gives the unspecified-error message followed by " (X [0])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

            End Select

          End If

        End If

      End If

      ' Reached on every path after a successful Open, because each step above catches its own
      ' exceptions.
      Connessione.Close()

    Else

      ' Open failed: StringaErrore holds the exception text and NumeroErrore stays 0.
      ErroreFunzione = True

    End If

  End Sub

  ''' <summary>
  ''' Links a region to an organisation and an area through
  ''' SPQueryRentadorRegioneComponenteCreaOModifica. Besides the region codes, it can return -5 and
  ''' -6 for the object being included.
  ''' </summary>
  Friend Sub NuovaRegioneComponente(ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Regione As Guid, _
    ByVal Organizzazione As Guid, _
    ByVal Area As Guid)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand

    ' Only the Open step sets this local flag; later failures go straight to ErroreFunzione.
    Dim ErroreSQL As Boolean

    ' Resolves the component-link procedure. The rest of the flow matches NuovaRegione, with three
    ' identifier parameters instead of an identifier and a description.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorRegioneComponenteCreaOModifica).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreSQL = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreSQL Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"

      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

      Try
        TabellaSQL = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then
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

      If Not ErroreFunzione Then

        Try
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          Comando.Parameters(NomeParametroSQL).Value = 0
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          ' Regione, Organizzazione and Area are all passed as UniqueIdentifier and matched by
          ' name to the procedure's parameters.
          NomeParametroSQL = "@SIDRegione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Regione

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione

          NomeParametroSQL = "@SIDArea"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Area

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' @Ritorno is read only after a successful execution, so ErroreFunzione True with
            ' NumeroErrore 1001 means the call itself threw. A procedure that returned 1001 would
            ' instead leave ErroreFunzione False.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            ' Same status read as in NuovaRegione: a positive value is success, and zero or a
            ' negative value is failure.
            NumeroErrore = Comando.Parameters("@Ritorno").Value

            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' Tracing one case, a return of -6 sets ErroreFunzione True, keeps NumeroErrore at -6
            ' for the caller, and puts the already-in-the-list text in StringaErrore.
            Select Case NumeroErrore

              ' 1 is success with no message. StringaErrore stays empty, as set by the existence
              ' check.
              Case 1

              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              ' -6 means the object to include is already in the list, and -5 means the object to
              ' include does not exist.
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco

              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste

              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

              Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

            End Select

          End If

        End If

      End If

      ' Closed whether the procedure succeeded or reported a status; only a failed Open skips this
      ' line.
      Connessione.Close()

    Else

      ' ErroreFunzione True with NumeroErrore 0 also comes from a failed existence check, a failed
      ' command creation or a procedure returning 0, so NumeroErrore alone does not tell which
      ' stage failed.
      ErroreFunzione = True

    End If

  End Sub

  ''' <summary>
  ''' Deletes a region. Success returns 1 and puts a confirmation text in StringaErrore, so a
  ''' non-empty StringaErrore alone does not mean failure; check ErroreFunzione.
  ''' </summary>
  Friend Sub EliminaRegione(ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Regione As Guid)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand

    Dim ErroreSQL As Boolean

    ' Resolves the deletion procedure, which takes only @SIDRegione besides @Ritorno.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorRegioneElimina).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreSQL = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreSQL Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"

      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

      Try
        TabellaSQL = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then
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

      If Not ErroreFunzione Then

        Try
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          Comando.Parameters(NomeParametroSQL).Value = 0
          ' InputOutput lets the seed value 0 go in and the procedure's status come back in the
          ' same parameter.
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@SIDRegione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Regione

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            ' Read only when ExecuteNonQuery did not throw, so this value is always the
            ' procedure's own status.
            NumeroErrore = Comando.Parameters("@Ritorno").Value

            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' For example, a return of -5 gives ErroreFunzione True, NumeroErrore -5 and the
            ' not-empty text. A return of 1 gives ErroreFunzione False with the confirmation text
            ' in StringaErrore.
            Select Case NumeroErrore

              Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente

              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              ' -5 refuses the deletion because the region is not empty.
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto

              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

              Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

            End Select

          End If

        End If

      End If

      ' Reached after the status mapping and after every caught failure following a successful
      ' Open.
      Connessione.Close()

    Else

      ' NumeroErrore is still 0 here because the reset at the top is its last assignment.
      ErroreFunzione = True

    End If

  End Sub

  ''' <summary>
  ''' Removes the link between a region, an organisation and an area. Success returns 1 with the
  ''' same confirmation text as EliminaRegione. Codes -2 and -5 are not mapped here and fall into
  ''' the unspecified-error message.
  ''' </summary>
  Friend Sub EliminaRegioneComponente(ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Regione As Guid, _
    ByVal Organizzazione As Guid, _
    ByVal Area As Guid)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand

    Dim ErroreSQL As Boolean

    ' Resolves the unlink procedure, which is given the same three identifiers as
    ' NuovaRegioneComponente: region, organisation and area.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorRegioneComponenteElimina).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreSQL = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreSQL Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"

      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

      Try
        TabellaSQL = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then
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

      If Not ErroreFunzione Then

        Try
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          Comando.Parameters(NomeParametroSQL).Value = 0
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@SIDRegione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Regione

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione

          NomeParametroSQL = "@SIDArea"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' All three identifiers are needed to reach the procedure. They are bound by name, so
          ' the order they are added in does not matter.
          Comando.Parameters(NomeParametroSQL).Value = Area

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            ' A positive value other than 1 is success without a message of its own and falls into
            ' Case Else below.
            NumeroErrore = Comando.Parameters("@Ritorno").Value

            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            Select Case NumeroErrore

              Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente

              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

              Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

            End Select

          End If

        End If

      End If

      Connessione.Close()

    Else

      ' Only a failed Open reaches here. Because Open threw, there is no connection to close.
      ErroreFunzione = True

    End If

  End Sub

  Friend Sub NuovoTecnico(ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Tecnico As Guid, _
    ByVal Descrizione As String)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand

    Dim ErroreSQL As Boolean

    ' Only this lookup code and the two parameter names below differ from NuovaRegione; everything
    ' else in the flow is the same.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorTecnicoCreaOModifica).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreSQL = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreSQL Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"

      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

      Try
        TabellaSQL = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then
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

      If Not ErroreFunzione Then

        Try
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          Comando.Parameters(NomeParametroSQL).Value = 0
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@SIDTecnico"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Tecnico

          ' The description is sent as VarChar with no declared size, so its length comes from the
          ' Descrizione value.
          NomeParametroSQL = "@DescrizioneTecnico"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Descrizione

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            ' Left unread when execution threw, in which case NumeroErrore stays 1001 and
            ' StringaErrore holds the exception text.
            NumeroErrore = Comando.Parameters("@Ritorno").Value

            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' The mapping is the same as in NuovaRegione: -1 and -2 share the execution-error
            ' text, 1 leaves StringaErrore empty, and any other code, for example -5, gets the
            ' unspecified-error text with " (X [-5])".
            Select Case NumeroErrore

              Case 1
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

              Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

            End Select

          End If

        End If

      End If

      ' Runs after any caught failure past a successful Open, so the connection is released before
      ' the method returns.
      Connessione.Close()

    Else

      ' Turns the local Open failure into the shared ErroreFunzione flag that callers read.
      ErroreFunzione = True

    End If

  End Sub

End Class

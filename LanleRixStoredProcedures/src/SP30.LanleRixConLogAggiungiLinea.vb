' Runs two stored procedures for a connector, one given a number of days to keep in its log and
' one that appends a line to that log, each in two variants that differ only in how the returned
' code becomes a message. Every method opens its own connection, confirms the procedure exists in
' the dbo schema, binds the outputs @Ritorno and @StringaErrore plus the inputs, executes, then
' maps the code. Nothing is returned: each method resets and then fills ErroreFunzione,
' NumeroErrore and StringaErrore, so a caller must read them right after the call and before
' starting another.
Partial Public Class SP30

  ''' <summary>
  ''' Runs the procedure for the connector identified by ServerConnettore and ServizioNT, passing
  ''' GiorniDaTenere and DescrizioneEventoCancellazione, and turns the returned code into a message
  ''' with a local Select Case.
  ''' </summary>
  Friend Sub SPConnettoreEliminaLog301(ByVal Server As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String, ByVal GiorniDaTenere As Integer, ByVal DescrizioneEventoCancellazione As String)
    Dim Errore As Boolean
    Dim ComandoSQL As SqlClient.SqlCommand

    ' The procedure name comes from the schema table rather than a literal, so the existence check
    ' and the call below always use the same name.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreEliminaLog).NomeOggetto
    ' These results outlive each call, so they are cleared first; if the connection then fails to
    ' open, NumeroErrore stays 0 and only ErroreFunzione and StringaErrore report the failure.
    ErroreFunzione = False
    NumeroErrore = 0

    Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Connessione.Open()
    Catch es As Exception
      ' An open failure is only noted here; ErroreFunzione is set in the final Else branch, and
      ' the exception text stays in StringaErrore.
      Errore = True
      StringaErrore = es.Message
    End Try

    If Not Errore Then
      ' object_id with the [dbo]. prefix finds the name only in the dbo schema, QUOTENAME brackets
      ' it, and passing it as @NomeComando keeps the name out of the SQL text.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
      ComandoSQL = New SqlClient.SqlCommand(StringaSQL, Connessione)
      ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

      Try
        TabellaSQL = ComandoSQL.ExecuteReader
      Catch es As Exception
        ErroreFunzione = True
        StringaErrore = es.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          ' No row means this database has no such procedure: ErroreFunzione becomes True with the
          ' 'not available for this version' message, NumeroErrore stays 0 and the call is
          ' skipped.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before another command runs on the same connection, because
          ' SqlClient allows one open reader per connection unless multiple active result sets are
          ' enabled.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then
        Try
          ComandoSQL = New SqlClient.SqlCommand(NomeComando, Connessione)
          ' With CommandType.StoredProcedure the command text is taken as the procedure name and
          ' the parameters below are matched to it by name.
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch es As Exception
          ErroreFunzione = True
          StringaErrore = es.Message
        End Try

        If Not ErroreFunzione Then
          'Aggiunta parametri
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ' @Ritorno is an output argument rather than a return value, so the procedure must
          ' declare an OUTPUT parameter with this name for the code to arrive.
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' A variable-length output parameter needs an explicit Size or SqlClient rejects the
          ' command before sending it; 4000 is the largest fixed nvarchar length.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@NomeServerConnettore"
          ' The Char inputs get no Size, so SqlClient sizes each one from the string passed in.
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServerConnettore
          NomeParametroSQL = "@NomeServizioNT"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServizioNT
          NomeParametroSQL = "@GiorniDaTenere"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = GiorniDaTenere
          NomeParametroSQL = "@DescrizioneEventoCancellazione"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DescrizioneEventoCancellazione

          'Chiamata della stored procedure
          Try
            ComandoSQL.ExecuteNonQuery()
          Catch es As Exception
            'Lettura dell'errore
            ErroreFunzione = True
            ' 1001 marks a failure of the call itself; because ErroreFunzione is now True, the
            ' output parameters are not read and es.Message is what the caller gets.
            NumeroErrore = 1001 'Errore non definito
            StringaErrore = es.Message
          End Try

          If Not ErroreFunzione Then
            'E' stato restituito un numero di errore
            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
              ' If the output cannot be assigned as a string, for example when it comes back as
              ' DBNull, the message falls back to empty instead of throwing.
              StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch
              StringaErrore = ""
            End Try

            ' Only codes above zero count as success. Example: @Ritorno = 1 leaves ErroreFunzione
            ' False, while 0 or -4 set it True.
            If NumeroErrore > 0 Then
              'Parametro di uscita (maggiore di zero) oppure errore restituito dalla funzione
              ErroreFunzione = False
            Else
              'Le routine di libreria restituiscono numeri d'errore negativi
              ErroreFunzione = True
            End If

            Select Case NumeroErrore
              ' For -1 no resource is chosen, so the text the procedure wrote to @StringaErrore is
              ' what the caller sees.
              Case -1
              Case 1
                StringaErrore = My.Resources.Log_eliminato_correttamente
              Case -6
                StringaErrore = My.Resources.Impossibile_determinare_il_numero_delle_righe_rimaste_nel_log
              Case -5
                StringaErrore = My.Resources.Impossibile_determinare_il_valore_della_prima_riga_rimasta_nel_log
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_trovato
              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' Any code without its own case, 0 and 2 included, gets the generic message with
                ' name and code appended; a code of -7 ends it with ' (name [-7])'.
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If

      Connessione.Close()
    Else
      'Impossibile aprire la connessione
      ErroreFunzione = True
    End If
  End Sub

  ''' <summary>
  ''' Same call and inputs as SPConnettoreEliminaLog301, but every code except -1 and -2 is
  ''' described through FunzioniComuni30.StringaDescrizioneErrore30 instead of local resources.
  ''' </summary>
  Friend Sub SPConnettoreEliminaLog303(ByVal Server As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String, ByVal GiorniDaTenere As Integer, ByVal DescrizioneEventoCancellazione As String)
    Dim Errore As Boolean
    Dim ComandoSQL As SqlClient.SqlCommand

    ' Uses the same schema entry as the 301 variant, so both variants reach the same procedure.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreEliminaLog).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Connessione.Open()
    Catch es As Exception
      Errore = True
      StringaErrore = es.Message
    End Try

    If Not Errore Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
      ComandoSQL = New SqlClient.SqlCommand(StringaSQL, Connessione)
      ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

      Try
        TabellaSQL = ComandoSQL.ExecuteReader
      Catch es As Exception
        ErroreFunzione = True
        StringaErrore = es.Message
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
          ' Closed before the procedure command is built on this connection, for the same
          ' single-reader reason as in the 301 variant.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then
        Try
          ComandoSQL = New SqlClient.SqlCommand(NomeComando, Connessione)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch es As Exception
          ErroreFunzione = True
          StringaErrore = es.Message
        End Try

        If Not ErroreFunzione Then
          'Aggiunta parametri
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Without this Size the nvarchar output could not be sent; the procedure's text is read
          ' back into StringaErrore after the call.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@NomeServerConnettore"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServerConnettore
          NomeParametroSQL = "@NomeServizioNT"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServizioNT
          NomeParametroSQL = "@GiorniDaTenere"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = GiorniDaTenere
          NomeParametroSQL = "@DescrizioneEventoCancellazione"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DescrizioneEventoCancellazione

          'Chiamata della stored procedure
          Try
            ComandoSQL.ExecuteNonQuery()
          Catch es As Exception
            'Lettura dell'errore
            ErroreFunzione = True
            ' 1001 never reaches the description lookup below, since it is set only together with
            ' ErroreFunzione = True, which skips the whole output-reading block.
            NumeroErrore = 1001 'Errore non definito
            StringaErrore = es.Message
          End Try

          If Not ErroreFunzione Then
            'E' stato restituito un numero di errore
            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
              StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch
              StringaErrore = ""
            End Try

            ' The sign rule alone decides ErroreFunzione here; the lookup below changes only the
            ' message.
            If NumeroErrore > 0 Then
              'Parametro di uscita (maggiore di zero) oppure errore restituito dalla funzione
              ErroreFunzione = False
            Else
              'Le routine di libreria restituiscono numeri d'errore negativi
              ErroreFunzione = True
            End If

            ' -1 and -2 keep the procedure's own @StringaErrore text; every other code, success
            ' included, gets the shared description. Example: @Ritorno = -4 sets ErroreFunzione
            ' True and the text registered for -4.
            If NumeroErrore <> -1 And NumeroErrore <> -2 Then
              ' CType to the CodiciErrore30 enumeration accepts any integer, so a code with no
              ' named member is still handed to the lookup unchanged.
              StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
            End If
          End If
        End If
      End If

      ' Only the branch that opened the connection closes it; the failed-open branch below has
      ' nothing to close.
      Connessione.Close()
    Else
      'Impossibile aprire la connessione
      ErroreFunzione = True
    End If
  End Sub

  ''' <summary>
  ''' Runs the append procedure for the connector identified by ServerConnettore and ServizioNT,
  ''' passing the indent, row code, text, object type and object name of one log line, and maps the
  ''' returned code with a local Select Case.
  ''' </summary>
  Friend Sub SPLanleRixConLogAggiungiLinea300(ByVal Server As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String, ByVal NumeroIndent As Byte, ByVal CodiceRiga As Byte, ByVal TestoRiga As String, ByVal TipoOggetto As Byte, ByVal NomeOggetto As String)
    Dim Errore As Boolean
    Dim ComandoSQL As SqlClient.SqlCommand

    ' A different schema entry from the two methods above, so this check and call target the
    ' append procedure.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConLogAggiungiLinea).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Connessione.Open()
    Catch es As Exception
      Errore = True
      StringaErrore = es.Message
    End Try

    If Not Errore Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
      ComandoSQL = New SqlClient.SqlCommand(StringaSQL, Connessione)
      ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

      Try
        TabellaSQL = ComandoSQL.ExecuteReader
      Catch es As Exception
        ErroreFunzione = True
        StringaErrore = es.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            ' When the append procedure is missing, ErroreFunzione is True with NumeroErrore 0,
            ' and no line is written.
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' Must close before the procedure command runs on this connection.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then
        Try
          ComandoSQL = New SqlClient.SqlCommand(NomeComando, Connessione)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch es As Exception
          ErroreFunzione = True
          StringaErrore = es.Message
        End Try

        If Not ErroreFunzione Then
          'Aggiunta parametri
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@NomeServerConnettore"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServerConnettore
          NomeParametroSQL = "@NomeServizioNT"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServizioNT
          NomeParametroSQL = "@Indent"
          ' Byte arguments map to TinyInt, which has the same 0 to 255 range, so these values
          ' always fit the parameter type.
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NumeroIndent
          NomeParametroSQL = "@CodiceRiga"
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = CodiceRiga
          NomeParametroSQL = "@RigaLog"
          ' The log text is bound as Char without a Size, so the length sent follows TestoRiga.
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoRiga
          NomeParametroSQL = "@TipoOggetto"
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TipoOggetto
          NomeParametroSQL = "@NomeOggetto"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NomeOggetto

          'Chiamata della stored procedure
          Try
            ComandoSQL.ExecuteNonQuery()
          Catch es As Exception
            'Lettura dell'errore
            ErroreFunzione = True
            NumeroErrore = 1001 'Errore non definito
            StringaErrore = es.Message
          End Try

          If Not ErroreFunzione Then
            'E' stato restituito un numero di errore
            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
              StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch
              StringaErrore = ""
            End Try

            ' As above, a code above zero is success, and zero or below sets ErroreFunzione.
            If NumeroErrore > 0 Then
              'Parametro di uscita (maggiore di zero) oppure errore restituito dalla funzione
              ErroreFunzione = False
            Else
              'Le routine di libreria restituiscono numeri d'errore negativi
              ErroreFunzione = True
            End If

            Select Case NumeroErrore
              Case 1
                ' 1 is the only code given a success message.
                StringaErrore = My.Resources.Riga_log_aggiunta_correttamente
              Case -3
                ' -3 names the target as Server\DataBase; with Server 'SRV' and DataBase 'LOG' the
                ' message ends in ' SRV\LOG.'.
                StringaErrore = My.Resources.Impossibile_scrivere_una_riga_nel_log_SQL_Il_connettore_non_è_registrato_nel_database & " " & Server & "\" & DataBase & "."
              ' Any other code, 0 and -1 included, keeps whatever the procedure wrote to
              ' @StringaErrore, while ErroreFunzione still follows the sign rule.
              Case Else
                'Le altre procedure di libreria non possono restituire errori
                'impreviste (e non segnalate)
            End Select
          End If
        End If
      End If

      ' Closed here only when the open succeeded.
      Connessione.Close()
    Else
      'Impossibile aprire la connessione
      ErroreFunzione = True
    End If
  End Sub

  ''' <summary>
  ''' Same call as SPLanleRixConLogAggiungiLinea300, with the message taken from the shared error
  ''' description table.
  ''' </summary>
  Friend Sub SPLanleRixConLogAggiungiLinea303(ByVal Server As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String, ByVal NumeroIndent As Byte, ByVal CodiceRiga As Byte, ByVal TestoRiga As String, ByVal TipoOggetto As Byte, ByVal NomeOggetto As String)
    Dim Errore As Boolean
    Dim ComandoSQL As SqlClient.SqlCommand

    ' Same schema entry as SPLanleRixConLogAggiungiLinea300, so both variants run the same append
    ' procedure with the same inputs.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConLogAggiungiLinea).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Connessione.Open()
    Catch es As Exception
      Errore = True
      StringaErrore = es.Message
    End Try

    If Not Errore Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
      ComandoSQL = New SqlClient.SqlCommand(StringaSQL, Connessione)
      ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

      Try
        TabellaSQL = ComandoSQL.ExecuteReader
      Catch es As Exception
        ErroreFunzione = True
        StringaErrore = es.Message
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
          ' Closed before the procedure command is created, as in the other three methods.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then
        Try
          ComandoSQL = New SqlClient.SqlCommand(NomeComando, Connessione)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch es As Exception
          ErroreFunzione = True
          StringaErrore = es.Message
        End Try

        If Not ErroreFunzione Then
          'Aggiunta parametri
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@NomeServerConnettore"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServerConnettore
          NomeParametroSQL = "@NomeServizioNT"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServizioNT
          NomeParametroSQL = "@Indent"
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' NumeroIndent and CodiceRiga travel as TinyInt, matching their Byte range.
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NumeroIndent
          NomeParametroSQL = "@CodiceRiga"
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = CodiceRiga
          NomeParametroSQL = "@RigaLog"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TestoRiga
          NomeParametroSQL = "@TipoOggetto"
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TipoOggetto
          NomeParametroSQL = "@NomeOggetto"
          TipoParametroSQL = SqlDbType.Char
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NomeOggetto

          'Chiamata della stored procedure
          Try
            ComandoSQL.ExecuteNonQuery()
          Catch es As Exception
            'Lettura dell'errore
            ErroreFunzione = True
            ' As in the other variants, this code is only ever paired with the exception text and
            ' skips the lookup below.
            NumeroErrore = 1001 'Errore non definito
            StringaErrore = es.Message
          End Try

          If Not ErroreFunzione Then
            'E' stato restituito un numero di errore
            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
              StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch
              StringaErrore = ""
            End Try

            ' Success is decided before the message is chosen; the lookup does not alter
            ' ErroreFunzione.
            If NumeroErrore > 0 Then
              'Parametro di uscita (maggiore di zero) oppure errore restituito dalla funzione
              ErroreFunzione = False
            Else
              'Le routine di libreria restituiscono numeri d'errore negativi
              ErroreFunzione = True
            End If

            ' Unlike the 300 variant, -3 no longer gets the Server\DataBase suffix; only -1 and -2
            ' keep the procedure's own text.
            If NumeroErrore <> -1 And NumeroErrore <> -2 Then
              ' The code is cast to CodiciErrore30 without a range check, so an unnamed code still
              ' reaches the description lookup.
              StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
            End If
          End If
        End If
      End If

      ' The connection is closed on this branch only; the Else branch below handles a failed open.
      Connessione.Close()
    Else
      'Impossibile aprire la connessione
      ErroreFunzione = True
    End If
  End Sub
End Class

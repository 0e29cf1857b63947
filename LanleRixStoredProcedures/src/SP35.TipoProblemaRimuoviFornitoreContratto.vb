' Wraps three stored procedures that each take an organization, problem-type, supplier and
' contract identifiers, and calls each one the same way. Every method looks up the procedure name
' in Schema_internal by a CodiceOggetto35 code and opens its own connection. It then checks
' through sysobjects that the procedure exists under dbo, binds two output parameters and the
' input identifiers, and runs it. Nothing is returned: each call resets ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal and leaves its outcome there, so they must be
' read before the next call.
Imports System.Data
Imports System.Data.SqlDbType
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlParameter
Imports System.Data.SqlClient.SqlParameterCollection
Imports LanleRix.Shared.LXCostanti35

Partial Public Class SP35

  Friend Sub SPTipoProblema3AggiungiFornitoreContrattoAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid)

    ' The name is looked up by code rather than written here, and the same value is reused below
    ' for the existence check, the procedure call and the error description lookup.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiFornitoreContrattoAutorizzato).NomeOggetto
    ' Resetting the result fields first keeps an earlier call's outcome from leaking into this
    ' one. Every path that fails before execution leaves NumeroErrore_internal at 0.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    ' If Open throws, control jumps to myExit with only the exception message kept.
    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      StringaErrore_internal = ex.Message
      GoTo myExit
    End Try

    ' Existence probe: object_id returns NULL for a name not in the database, so no row matches.
    ' The call then stops with the "not available for this version" resource message instead of a
    ' SQL error from calling a missing procedure.
    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal += " where id = object_id(@NomeOggetto)"

    Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
    ' The name is sent as a parameter and wrapped as [dbo].[name], so a resolved name X is looked
    ' up as [dbo].[X] in the dbo schema only.
    ComandoSQL.Parameters.Add("@NomeOggetto", NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
    Try
      ' If the query itself fails, the reader is never assigned. The row check below is skipped
      ' and the exception message is kept.
      TabellaSQL_internal = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreFunzione_internal = False Then
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
      End With
      ' The reader must be closed before this connection runs another command, since a connection
      ' allows only one open reader unless multiple active result sets are enabled.
      TabellaSQL_internal.Close()
    End If

    If ErroreFunzione_internal = False Then
      Try
        ' The probe command is replaced by one that calls the procedure by name. Stored procedure
        ' parameters are matched by name, so the order of the bindings below does not matter.
        ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
        ComandoSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If ErroreFunzione_internal = False Then
        'Aggiunge il parametro Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = Int
        ' @Ritorno is declared Output, not ReturnValue, so the procedure must expose an OUTPUT
        ' parameter with this name. Its value decides success below.
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Aggiunge il parametro StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' An output NVarChar needs an explicit Size, or ADO.NET rejects the command when it
        ' executes. 4000 is the largest non-max NVarChar length.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Aggiunge il parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Input parameters keep the default Input direction. Setting the value through the
        ' collection by name reaches the same object that Add just returned.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Aggiunge il parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Aggiunge il parametro SIDTipoProblema1
        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        'Aggiunge il parametro SIDTipoProblema2
        NomeParametroSQL_internal = "@SIDTipoProblema2"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

        'Aggiunge il parametro SIDTipoProblema3
        NomeParametroSQL_internal = "@SIDTipoProblema3"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

        'Aggiunge il parametro SIDFornitore
        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        'Aggiunge il parametro SIDContratto
        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        'Esegue il comando SQL
        Try
          ' Any exception here, whether a SQL error, a permission failure or a timeout, is
          ' reported as code 1001 with the exception text. In that case the outputs are not read.
          ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
          'Determina il valore di ritorno della funzione
          Try
            ' A NULL @Ritorno arrives as DBNull, which cannot be cast to Integer, so that case
            ' becomes code -1.
            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
          Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
          End Try

          'Determina il valore di ritorno dei parametri
          Try
            ' This runs even after the cast above failed, so the exception text saved there is
            ' replaced by the procedure's message. If @StringaErrore is NULL, the cast throws and
            ' the message becomes an empty string.
            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
          Catch ex As Exception
            StringaErrore_internal = ""
          End Try

          ' Only a positive code counts as success. For example, @Ritorno = 1 clears the error
          ' flag, while 0, -1 or -2 set it.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If
          ' For every code except -1 and -2, the message is replaced by the text
          ' StringaDescrizioneErrore35 gives for this procedure and code, success codes included.
          ' For -1 and -2, the text from @StringaErrore, or the empty string, is kept.
          If NumeroErrore_internal <> -1 And
            NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If

      End If
    End If

    ' Closing here covers every path after a successful Open, including a missing procedure and a
    ' failed execution.
    ConnessioneSQL.Close()
    Exit Sub

' Reached only when Open fails. The probe and the call never run, NumeroErrore_internal stays 0
' and StringaErrore_internal holds the connection exception text.
myExit:
    ErroreFunzione_internal = True

  End Sub

  ''' <summary>
  ''' Follows the same sequence as the method above for the procedure keyed
  ''' SPTipoProblema1RimuoviFornitoreContrattoAutorizzato. Only the first problem-type level is
  ''' passed, together with organization, supplier and contract.
  ''' </summary>
  Friend Sub SPTipoProblema1RimuoviFornitoreContrattoAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid)

    ' Schema_internal must already be populated, because this lookup runs before any error
    ' handling. An exception here would leave the result fields from the previous call untouched.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviFornitoreContrattoAutorizzato).NomeOggetto
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      StringaErrore_internal = ex.Message
      GoTo myExit
    End Try

    ' The same sysobjects probe as above runs before building the call, so an older database that
    ' lacks this procedure reports "not available" rather than failing at execution.
    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal += " where id = object_id(@NomeOggetto)"

    Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
    ComandoSQL.Parameters.Add("@NomeOggetto", NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
    Try
      TabellaSQL_internal = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreFunzione_internal = False Then
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
      End With
      ' Closed only when the reader was opened. If ExecuteReader threw, the field was never
      ' assigned by this call.
      TabellaSQL_internal.Close()
    End If

    If ErroreFunzione_internal = False Then
      Try
        ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
        ComandoSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If ErroreFunzione_internal = False Then
        'Aggiunge il parametro Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = Int
        ' The value 0 is only an initial value for the output slot. What matters is the value the
        ' procedure writes back.
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Aggiunge il parametro StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Without this size, reading the procedure's message would fail before execution; 4000
        ' matches the probe's name parameter length.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Aggiunge il parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Aggiunge il parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Aggiunge il parametro SIDTipoProblema1
        NomeParametroSQL_internal = "@SIDTipoProblema1"
        ' This procedure receives no @SIDTipoProblema2 or @SIDTipoProblema3. Adding one would send
        ' an argument the procedure may not declare, and SQL Server rejects unknown parameter
        ' names.
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        'Aggiunge il parametro SIDFornitore
        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        'Aggiunge il parametro SIDContratto
        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        'Esegue il comando SQL
        Try
          ' Output values are readable only after ExecuteNonQuery completes, which is why the
          ' reads come after this call.
          ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
          'Determina il valore di ritorno della funzione
          Try
            ' The Integer cast also accepts any numeric value the provider returns for an Int
            ' parameter. Only DBNull or a non-numeric value falls to -1.
            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
          Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
          End Try

          'Determina il valore di ritorno dei parametri
          Try
            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
          Catch ex As Exception
            StringaErrore_internal = ""
          End Try

          ' A zero code, for example when the procedure never assigns @Ritorno and the initial 0
          ' comes back, is treated as an error.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If
          If NumeroErrore_internal <> -1 And
            NumeroErrore_internal <> -2 Then
            ' The description depends on both the procedure name and the code, so the same code
            ' can map to different texts in the three methods.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If

      End If
    End If

    ConnessioneSQL.Close()
    Exit Sub

' The error flag is set here because the normal path, which decides the flag from @Ritorno, is
' bypassed.
myExit:
    ErroreFunzione_internal = True

  End Sub

  ''' <summary>
  ''' Follows the same sequence for the procedure keyed
  ''' SPTipoProblema2RimuoviFornitoreContrattoAutorizzato. The first and second problem-type levels
  ''' are passed, but not a third.
  ''' </summary>
  Friend Sub SPTipoProblema2RimuoviFornitoreContrattoAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid)

    ' Each method overwrites NomeComando_internal, so after a call it names the last procedure
    ' attempted, even when that call failed.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviFornitoreContrattoAutorizzato).NomeOggetto
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      StringaErrore_internal = ex.Message
      GoTo myExit
    End Try

    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal += " where id = object_id(@NomeOggetto)"

    Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
    ComandoSQL.Parameters.Add("@NomeOggetto", NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
    Try
      ' The probe uses the same connection as the later call, so a connection that opens but lacks
      ' read access to sysobjects stops here with the exception text.
      TabellaSQL_internal = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreFunzione_internal = False Then
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
      End With
      ' Closing the reader is required before the ExecuteNonQuery below, which uses the same
      ' connection.
      TabellaSQL_internal.Close()
    End If

    If ErroreFunzione_internal = False Then
      Try
        ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
        ComandoSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If ErroreFunzione_internal = False Then
        'Aggiunge il parametro Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' Marking the parameter Output lets the procedure write into it while the value sent in
        ' stays 0.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Aggiunge il parametro StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Aggiunge il parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Aggiunge il parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Aggiunge il parametro SIDTipoProblema1
        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        'Aggiunge il parametro SIDTipoProblema2
        NomeParametroSQL_internal = "@SIDTipoProblema2"
        ' @SIDTipoProblema2 is the one binding that distinguishes this call's arguments from the
        ' first-level method above.
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

        'Aggiunge il parametro SIDFornitore
        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        'Aggiunge il parametro SIDContratto
        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        'Esegue il comando SQL
        Try
          ' An exception here sets code 1001. That code skips the output reads, so it is never
          ' translated through StringaDescrizioneErrore35 and the raw exception text stays as the
          ' message.
          ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
          'Determina il valore di ritorno della funzione
          Try
            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
          Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
          End Try

          'Determina il valore di ritorno dei parametri
          Try
            ' The procedure's message is read after the code, and is later kept only when the code
            ' is -1 or -2.
            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
          Catch ex As Exception
            StringaErrore_internal = ""
          End Try

          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If
          ' Because And evaluates both sides in Visual Basic, both comparisons always run. The
          ' result equals a short-circuit check here, since neither side has effects.
          If NumeroErrore_internal <> -1 And
            NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If

      End If
    End If

    ' Exit Sub keeps the normal path from falling into the myExit label, which would otherwise
    ' force the error flag to True after a success.
    ConnessioneSQL.Close()
    Exit Sub

' Only the failed Open jumps here, so on this path ErroreFunzione_internal is set without
' consulting any procedure output.
myExit:
    ErroreFunzione_internal = True

  End Sub

End Class

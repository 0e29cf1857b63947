' Calls three SQL Server stored procedures, each looked up by an object code, and passes them GUID
' keys plus a Boolean flag. Each call reports back through a success flag, an error number and a
' message. Every method follows the same path: resolve the procedure name from Schema_internal,
' open a connection, confirm the procedure exists in the dbo schema, add two output parameters and
' the inputs, execute, then turn the return code into results. Results are left only in the
' class-level fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal.
' Each call overwrites those fields, so a caller must read them before the next call, and
' overlapping calls would overwrite each other's results.
Imports System.Data.SqlClient

Partial Public Class SP35

  ''' <summary>
  ''' Runs the procedure registered under
  ''' CodiceOggetto35.SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato with the
  ''' organization, three problem-type levels, supplier, contract and priority keys; as a Sub it
  ''' returns nothing, so callers read the _internal fields afterwards.
  ''' </summary>
  Friend Sub SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoProblema1 As Guid, SIDTipoProblema2 As Guid, SIDTipoProblema3 As Guid, SIDFornitore As Guid, SIDContratto As Guid, SIDPriorità As Guid)

    ' The name comes from the schema map rather than a literal, so the existence check and the
    ' call below both use whatever name is registered for this code.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato).NomeOggetto

    ' StringaErrore_internal is not cleared here because every path below assigns it before the
    ' method ends.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    ' A failure to open is caught, so an unreachable server does not throw out of the method; the
    ' local flag is turned into ErroreFunzione_internal at the end.
    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlCommand
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then

      ' object_id resolves the bracketed name inside dbo, and a sysobjects row means the procedure
      ' is installed. The name is passed as a parameter and concatenated on the server, not
      ' spliced into this SQL text. A missing procedure ends the method with the resource message
      ' instead of a raw SQL error.
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
      Try
        TabellaSQL_internal = ComandoSQL.ExecuteReader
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
          ' The reader must be closed before the same connection runs the procedure, because a
          ' SqlConnection without multiple active result sets allows only one open reader.
          .Close()
        End With
      End If

      If ErroreFunzione_internal = False Then

        Try
          ' With CommandType.StoredProcedure, SqlClient sends parameters by name. Every name added
          ' below must match the procedure's declaration, while the order of adding does not
          ' matter.
          ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then

          ' @Ritorno and @StringaErrore carry the procedure's result code and message back. The
          ' NVarChar output needs its explicit Size of 4000, because SqlClient rejects a
          ' variable-length output parameter with no size.
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          NomeParametroSQL_internal = "@SIDTipoProblema2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

          NomeParametroSQL_internal = "@SIDTipoProblema3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

          NomeParametroSQL_internal = "@SIDFornitore"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto

          NomeParametroSQL_internal = "@SIDPriorità"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

          Try
            ' An exception here is reported as number 1001 with the exception's own text. The
            ' outputs are then not read, and the description lookup below does not replace that
            ' text.
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          If ErroreFunzione_internal = False Then
            Try
              ' CInt throws on a DBNull output, for example when the procedure never assigns
              ' @Ritorno, and that case becomes -1.
              NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              ' CStr also throws on DBNull, so a null message becomes empty. This runs after the
              ' @Ritorno block and replaces any text stored there.
              StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try

            ' Only a positive code means success: a return of 3 gives ErroreFunzione_internal
            ' False, while 0 or -5 give True.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If

            ' Every code except -1 and -2 has its text replaced by StringaDescrizioneErrore35's
            ' description for this procedure and number, including positive success codes. For -1
            ' and -2, the @StringaErrore text, or an empty string, is kept.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

          End If

        End If

      End If

      ' Reached on every path after a successful open, including a missing procedure and an
      ' execution failure, because those are caught rather than thrown.
      ConnessioneSQL.Close()

    Else
      ' The exception text was already stored when Open failed, and NumeroErrore_internal stays 0
      ' on this path.
      ErroreFunzione_internal = True
    End If

  End Sub
  ''' <summary>
  ''' Same sequence as the method above for
  ''' CodiceOggetto35.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoAssegnazione, passing the
  ''' organization, a first-level problem type, two support-group type keys and a support group.
  ''' </summary>
  Friend Sub SPTipoProblema1AggiungiGruppoSupportoAutorizzatoAssegnazione350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoProblema1 As Guid, SIDTipoGruppoSupporto1 As Guid, SIDTipoGruppoSupporto2 As Guid, SIDGruppoSupporto As Guid)

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoAssegnazione).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlCommand
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then

      ' If no row comes back, ErroreFunzione_internal stays True and every later block is skipped,
      ' leaving NumeroErrore_internal at 0 with the resource text.
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
      Try
        TabellaSQL_internal = ComandoSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If ErroreFunzione_internal = False Then
        With TabellaSQL_internal
          ' Only the presence of a row matters; no column of the sysobjects result is read.
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If

      If ErroreFunzione_internal = False Then

        Try
          ' The existence-check command variable is reused for the procedure call on the same open
          ' connection.
          ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then

          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

          NomeParametroSQL_internal = "@SIDGruppoSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

          Try
            ' NumeroErrore_internal 1001 together with ErroreFunzione_internal True marks an
            ' execution exception. A procedure that itself returns 1001 is treated as a success,
            ' since the code is positive.
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          If ErroreFunzione_internal = False Then
            Try
              ' A -1 returned by the procedure itself cannot be told apart from a failed
              ' conversion, and both keep the @StringaErrore text.
              NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try

            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If

            ' And evaluates both comparisons, which has no effect here because neither comparison
            ' has side effects.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

          End If

        End If

      End If

      ' The connection is closed by hand rather than with Using, so an exception outside the
      ' caught steps would leave it open.
      ConnessioneSQL.Close()

    Else
      ErroreFunzione_internal = True
    End If

  End Sub
  Friend Sub SPTipoProblema2AggiungiGruppoSupportoAutorizzatoAssegnazione350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoProblema1 As Guid, SIDTipoProblema2 As Guid, SIDTipoGruppoSupporto1 As Guid, SIDTipoGruppoSupporto2 As Guid, SIDGruppoSupporto As Guid)

    ' A code that the schema map resolves to a different name would make the existence check and
    ' the call target that other object.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoAssegnazione).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlCommand
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If ErroreConnessione = False Then

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
      Try
        TabellaSQL_internal = ComandoSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      ' A failed ExecuteReader leaves TabellaSQL_internal from an earlier call untouched; this
      ' test keeps the With block from using it.
      If ErroreFunzione_internal = False Then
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

          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          ' Because parameters bind by name, the position of this extra key in the collection
          ' carries no meaning for the procedure.
          NomeParametroSQL_internal = "@SIDTipoProblema2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

          NomeParametroSQL_internal = "@SIDGruppoSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

          Try
            ' Any SqlException raised inside the procedure, such as a constraint violation,
            ' arrives here and becomes 1001 rather than a procedure return code.
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          If ErroreFunzione_internal = False Then
            Try
              NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try

            ' A return of 1 sets success, yet the message is still replaced by the description for
            ' code 1, so a successful call can leave non-empty text in StringaErrore_internal.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If

            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

          End If

        End If

      End If

      ' Closing here also ends the connection used by the existence check, because both commands
      ' share it.
      ConnessioneSQL.Close()

    Else
      ' Only this branch sets the flag without touching NumeroErrore_internal, so a caller seeing
      ' True with number 0 has either a connection failure or a missing procedure.
      ErroreFunzione_internal = True
    End If

  End Sub

End Class

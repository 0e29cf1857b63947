' Runs one of three stored procedures and reports the outcome through shared state rather than a
' return value. Each method resolves the procedure name from Schema_internal, opens a
' SqlConnection, checks through Sysobjects that the procedure exists under dbo, and then executes
' it with two output parameters and a set of Bit and Guid inputs. The three methods follow the
' same sequence and differ only in the procedure they resolve and in which SIDTipoProblema levels
' they send: all three, only the first, or the first two. The caller reads
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal afterwards. Only a
' positive @Ritorno leaves ErroreFunzione_internal False; a failed open, an absent procedure, an
' execution exception (1001) or a zero or negative code all leave it True.
Partial Public Class SP35

  ''' <summary>
  ''' Sends SIDTipoProblema1, SIDTipoProblema2 and SIDTipoProblema3 together with the organization,
  ''' SIDFornitore, SIDContratto and SIDPriorità Guids. The Sub returns nothing, so callers must
  ''' read the _internal result fields once it finishes.
  ''' </summary>
  Friend Sub SPTipoProblema3AggiungiFornitoreContrattoTipoPrioritàAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid)

    ' The resolved name is used three ways: in the existence check, as the CommandText, and as the
    ' key passed to StringaDescrizioneErrore35. A wrong entry in the schema table therefore
    ' surfaces as the "not available" message rather than as an execution error.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiFornitoreContrattoTipoPrioritàAutorizzato).NomeOggetto
    ' Both flags are reset so that a result from an earlier call on this instance cannot survive
    ' into this one. StringaErrore_internal is not cleared here because every path below assigns
    ' it.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    '--
    Dim Conn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

    '--
    Try
      ' A failed open is recorded in the fields instead of being thrown, and every later step is
      ' gated on ErroreFunzione_internal.
      Conn.Open()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    '--
    If Not ErroreFunzione_internal Then

      '--
      StringaSQL_internal = "Select * from Sysobjects"
      ' object_id returns NULL for a name that does not exist, and a NULL id matches no row. An
      ' absent procedure therefore gives an empty result set rather than an exception.
      StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
      Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, Conn)
      ' The name is wrapped as a bracketed dbo-qualified identifier, so a resolved name X is
      ' looked up as [dbo].[X]. It is passed as a parameter value, so it never becomes part of the
      ' SQL text.
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
        TabellaSQL_internal = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      '--
      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          ' With no rows, the resource message becomes the error text and NumeroErrore_internal
          ' stays 0, which lets a caller tell this case apart from an execution failure (1001).
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
        End With
        ' The reader has to be closed before the next command runs on the same connection, because
        ' a SqlConnection allows only one open data reader unless MARS is enabled.
        TabellaSQL_internal.Close()
      End If

      '--
      If Not ErroreFunzione_internal Then
        Dim cm As SqlClient.SqlCommand
        Try
          ' CommandType.StoredProcedure makes the CommandText act as the procedure name, so no
          ' EXEC text or argument list is built.
          cm = New SqlClient.SqlCommand(NomeComando_internal, Conn)
          cm.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        '--
        If Not ErroreFunzione_internal Then

          '--
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ' @Ritorno is an output parameter seeded with 0. If the procedure never assigns it, the
          ' value stays 0 and the call counts as a failure below.
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' A variable-length output parameter needs an explicit Size, otherwise execution fails.
          ' 4000 is the longest length nvarchar accepts short of max, so longer procedure messages
          ' are cut to that length.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Inputs are assigned by looking up the parameter just added by name. SqlClient sends
          ' stored-procedure parameters by name, so the order of these Add calls does not have to
          ' match the procedure's declaration.
          cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          NomeParametroSQL_internal = "@SIDTipoProblema2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

          NomeParametroSQL_internal = "@SIDTipoProblema3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

          NomeParametroSQL_internal = "@SIDFornitore"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDContratto

          NomeParametroSQL_internal = "@SIDPriorità"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

          '--
          Try
            ' Any exception from the procedure or the server sets code 1001 with the raw exception
            ' text. The translation through StringaDescrizioneErrore35 is skipped for this case
            ' because it only runs inside the branch below.
            cm.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          '--
          If Not ErroreFunzione_internal Then


            Try
              ' If @Ritorno comes back as DBNull, the cast throws and the code becomes -1. The
              ' exception text set here is then replaced by @StringaErrore whenever that parameter
              ' reads as a string.
              NumeroErrore_internal = CType(cm.Parameters("@Ritorno").Value, Int32)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              ' CType of DBNull to String throws, so a NULL @StringaErrore ends up as an empty
              ' string rather than an exception.
              StringaErrore_internal = CType(cm.Parameters("@StringaErrore").Value, String)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try


            '--
            If NumeroErrore_internal > 0 Then
              ' Only a strictly positive code means success. For example, 3 gives False, while the
              ' untouched seed 0, -1 or -2 gives True.
              ErroreFunzione_internal = False
            Else
              ' After this test, the message is replaced by the StringaDescrizioneErrore35 text
              ' for every code except -1 and -2, including positive success codes. For -1 and -2
              ' the procedure's own @StringaErrore text, or the exception text, is kept. For
              ' example, a code of 3 yields the description of 3, while -2 keeps whatever the
              ' procedure wrote.
              ErroreFunzione_internal = True
            End If

            '--
            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

          End If

        End If

      End If
      ' This is reached only after a successful open, whichever inner step failed, so the
      ' connection is closed on every path where it was opened.
      Conn.Close()

    Else

      ' The open failed and the catch has already set the flag. Nothing is closed because the
      ' connection never opened.
      ErroreFunzione_internal = True

    End If

  End Sub

  ''' <summary>
  ''' Sends only the SIDTipoProblema1 level, with no second or third level, alongside the
  ''' organization, SIDFornitore, SIDContratto and SIDPriorità Guids. The steps match the method
  ''' above.
  ''' </summary>
  Friend Sub SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid)

    ' A distinct CodiceOggetto35 entry selects this procedure, and that entry alone decides which
    ' database object both the existence check and the execution use.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato).NomeOggetto
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    '--
    Dim Conn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

    '--
    Try
      Conn.Open()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    '--
    If Not ErroreFunzione_internal Then

      '--
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
      Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, Conn)
      ' As above, the procedure name travels as a parameter value into object_id, bracketed and
      ' qualified with dbo.
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
        TabellaSQL_internal = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      '--
      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
        End With
        ' Closing here frees the connection for the stored-procedure command, since only one
        ' reader may be open on it at a time.
        TabellaSQL_internal.Close()
      End If

      '--
      If Not ErroreFunzione_internal Then
        Dim cm As SqlClient.SqlCommand
        Try
          cm = New SqlClient.SqlCommand(NomeComando_internal, Conn)
          cm.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        '--
        If Not ErroreFunzione_internal Then

          '--
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Without this Size, ADO.NET rejects the nvarchar output parameter when the command
          ' runs.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Only one SIDTipoProblema level is bound, so the procedure must not declare further
          ' required levels, or execution fails and lands in the 1001 branch.
          cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          NomeParametroSQL_internal = "@SIDFornitore"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDContratto

          NomeParametroSQL_internal = "@SIDPriorità"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

          '--
          Try
            cm.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            ' 1001 marks a failure raised while executing, as distinct from a code the procedure
            ' returned through @Ritorno.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          '--
          If Not ErroreFunzione_internal Then


            Try
              ' A procedure that returns its code normally overwrites the seed 0 here. A DBNull
              ' value falls back to -1.
              NumeroErrore_internal = CType(cm.Parameters("@Ritorno").Value, Int32)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              StringaErrore_internal = CType(cm.Parameters("@StringaErrore").Value, String)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try


            '--
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ' Zero and negative codes are failures. For example, a procedure that leaves
              ' @Ritorno untouched returns 0 and is reported as an error.
              ErroreFunzione_internal = True
            End If

            '--
            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

          End If

        End If

      End If
      ' Every branch that follows a successful open reaches this Close, including the branch where
      ' the procedure turns out to be absent.
      Conn.Close()

    Else

      ErroreFunzione_internal = True

    End If

  End Sub

  ''' <summary>
  ''' Sends the SIDTipoProblema1 and SIDTipoProblema2 levels, but not a third, with the same
  ''' organization, SIDFornitore, SIDContratto and SIDPriorità inputs. Control flow and result
  ''' fields are the same as in the methods above.
  ''' </summary>
  Friend Sub SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid)

    ' The flags are reset right after the name is resolved, so a failure from a previous call on
    ' this instance cannot leak into this call's result.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato).NomeOggetto
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    '--
    Dim Conn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

    '--
    Try
      Conn.Open()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    '--
    If Not ErroreFunzione_internal Then

      '--
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
      Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, Conn)
      ' The lookup goes through Sysobjects by id, so it matches any object type registered under
      ' that dbo name.
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
        TabellaSQL_internal = Comando.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      '--
      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
        End With
        ' The reader is closed whether or not a row was found, so it never stays open across the
        ' stored-procedure call.
        TabellaSQL_internal.Close()
      End If

      '--
      If Not ErroreFunzione_internal Then
        Dim cm As SqlClient.SqlCommand
        Try
          cm = New SqlClient.SqlCommand(NomeComando_internal, Conn)
          cm.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        '--
        If Not ErroreFunzione_internal Then

          '--
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The output buffer is limited to 4000 characters, which bounds the longest message the
          ' procedure can hand back.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          NomeParametroSQL_internal = "@SIDTipoProblema2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Two levels are bound here, one more than the method above and one fewer than the first
          ' method.
          cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

          NomeParametroSQL_internal = "@SIDFornitore"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDContratto

          NomeParametroSQL_internal = "@SIDPriorità"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          cm.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

          '--
          Try
            cm.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            ' The exception message is kept as the final text because the code 1001 is never
            ' passed through StringaDescrizioneErrore35.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          '--
          If Not ErroreFunzione_internal Then


            Try
              NumeroErrore_internal = CType(cm.Parameters("@Ritorno").Value, Int32)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              ' This read runs even when the @Ritorno read failed. A non-null @StringaErrore
              ' therefore replaces that exception message.
              StringaErrore_internal = CType(cm.Parameters("@StringaErrore").Value, String)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try


            '--
            If NumeroErrore_internal > 0 Then
              ' A positive code clears the flag, and the code's description from
              ' StringaDescrizioneErrore35 then becomes StringaErrore_internal.
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If

            '--
            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

          End If

        End If

      End If
      ' Closing here ends the work on the connection for both success and inner failure paths.
      Conn.Close()

    Else

      ' This line is reached only when Open threw. StringaErrore_internal already holds that
      ' exception's message.
      ErroreFunzione_internal = True

    End If

  End Sub

End Class

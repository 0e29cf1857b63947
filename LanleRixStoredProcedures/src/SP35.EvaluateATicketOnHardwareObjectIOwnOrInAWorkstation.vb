' Runs one of three stored procedures that record an evaluation for a ticket. The evaluation is a
' byte score plus note text, and the ticket is identified by organization, ticket type, year and
' number. Each method opens its own SqlConnection, resolves the procedure name from
' Schema_internal, checks in sysobjects that the procedure exists under dbo, then calls it with
' two output parameters followed by the inputs. Nothing is returned: the outcome is left in the
' shared fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which
' each call overwrites, so the caller must read them before the next call. The three methods
' differ only in the CodiceOggetto35 entry they look up.
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

#Region " Metodi rentador Sp "

#End Region

#Region " Metodi StoredProcedures "

  Friend Sub SPEvaluateATicketOnAnHardwareObjectIOwn350(ByVal NomeServer As String, _
            ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
            ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, _
            ByVal NumeroChiamata As Integer, ByVal Valutazione As Byte, ByVal NoteValutazione As String)

    ' This name is used twice, as the sysobjects lookup key and as the CommandText of the call, so
    ' it must be the bare name, because the existence query wraps it in [dbo].[...].
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAnHardwareObjectIOwn).NomeOggetto

    ' Reset so a value from an earlier call cannot leak into this one; StringaErrore_internal is
    ' not reset because every path below assigns it.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    ' A failure to open is caught rather than thrown, and the flag for it is set in the Else
    ' branch at the end of the method.
    Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ErroreConnessione As Boolean
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If Not ErroreConnessione Then
      ' The name travels as a parameter and is concatenated inside T-SQL, so object_id receives
      ' [dbo].[name]; for an unknown object object_id yields NULL and the query returns no rows.
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
      Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal

      Try
        TabellaSQL_internal = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          ' No row means this database lacks the procedure, which is reported with the resource
          ' message instead of letting the call itself fail.
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the procedure runs, because by default a
          ' SqlConnection allows only one open data reader at a time.
          .Close()
        End With
      End If

      If Not ErroreFunzione_internal Then

        '*********************************************************
        ' Inizio della parte delle invocazioni delle Stored procedure
        '*********************************************************

        Try
          ' Comando is replaced, not extended, so the @NomeOggetto parameter of the existence
          ' query does not reach the procedure.
          Comando = New SqlCommand(NomeComando_internal, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then

          ' @Ritorno and @StringaErrore are the procedure's result channel: an integer code and a
          ' text of up to 4000 characters, both filled by the procedure.
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          ' Each input type matches its .NET argument, so Byte maps to TinyInt (0 to 255) and
          ' Short to SmallInt and no range check is needed here.
          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

          NomeParametroSQL_internal = "@AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

          NomeParametroSQL_internal = "@NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

          NomeParametroSQL_internal = "@Valutazione"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = Valutazione

          ' No size is given, so the parameter length is taken from the note text supplied.
          NomeParametroSQL_internal = "@NoteValutazione"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteValutazione

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ' 1001 marks a failed execution; the code mapping below is skipped on this path, so
            ' StringaErrore_internal keeps the exception message.
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          If Not ErroreFunzione_internal Then
            Try
              ' If @Ritorno cannot be converted, for instance when the procedure leaves it NULL,
              ' the code becomes -1.
              NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try

            Try
              ' This read replaces any message set by the previous catch, so after a -1 the text
              ' comes from the procedure's @StringaErrore, or is empty if that read also fails.
              StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try

            ' Positive codes mean success; zero and negatives mean failure. For example @Ritorno =
            ' 1 gives ErroreFunzione_internal False, while 0 or -2 gives True.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If

            ' Codes -1 and -2 keep the text read from @StringaErrore. Any other code, success or
            ' failure, is replaced by the description StringaDescrizioneErrore35 returns for this
            ' procedure name and code, so with @Ritorno = 3 the procedure's own text is discarded.
            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
              StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If

      End If

      ' Reached even after failures inside, because each step above catches its own exceptions; it
      ' runs only on the path where Open succeeded.
      Connessione.Close()

    Else
      ' The message is already in StringaErrore_internal from the Open failure, and
      ' NumeroErrore_internal stays 0.
      ErroreFunzione_internal = True
    End If
  End Sub


  ''' <summary>
  ''' Same sequence as the owned-object method, aimed at the procedure that the
  ''' InAWorkstationIAssist object code maps to; the outcome is read from the same shared fields.
  ''' </summary>
  Friend Sub SPEvaluateATicketOnAnHardwareObjectInAWorkstationIAssist350(ByVal NomeServer As String, _
            ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
            ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, _
            ByVal NumeroChiamata As Integer, ByVal Valutazione As Byte, ByVal NoteValutazione As String)

    ' Overwrites the shared command name, which later also selects the error descriptions in
    ' StringaDescrizioneErrore35.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAnHardwareObjectInAWorkstationIAssist).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ErroreConnessione As Boolean
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    ' Everything that needs the database stays inside this branch, so no query is attempted on a
    ' connection that failed to open.
    If Not ErroreConnessione Then
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
      Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal

      Try
        ' TabellaSQL_internal is a shared field; if ExecuteReader throws, the field is not
        ' reassigned, which is why it is used only while the flag is still False.
        TabellaSQL_internal = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            ' Flag and message are set together so the caller sees a missing procedure as an
            ' ordinary failure, with NumeroErrore_internal still 0.
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If

      If Not ErroreFunzione_internal Then

        '*********************************************************
        ' Inizio della parte delle invocazioni delle Stored procedure
        '*********************************************************

        Try
          ' The same flag pattern is kept here so every later step runs only while
          ' ErroreFunzione_internal is False.
          Comando = New SqlCommand(NomeComando_internal, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then

          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ' The output parameters come first, but order does not bind them: with
          ' CommandType.StoredProcedure, SqlClient matches parameters by name.
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The flag is passed straight to the procedure; this method applies no check of its own
          ' based on it.
          Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

          NomeParametroSQL_internal = "@AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

          NomeParametroSQL_internal = "@NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

          NomeParametroSQL_internal = "@Valutazione"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = Valutazione

          NomeParametroSQL_internal = "@NoteValutazione"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteValutazione

          Try
            ' ExecuteNonQuery suffices because only the output parameters are read afterwards; any
            ' rows the procedure returns are ignored.
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          If Not ErroreFunzione_internal Then
            Try
              ' Output values are available only after execution completes, so these reads must
              ' follow ExecuteNonQuery.
              NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try

            Try
              StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try

            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If

            ' Not binds tighter than And, so this tests that the code is neither -1 nor -2.
            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
              StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If

      End If

      Connessione.Close()

    Else
      ErroreFunzione_internal = True
    End If
  End Sub


  ''' <summary>
  ''' Variant for the owned workstation case; apart from the object code at the next line, every
  ''' step and result field behaves as in the two methods above.
  ''' </summary>
  Friend Sub SPEvaluateATicketOnAnHardwareObjectInAWorkstationIOwn350(ByVal NomeServer As String, _
            ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
            ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, _
            ByVal NumeroChiamata As Integer, ByVal Valutazione As Byte, ByVal NoteValutazione As String)

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAnHardwareObjectInAWorkstationIOwn).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ErroreConnessione As Boolean
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    If Not ErroreConnessione Then
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
      Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
      Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal

      Try
        TabellaSQL_internal = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            ' A missing procedure and a connection failure both leave NumeroErrore_internal at 0,
            ' so only this message tells them apart.
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If

      If Not ErroreFunzione_internal Then

        '*********************************************************
        ' Inizio della parte delle invocazioni delle Stored procedure
        '*********************************************************

        Try
          Comando = New SqlCommand(NomeComando_internal, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then

          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ' Marked as Output only, so the code comes from the procedure; a NULL left there leads
          ' to code -1 below.
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

          NomeParametroSQL_internal = "@AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

          NomeParametroSQL_internal = "@NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

          NomeParametroSQL_internal = "@Valutazione"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = Valutazione

          NomeParametroSQL_internal = "@NoteValutazione"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          Comando.Parameters(NomeParametroSQL_internal).Value = NoteValutazione

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          If Not ErroreFunzione_internal Then
            Try
              NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
            Catch ex As Exception
              ' On this path the error flag is set by the sign test below, since -1 is not greater
              ' than zero.
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try

            Try
              StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try

            ' Example: if the call succeeds and @Ritorno is -2, the caller gets
            ' ErroreFunzione_internal True, NumeroErrore_internal -2 and the procedure's own
            ' @StringaErrore text.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If

            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
              ' The integer is cast to CodiciErrore35 and passed on with the procedure name, so
              ' the same code can describe differently for each of the three procedures.
              StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If

      End If

      Connessione.Close()

    Else
      ErroreFunzione_internal = True
    End If
  End Sub


#End Region

End Class

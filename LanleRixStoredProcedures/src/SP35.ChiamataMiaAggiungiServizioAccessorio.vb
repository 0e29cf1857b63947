' Runs two stored procedures, whose names are looked up by object code in Schema_internal, against
' a SQL Server database chosen by server and database name, passing the same eight input values to
' each. Every method follows one sequence: open a connection, confirm through sysobjects that the
' procedure exists in dbo, bind @Ritorno and @StringaErrore as outputs followed by the inputs,
' execute, then turn the returned code into SP35's shared result fields. Outcome is reported only
' through ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so callers
' read them right after the call and before the next call on the same instance. The _ASYNC variant
' starts the same command with BeginExecuteNonQuery and has an SP helper wait for it within a time
' limit, cancelling it on timeout.
Imports System.Data.SqlClient

Partial Public Class SP35

  Friend Sub SPChiamataMiaAggiungiServizioAccessorio350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDServizioAccessorio As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
    ' The resolved name is reused three times: in the existence check, as the command text and as
    ' the key passed to StringaDescrizioneErrore35.
    NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAggiungiServizioAccessorio).NomeOggetto
    ' Only the flag and the number are reset here; StringaErrore_internal is overwritten later on
    ' every path, including the early exit below.
    Me.ErroreFunzione_internal = False
    Me.NumeroErrore_internal = 0
    ' StringaConnessione builds the connection string from the two names; the connection belongs
    ' to this call and is closed at the end.
    Dim Connessione_Renamed As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ComandoSQL_Renamed As SqlClient.SqlCommand
    Try
      ' A failed open exits at once with NumeroErrore_internal still 0, so only the flag and the
      ' exception text describe this failure.
      Connessione_Renamed.Open()
    Catch exception_SQL As Exception
      Me.ErroreFunzione_internal = True
      Me.StringaErrore_internal = exception_SQL.Message
      Exit Sub
    End Try

    ' The existence check runs before the procedure so that a database lacking it yields a
    ' localized message instead of a raw SQL error.
    Me.StringaSQL_internal = "Select * from Sysobjects"
    Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
    ComandoSQL_Renamed = New SqlClient.SqlCommand(Me.StringaSQL_internal, Connessione_Renamed)
    ' The name is wrapped as [dbo].[name], so object_id only finds the procedure in the dbo
    ' schema; when it is missing object_id returns NULL and the query returns no rows.
    ComandoSQL_Renamed.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & Me.NomeComando_internal & "]"
    Try
      ' If ExecuteReader throws, TabellaSQL_internal keeps whatever it held before, but the error
      ' flag keeps it from being read below.
      Me.TabellaSQL_internal = ComandoSQL_Renamed.ExecuteReader()
    Catch eccezione As Exception
      Me.ErroreFunzione_internal = True
      Me.StringaErrore_internal = eccezione.Message
    End Try
    If Not Me.ErroreFunzione_internal Then
      With Me.TabellaSQL_internal
        If .HasRows Then
          Me.StringaErrore_internal = ""
          Me.ErroreFunzione_internal = False
        Else
          Me.ErroreFunzione_internal = True
          ' Procedure not found: the flag is set with the resource text and NumeroErrore_internal
          ' stays 0, so the procedure is not run.
          Me.StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
        End If
        ' The reader must be closed before the same connection runs another command, because a
        ' SqlConnection without multiple active result sets allows only one open reader.
        .Close()
      End With
    End If

    If Not Me.ErroreFunzione_internal Then
      Try
        ' The command text is the bare resolved name, not the [dbo]-qualified form used in the
        ' check, so it resolves through the login's default schema.
        ComandoSQL_Renamed = New SqlClient.SqlCommand(Me.NomeComando_internal, Connessione_Renamed)
        ComandoSQL_Renamed.CommandType = CommandType.StoredProcedure
      Catch exception_SQL As Exception
        Me.ErroreFunzione_internal = True
        Me.StringaErrore_internal = exception_SQL.Message
      End Try
      If Not Me.ErroreFunzione_internal Then
        ' With CommandType.StoredProcedure SqlClient binds parameters by name, so the order of
        ' these Add calls does not matter, but each name must match the procedure's own parameter
        ' name.
        Me.NomeParametroSQL_internal = "@Ritorno"
        Me.TipoParametroSQL_internal = SqlDbType.Int
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ' The initial 0 is what is sent for @Ritorno; the procedure must assign it, or the value
        ' read back after execution comes from the procedure, not from here.
        Me.ParametroSQL_internal.Value = 0
        Me.ParametroSQL_internal.Direction = ParameterDirection.Output
        Me.NomeParametroSQL_internal = "@StringaErrore"
        Me.TipoParametroSQL_internal = SqlDbType.NVarChar
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ' An NVarChar output parameter needs an explicit Size; without it SqlClient refuses to
        ' execute, and 4000 caps the message the procedure can return.
        Me.ParametroSQL_internal.Size = 4000
        Me.ParametroSQL_internal.Value = ""
        Me.ParametroSQL_internal.Direction = ParameterDirection.Output
        Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        Me.TipoParametroSQL_internal = SqlDbType.Bit
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ' Parameters.Item looks up the parameter just added by name, so this sets the same object
        ' that ParametroSQL_internal points to.
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione
        Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata
        Me.NomeParametroSQL_internal = "@AnnoRiferimento"
        Me.TipoParametroSQL_internal = SqlDbType.SmallInt
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ' AnnoRiferimento is a Short, matching SmallInt, so the year can only fall in
        ' -32768..32767 before it reaches the server.
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = AnnoRiferimento
        Me.NomeParametroSQL_internal = "@NumeroChiamata"
        Me.TipoParametroSQL_internal = SqlDbType.Int
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = NumeroChiamata
        Me.NomeParametroSQL_internal = "@SIDServizioAccessorio"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDServizioAccessorio
        Me.NomeParametroSQL_internal = "@TestoWorkinfo"
        Me.TipoParametroSQL_internal = SqlDbType.NVarChar
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = TestoWorkinfo
        Me.NomeParametroSQL_internal = "@SwPublic"
        Me.TipoParametroSQL_internal = SqlDbType.Bit
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwPublic
        Try
          ' Any server error, including a RAISERROR of sufficient severity inside the procedure,
          ' lands here as code 1001 with the exception message, and the outputs are not read.
          ComandoSQL_Renamed.ExecuteNonQuery()
        Catch eccezione As Exception
          Me.ErroreFunzione_internal = True
          Me.NumeroErrore_internal = 1001
          Me.StringaErrore_internal = eccezione.Message
        End Try
        If Not Me.ErroreFunzione_internal Then
          Try
            ' A NULL @Ritorno comes back as DBNull and CInt throws on it, so that case becomes -1
            ' with the conversion message.
            Me.NumeroErrore_internal = CInt(ComandoSQL_Renamed.Parameters.Item("@Ritorno").Value)
          Catch eccezione As Exception
            Me.NumeroErrore_internal = -1I
            Me.StringaErrore_internal = eccezione.Message
          End Try
          Try
            ' If reading @StringaErrore fails, for example because it came back NULL, the text
            ' falls back to an empty string; this also overwrites the message stored by a failed
            ' @Ritorno read.
            Me.StringaErrore_internal = CStr(ComandoSQL_Renamed.Parameters.Item("@StringaErrore").Value)
          Catch eccezione As Exception
            Me.StringaErrore_internal = ""
          End Try
          ' Only positive codes mean success: @Ritorno = 1 clears the flag, while 0 or any
          ' negative code, including -1 set above, sets it.
          If Me.NumeroErrore_internal > 0 Then
            Me.ErroreFunzione_internal = False
          Else
            Me.ErroreFunzione_internal = True
          End If
          ' Codes -1 and -2 keep the text already stored; every other code, positive ones included
          ' in this method, replaces it with StringaDescrizioneErrore35. For example @Ritorno = 3
          ' gives success with the description for code 3, and the procedure's own @StringaErrore
          ' text is dropped.
          If Me.NumeroErrore_internal <> -1I And Me.NumeroErrore_internal <> -2I Then
            Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(Me.NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
          End If
        End If

      End If
    End If

    ' Reached on every path once the connection has opened; the reader was already closed above,
    ' and the commands hold no other resources that need releasing.
    Connessione_Renamed.Close()
    Exit Sub
  End Sub

  ''' <summary>
  ''' Same inputs and result fields as SPChiamataMiaAggiungiServizioAccessorio350, but the command
  ''' runs asynchronously and is bounded by AsyncQueryTimeOut_internal; a timeout is reported as
  ''' code -1002.
  ''' </summary>
  Friend Sub SPChiamataMiaAggiungiServizioAccessorio350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDServizioAccessorio As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
    ' The SP helper is built with ConnectionTimeOut_internal and is used only to wait for the
    ' started command and to cancel it.
    Dim SP_Renamed As New SP(Me.ConnectionTimeOut_internal)
    Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAggiungiServizioAccessorio).NomeOggetto
    Me.ErroreFunzione_internal = False
    Me.NumeroErrore_internal = 0
    ' StringaConnessioneAsincrona is used instead of StringaConnessione because the Begin/End
    ' execution calls below require a connection string built for asynchronous use.
    Dim Connessione_Renamed As New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
    Dim ComandoSQL_Renamed As SqlClient.SqlCommand
    Try
      Connessione_Renamed.Open()
    Catch exception_SQL As Exception
      Me.ErroreFunzione_internal = True
      Me.StringaErrore_internal = exception_SQL.Message
      Exit Sub
    End Try

    ' Same dbo existence check as the synchronous method; it runs synchronously on the same
    ' connection before the asynchronous call starts.
    Me.StringaSQL_internal = "Select * from Sysobjects"
    Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
    ComandoSQL_Renamed = New SqlClient.SqlCommand(Me.StringaSQL_internal, Connessione_Renamed)
    ComandoSQL_Renamed.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & Me.NomeComando_internal & "]"
    Try
      Me.TabellaSQL_internal = ComandoSQL_Renamed.ExecuteReader()
    Catch eccezione As Exception
      Me.ErroreFunzione_internal = True
      Me.StringaErrore_internal = eccezione.Message
    End Try
    If Not Me.ErroreFunzione_internal Then
      With Me.TabellaSQL_internal
        If .HasRows Then
          Me.StringaErrore_internal = ""
          Me.ErroreFunzione_internal = False
        Else
          Me.ErroreFunzione_internal = True
          Me.StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
        End If
        ' The reader is closed here as well, because BeginExecuteNonQuery on the same connection
        ' would fail while it is still open.
        .Close()
      End With
    End If

    If Not Me.ErroreFunzione_internal Then
      Try
        ComandoSQL_Renamed = New SqlClient.SqlCommand(Me.NomeComando_internal, Connessione_Renamed)
        ComandoSQL_Renamed.CommandType = CommandType.StoredProcedure
      Catch exception_SQL As Exception
        Me.ErroreFunzione_internal = True
        Me.StringaErrore_internal = exception_SQL.Message
      End Try
      If Not Me.ErroreFunzione_internal Then
        Me.NomeParametroSQL_internal = "@Ritorno"
        Me.TipoParametroSQL_internal = SqlDbType.Int
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        Me.ParametroSQL_internal.Value = 0
        Me.ParametroSQL_internal.Direction = ParameterDirection.Output
        Me.NomeParametroSQL_internal = "@StringaErrore"
        Me.TipoParametroSQL_internal = SqlDbType.NVarChar
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        Me.ParametroSQL_internal.Size = 4000
        Me.ParametroSQL_internal.Value = ""
        Me.ParametroSQL_internal.Direction = ParameterDirection.Output
        Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        Me.TipoParametroSQL_internal = SqlDbType.Bit
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione
        Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata
        Me.NomeParametroSQL_internal = "@AnnoRiferimento"
        Me.TipoParametroSQL_internal = SqlDbType.SmallInt
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = AnnoRiferimento
        Me.NomeParametroSQL_internal = "@NumeroChiamata"
        Me.TipoParametroSQL_internal = SqlDbType.Int
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = NumeroChiamata
        Me.NomeParametroSQL_internal = "@SIDServizioAccessorio"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDServizioAccessorio
        Me.NomeParametroSQL_internal = "@TestoWorkinfo"
        Me.TipoParametroSQL_internal = SqlDbType.NVarChar
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = TestoWorkinfo
        Me.NomeParametroSQL_internal = "@SwPublic"
        Me.TipoParametroSQL_internal = SqlDbType.Bit
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwPublic
        ' The handle starts as Nothing and is only used once BeginExecuteNonQuery has returned it
        ' without error.
        Dim Risultato_BeginExecute As IAsyncResult = Nothing
        Try
          ' The call returns as soon as the command is sent; server errors then surface either
          ' here or at EndExecuteNonQuery, and both map to code 1001.
          Risultato_BeginExecute = ComandoSQL_Renamed.BeginExecuteNonQuery()
        Catch eccezione As Exception
          Me.ErroreFunzione_internal = True
          Me.NumeroErrore_internal = 1001
          Me.StringaErrore_internal = eccezione.Message
        End Try
        If Not Me.ErroreFunzione_internal Then
          ' AttendiRitardoQueryAsincrona returns True when the command finished within the limit.
          ' AsyncQueryTimeOut_internal must fit in a Short, or CShort throws OverflowException out
          ' of this method.
          If SP_Renamed.AttendiRitardoQueryAsincrona(Risultato_BeginExecute, CShort(Me.AsyncQueryTimeOut_internal), Me.SleepThreadTimeOut_internal) Then
            Try
              ' EndExecuteNonQuery must be called before the output parameters are read, because
              ' their values are filled in only when the execution completes.
              ComandoSQL_Renamed.EndExecuteNonQuery(Risultato_BeginExecute)
            Catch eccezione As Exception
              Me.ErroreFunzione_internal = True
              Me.NumeroErrore_internal = 1001
              Me.StringaErrore_internal = eccezione.Message
            End Try
            If Not Me.ErroreFunzione_internal Then
              Try
                Me.NumeroErrore_internal = CInt(ComandoSQL_Renamed.Parameters.Item("@Ritorno").Value)
              Catch eccezione As Exception
                Me.NumeroErrore_internal = -1I
                Me.StringaErrore_internal = eccezione.Message
              End Try
              Try
                Me.StringaErrore_internal = CStr(ComandoSQL_Renamed.Parameters.Item("@StringaErrore").Value)
              Catch eccezione As Exception
                Me.StringaErrore_internal = ""
              End Try
              ' Unlike the synchronous methods, the description lookup happens only for codes of 0
              ' or below, so a positive code keeps the procedure's own @StringaErrore text.
              If Me.NumeroErrore_internal > 0 Then
                Me.ErroreFunzione_internal = False
              Else
                Me.ErroreFunzione_internal = True
                ' As in the synchronous methods, -1 keeps the conversion message and -2 keeps the
                ' text already stored; for example @Ritorno = 0 sets the flag and the text from
                ' StringaDescrizioneErrore35 for code 0.
                If Me.NumeroErrore_internal <> -1I And Me.NumeroErrore_internal <> -2I Then
                  Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(Me.NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
              End If
            End If
          Else
            ' On timeout the command is cancelled through the helper, the outputs are never read,
            ' and the result is code -1002 with the localized time-limit message.
            SP_Renamed.AnnullaQueryAsincrona(ComandoSQL_Renamed, Risultato_BeginExecute)
            Me.ErroreFunzione_internal = True
            Me.NumeroErrore_internal = -1002I
            Me.StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
          End If
        End If

      End If
    End If

    ' The connection is closed on every path after a successful open, including the timeout path,
    ' once the pending command has been handed to AnnullaQueryAsincrona.
    Connessione_Renamed.Close()
    Exit Sub
  End Sub

  ''' <summary>
  ''' Runs the procedure for object code SPChiamataRimuoviServizioAccessorio with the same steps and
  ''' the same parameter list as SPChiamataMiaAggiungiServizioAccessorio350, TestoWorkinfo and
  ''' SwPublic included, so a change to the shared sequence has to be made in all three methods.
  ''' </summary>
  Friend Sub SPChiamataRimuoviServizioAccessorio350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDServizioAccessorio As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
    ' Only this object code differs from the synchronous add method; the procedure's name and its
    ' error descriptions both follow from it.
    Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviServizioAccessorio).NomeOggetto
    Me.ErroreFunzione_internal = False
    Me.NumeroErrore_internal = 0
    Dim Connessione_Renamed As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ComandoSQL_Renamed As SqlClient.SqlCommand
    Try
      Connessione_Renamed.Open()
    Catch exception_SQL As Exception
      Me.ErroreFunzione_internal = True
      Me.StringaErrore_internal = exception_SQL.Message
      Exit Sub
    End Try

    Me.StringaSQL_internal = "Select * from Sysobjects"
    Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
    ComandoSQL_Renamed = New SqlClient.SqlCommand(Me.StringaSQL_internal, Connessione_Renamed)
    ' The existence check again looks only in dbo, so a missing procedure stops the call with the
    ' version message before any parameter is bound.
    ComandoSQL_Renamed.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & Me.NomeComando_internal & "]"
    Try
      Me.TabellaSQL_internal = ComandoSQL_Renamed.ExecuteReader()
    Catch eccezione As Exception
      Me.ErroreFunzione_internal = True
      Me.StringaErrore_internal = eccezione.Message
    End Try
    If Not Me.ErroreFunzione_internal Then
      With Me.TabellaSQL_internal
        If .HasRows Then
          Me.StringaErrore_internal = ""
          Me.ErroreFunzione_internal = False
        Else
          Me.ErroreFunzione_internal = True
          Me.StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
        End If
        .Close()
      End With
    End If

    If Not Me.ErroreFunzione_internal Then
      Try
        ComandoSQL_Renamed = New SqlClient.SqlCommand(Me.NomeComando_internal, Connessione_Renamed)
        ComandoSQL_Renamed.CommandType = CommandType.StoredProcedure
      Catch exception_SQL As Exception
        Me.ErroreFunzione_internal = True
        Me.StringaErrore_internal = exception_SQL.Message
      End Try
      If Not Me.ErroreFunzione_internal Then
        Me.NomeParametroSQL_internal = "@Ritorno"
        Me.TipoParametroSQL_internal = SqlDbType.Int
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        Me.ParametroSQL_internal.Value = 0
        Me.ParametroSQL_internal.Direction = ParameterDirection.Output
        Me.NomeParametroSQL_internal = "@StringaErrore"
        Me.TipoParametroSQL_internal = SqlDbType.NVarChar
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        Me.ParametroSQL_internal.Size = 4000
        Me.ParametroSQL_internal.Value = ""
        ' The procedure behind this object code must declare the same two outputs; a missing name
        ' here raises an exception at execution, which becomes code 1001.
        Me.ParametroSQL_internal.Direction = ParameterDirection.Output
        Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        Me.TipoParametroSQL_internal = SqlDbType.Bit
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione
        Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata
        Me.NomeParametroSQL_internal = "@AnnoRiferimento"
        Me.TipoParametroSQL_internal = SqlDbType.SmallInt
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = AnnoRiferimento
        Me.NomeParametroSQL_internal = "@NumeroChiamata"
        Me.TipoParametroSQL_internal = SqlDbType.Int
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = NumeroChiamata
        Me.NomeParametroSQL_internal = "@SIDServizioAccessorio"
        Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDServizioAccessorio
        Me.NomeParametroSQL_internal = "@TestoWorkinfo"
        Me.TipoParametroSQL_internal = SqlDbType.NVarChar
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = TestoWorkinfo
        Me.NomeParametroSQL_internal = "@SwPublic"
        Me.TipoParametroSQL_internal = SqlDbType.Bit
        Me.ParametroSQL_internal = ComandoSQL_Renamed.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
        ComandoSQL_Renamed.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwPublic
        Try
          ' Any exception from the server is again reported as code 1001 with its message, and the
          ' two outputs are not read.
          ComandoSQL_Renamed.ExecuteNonQuery()
        Catch eccezione As Exception
          Me.ErroreFunzione_internal = True
          Me.NumeroErrore_internal = 1001
          Me.StringaErrore_internal = eccezione.Message
        End Try
        If Not Me.ErroreFunzione_internal Then
          Try
            Me.NumeroErrore_internal = CInt(ComandoSQL_Renamed.Parameters.Item("@Ritorno").Value)
          Catch eccezione As Exception
            Me.NumeroErrore_internal = -1I
            Me.StringaErrore_internal = eccezione.Message
          End Try
          Try
            Me.StringaErrore_internal = CStr(ComandoSQL_Renamed.Parameters.Item("@StringaErrore").Value)
          Catch eccezione As Exception
            Me.StringaErrore_internal = ""
          End Try
          ' Success again requires a positive @Ritorno; 0 and negative codes set the flag.
          If Me.NumeroErrore_internal > 0 Then
            Me.ErroreFunzione_internal = False
          Else
            Me.ErroreFunzione_internal = True
          End If
          ' As in the synchronous add method, positive codes also take their text from
          ' StringaDescrizioneErrore35, so only -1 and -2 keep the text read above.
          If Me.NumeroErrore_internal <> -1I And Me.NumeroErrore_internal <> -2I Then
            Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(Me.NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
          End If
        End If

      End If
    End If

    ' Closing here also covers the paths where the existence check failed or the command could not
    ' be built, since both leave the connection open until this point.
    Connessione_Renamed.Close()
    Exit Sub
  End Sub

End Class

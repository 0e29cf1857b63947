' Runs three cancel-ticket stored procedures on SQL Server, one per method, and the methods differ
' only in which CodiceOggetto35 entry supplies the procedure name. Each method opens a connection
' built from the server and database names and checks sysobjects that the named procedure exists
' in the dbo schema. It then calls the procedure with two output parameters and seven pass-through
' inputs and turns the returned integer into a success flag and a message. Results are not
' returned. They are left in the instance fields ErroreFunzione_internal, NumeroErrore_internal
' and StringaErrore_internal, which each call overwrites, so a caller must read them after one
' call and before the next.
Partial Public Class SP35
#Region "Dichiarazione Variabili"

#End Region

#Region "Chiamate alle Stored Procedures"

  ''' <summary>
  ''' Runs the procedure mapped to CodiceOggetto35.SPCancelATicketCreatedByMe, passing the seven
  ''' arguments after NomeServer and NomeDataBase unchanged as parameters of the same names. On
  ''' return, ErroreFunzione_internal is False only when the procedure ran and returned a positive
  ''' code.
  ''' </summary>
  Friend Sub SPCancelATicketCreatedByMe350(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As System.Guid, _
                                           ByVal SIDTipoChiamata As System.Guid, _
                                           ByVal AnnoRiferimento As Int16, _
                                           ByVal NumeroChiamata As Int32, _
                                           ByVal TestoWorkinfo As String, _
                                           ByVal SwPublic As Boolean)
    Dim ConnessioneSQL As SqlClient.SqlConnection
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlClient.SqlCommand

    ' The resolved name feeds both the existence query and the CommandText of the call, so both
    ' always refer to the same object.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketCreatedByMe).NomeOggetto

    ' Resetting the status fields stops a previous call's result from leaking into this one.
    ' NumeroErrore_internal stays 0 on connection, lookup or command-creation failures, which
    ' separates them from the 1001 set when execution fails.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    'Connessione al server
    ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    ErroreConnessione = False
    ' A failed Open is caught rather than thrown, so the caller sees it only through
    ' ErroreFunzione_internal and the exception message.
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    ' The connection never opened, so leaving here skips the Close at the end without losing
    ' anything.
    If ErroreConnessione Then
      ErroreFunzione_internal = True
      Exit Sub
    End If

    'Lettura della presenza dell'SP
    StringaSQL_internal = "Select * from Sysobjects"
    ' The procedure name travels as the @NomeComando parameter and is wrapped in brackets inside
    ' SQL, so it is never spliced into the command text. For a name X the server evaluates
    ' object_id(N'[dbo].[X]'), and a non-null id matches one sysobjects row.
    StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

    ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
    ' No size is given, so SqlClient sizes the NVarChar from the value.
    ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando_internal
    Try
      TabellaSQL_internal = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    'Tabella disponibile per lettura
    If Not ErroreFunzione_internal Then
      With TabellaSQL_internal
        ' Only whether a row exists matters here; the row's columns are never read.
        If .HasRows = True Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          ' A missing procedure counts as an error with a resource message, and
          ' NumeroErrore_internal stays 0.
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
        ' The reader must be closed before the stored procedure runs on the same connection,
        ' because a SqlConnection allows only one open reader unless multiple active result sets
        ' are enabled. It is closed here only when ExecuteReader succeeded, since otherwise no
        ' reader exists.
        .Close()
      End With
    End If

    'Se non ci sono stati errori, eseguo il comando di inserimento
    If Not ErroreFunzione_internal Then

      Try
        ' With CommandType.StoredProcedure the CommandText is just the procedure name, and
        ' parameters bind by name. The names added below must therefore match the procedure's own
        ' parameter names exactly.
        ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
        ComandoSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno carries the procedure's result code back, and the whole success test further
        ' down rests on it.
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        'Potrebbe essere stata tipizzata in modo errato, lasciata come NVarChar(4000)
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' SqlClient needs an explicit Size for a variable-length output parameter, and 4000 is the
        ' largest NVarChar length short of MAX.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Looking the parameter up by name returns the same object just stored in
        ' ParametroSQL_internal.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        NomeParametroSQL_internal = "@AnnoRiferimento"
        ' Int16 maps onto SmallInt with the same range, -32768 to 32767, so any AnnoRiferimento
        ' fits.
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' No size is set, so the parameter length follows the length of TestoWorkinfo on each
        ' call.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


        Try
          ' Any exception from the call, such as a server error raised inside the procedure or a
          ' timeout, sets code 1001, and the output parameters are then not read.
          ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
          Try
            ' CInt throws on a DBNull output, which gives code -1. The exception message stored
            ' here is replaced by the next block whenever @StringaErrore converts.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
          Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
          End Try
          Try
            ' CStr throws on DBNull, so a NULL @StringaErrore ends up as an empty string.
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
          Catch ex As Exception
            StringaErrore_internal = ""
          End Try

          ' Only positive codes count as success. A return of 3 gives success, while 0, -1 from a
          ' failed cast, or any other negative value sets the error flag.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If

          ' For -1 and -2 the text from @StringaErrore (or "") is kept. Every other code, success
          ' codes included, is replaced by the description that StringaDescrizioneErrore35 gives
          ' for this procedure name and code. For example, a return of 7 leaves the flag False
          ' with the description for 7, and a return of -2 keeps the procedure's own text.
          If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
          End If
        End If 'If Not ErroreFunzione Then (Se non c'erano errori esecuzione della SP)

      End If 'Se il comando non ha sollevato eccezioni

    End If 'Si era in sola ricerca errori

    'chiudo la connessione con il database
    ConnessioneSQL.Close()

  End Sub

  ''' <summary>
  ''' Same flow as SPCancelATicketCreatedByMe350, but uses the procedure mapped to
  ''' SPCancelATicketWhereWelteRiaTheContact. The parameters and the handling of the return code are
  ''' identical.
  ''' </summary>
  Friend Sub SPCancelATicketWhereWelteRiaTheContact350(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                  ByVal SIDOrganizzazione As System.Guid, _
                                                  ByVal SIDTipoChiamata As System.Guid, _
                                                  ByVal AnnoRiferimento As Int16, _
                                                  ByVal NumeroChiamata As Int32, _
                                                  ByVal TestoWorkinfo As String, _
                                                  ByVal SwPublic As Boolean)
    Dim ConnessioneSQL As SqlClient.SqlConnection
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlClient.SqlCommand

    ' This lookup key is the only point where this method departs from
    ' SPCancelATicketCreatedByMe350.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketWhereWelteRiaTheContact).NomeOggetto

    ' Each call overwrites the three status fields, so they describe only the most recent call.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    'Connessione al server
    ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    ErroreConnessione = False
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    ' Leaving before the existence check means no reader or command is created on an unopened
    ' connection.
    If ErroreConnessione Then
      ErroreFunzione_internal = True
      Exit Sub
    End If

    'Lettura della presenza dell'SP
    StringaSQL_internal = "Select * from Sysobjects"
    ' The name is checked in the dbo schema only, and a procedure that exists under another schema
    ' is reported as unavailable.
    StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

    ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
    ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando_internal
    Try
      TabellaSQL_internal = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    'Tabella disponibile per lettura
    If Not ErroreFunzione_internal Then
      With TabellaSQL_internal
        ' One matching sysobjects row is enough to go on; its contents are ignored.
        If .HasRows = True Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
        ' Closing the reader frees the connection for the ExecuteNonQuery below.
        .Close()
      End With
    End If

    'Se non ci sono stati errori, eseguo il comando di inserimento
    If Not ErroreFunzione_internal Then

      Try
        ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
        ComandoSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        'Potrebbe essere stata tipizzata in modo errato, lasciata come NVarChar(4000)
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Without this Size, adding an NVarChar output parameter would fail at execution time.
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

        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' All seven inputs are set before execution; none of them has a default on this side.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


        Try
          ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          ' Code 1001 marks a failure while running the procedure, as opposed to a procedure that
          ' ran and returned a non-positive code.
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
          Try
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
          Catch ex As Exception
            ' A -1 from here stays below zero, so the error flag is set and the description lookup
            ' is skipped.
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
          End Try
          Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
          Catch ex As Exception
            StringaErrore_internal = ""
          End Try

          ' A zero code counts as failure even though the procedure itself ran without an
          ' exception.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If

          ' Casting to CodiciErrore35 works for any integer, so unlisted codes still reach the
          ' description lookup.
          If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
          End If
        End If 'If Not ErroreFunzione Then (Se non c'erano errori esecuzione della SP)

      End If 'Se il comando non ha sollevato eccezioni

    End If 'Si era in sola ricerca errori

    'chiudo la connessione con il database
    ConnessioneSQL.Close()

  End Sub

  ''' <summary>
  ''' Runs the procedure mapped to CodiceOggetto35.SPCancelATicketSharedWithMe, with the same
  ''' arguments, existence check and result handling as the two methods above.
  ''' </summary>
  Friend Sub SPCancelATicketSharedWithMe350(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                            ByVal SIDOrganizzazione As System.Guid, _
                                            ByVal SIDTipoChiamata As System.Guid, _
                                            ByVal AnnoRiferimento As Int16, _
                                            ByVal NumeroChiamata As Int32, _
                                            ByVal TestoWorkinfo As String, _
                                            ByVal SwPublic As Boolean)
    Dim ConnessioneSQL As SqlClient.SqlConnection
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlClient.SqlCommand

    ' The name resolved here is also what StringaDescrizioneErrore35 receives, so error texts are
    ' looked up for this procedure.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketSharedWithMe).NomeOggetto

    ' The flag starts False, and only the later steps can set it, each on its own failure.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    'Connessione al server
    ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    ErroreConnessione = False
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try

    ' On a connection failure NumeroErrore_internal is still 0 and StringaErrore_internal holds
    ' the exception message.
    If ErroreConnessione Then
      ErroreFunzione_internal = True
      Exit Sub
    End If

    'Lettura della presenza dell'SP
    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

    ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
    ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando_internal
    Try
      ' The reader is kept in TabellaSQL_internal, which the next block reads and closes.
      TabellaSQL_internal = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try

    'Tabella disponibile per lettura
    If Not ErroreFunzione_internal Then
      With TabellaSQL_internal
        If .HasRows = True Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
        ' The connection is released for the stored-procedure call; leaving the reader open would
        ' make that call throw.
        .Close()
      End With
    End If

    'Se non ci sono stati errori, eseguo il comando di inserimento
    If Not ErroreFunzione_internal Then

      Try
        ' ComandoSQL is reused, replacing the lookup command, whose reader is already closed.
        ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
        ComandoSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        'Potrebbe essere stata tipizzata in modo errato, lasciata come NVarChar(4000)
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The output buffer is preset to an empty string, and its size caps the message the
        ' procedure can return at 4000 characters.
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

        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


        Try
          ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          ' The exception message is kept as the error text, because the output parameters cannot
          ' be trusted after a failed execution.
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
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

          ' This is the same positive-means-success rule as the other two methods, so callers can
          ' treat all three alike.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If

          ' The description lookup also runs for success codes, so on success
          ' StringaErrore_internal holds a description rather than the procedure's raw text.
          If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
          End If
        End If 'If Not ErroreFunzione Then (Se non c'erano errori esecuzione della SP)

      End If 'Se il comando non ha sollevato eccezioni

    End If 'Si era in sola ricerca errori

    'chiudo la connessione con il database
    ConnessioneSQL.Close()

  End Sub

#End Region

End Class

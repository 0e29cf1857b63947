' Runs two stored procedures on SQL Server against a call record identified by organisation, call
' type, reference year and call number. One procedure approves the call and has a synchronous and
' an asynchronous variant; the other removes the approval. Each method resets the class-level
' result fields, opens its own connection, checks in sysobjects that the procedure exists under
' dbo, binds the same nine parameters and executes. Results come back only through the shared
' fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller
' must read them after one call and before the next call on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

  '********************************************************************************
  '*                     INFORMAZIONI SUL RITORNO DI UNA FUNZIONE                 *
  '********************************************************************************
  'Variabile che indica se il ritorno della funzione è un errore. *******************
  'Variabile contenente il numero dell'errore. **************************************
  'Variabile contenente il messaggio di ritorno della funzione. *********************
  '********************************************************************************

  '********************************************************************************
  '*                  INFORMAZIONI SU UN PARAMETRO DI UNA QUERY                   *
  '********************************************************************************
  'Oggetto rappresentante un parametro di un comando. *******************************
  'Variabile rappresentante il tipo di un parametro. ********************************
  'Variabile rappresentante il nome di un parametro. ********************************
  '********************************************************************************

  '********************************************************************************
  '*                     INFORMAZIONI SUL RECORDSET RITORNATO                     *
  '********************************************************************************
  'Oggetto rappresentante il contenuto di una tabella. ******************************
  '********************************************************************************

  '********************************************************************************
  '*                       INFORMAZIONI SU UNA TRANSAZIONE                        *
  '********************************************************************************
  'Variabile che indica il nome di un comando. **************************************
  'Variabile rappresentante il tempo massimo di attesa. *****************************
  'Variabile contenente le informazioni su di un ritardo di esecuzione. *************
  'Variabile contenente il time-out della sleep. ************************************
  '********************************************************************************

  '********************************************************************************
  '*                    INFORMAZIONI COMUNI PER PIU' QUERIES                      *
  '********************************************************************************
  'Variabile che contiene la stringa di caricamento di una Stored Procedure. ********
  '********************************************************************************

  'ChiamataMiaApprova
  Friend Sub SPChiamataMiaApprova350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                   SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid, AnnoRiferimento As Short,
                   NumeroChiamata As Integer, TestoWorkinfo As String, SwPublic As Boolean)
    ' Resolves the procedure name from the schema table by object code. The same name then drives
    ' the existence check, the command text and the error-description lookup at the end, so all
    ' three refer to the same database object.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaApprova).NomeOggetto
    ' Resets the shared result fields, which the instance keeps between calls.
    ' StringaErrore_internal is not reset here, but every path below writes it before returning:
    ' on an open failure, on a lookup failure, or in the existence result.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    '*************************************************************************************************
    '* Apre la connessione verso il database specificato. ********************************************
    '*************************************************************************************************
    Dim CnSQL As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    ' Reused for two different commands: first the sysobjects lookup, then the stored-procedure
    ' call.
    Dim CommandSQL As SqlCommand
    Try
      ' An open failure ends the method at once with NumeroErrore_internal still 0, so this path
      ' skips the Close at the end.
      CnSQL.Open()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
      Exit Sub
    End Try

    '*************************************************************************************************
    '* Verifica l'esistenza del comando ad oggetto. *************************************************
    '*************************************************************************************************
    StringaSQL_internal = "Select * from Sysobjects"
    ' object_id yields NULL for a name that does not exist, so the query returns no rows in that
    ' case and a row when the procedure is present.
    StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
    CommandSQL = New SqlCommand(StringaSQL_internal, CnSQL)
    ' Wrapping the name as [dbo].[name] fixes the lookup to the dbo schema; for example, a
    ' resolved name Foo is looked up as [dbo].[Foo]. The name is bound as a parameter rather than
    ' placed in the SQL text.
    CommandSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
    Try
      ' A failing lookup sets the error flag but leaves NumeroErrore_internal at 0, and the flag
      ' checks below skip every later step.
      TabellaSQL_internal = CommandSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try
    If Not (ErroreFunzione_internal) Then
      With TabellaSQL_internal
        ' Only row presence matters; the columns returned by Select * are never read. No rows
        ' means the procedure is missing from this database, which is reported with the resource
        ' message while NumeroErrore_internal stays 0.
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
      End With
      ' The reader must be closed before the next command runs on this connection. A SqlConnection
      ' without multiple active result sets allows one open reader at a time, and ExecuteNonQuery
      ' would otherwise throw.
      TabellaSQL_internal.Close()
    End If

    '*************************************************************************************************
    '* Inizializza una variabile di comando. *********************************************************
    '*************************************************************************************************
    If Not ErroreFunzione_internal Then
      Try
        ' CommandSQL now refers to the stored-procedure command, replacing the sysobjects command.
        CommandSQL = New SqlCommand(NomeComando_internal, CnSQL)
        CommandSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try
      '************************************************************************************************
      '* Aggiunge i parametri al comando SQL **********************************************************
      '************************************************************************************************
      If Not ErroreFunzione_internal Then
        ' Parametro: Valore di ritorno 
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' Declared as Output, so the procedure writes the return code and the code reads it back
        ' after execution. The 0 set here is only what the parameter holds before the call.
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' Parametro: Errore 
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A variable-length output parameter needs a Size. 4000 is the largest NVarChar length
        ' short of max, and it bounds the text the procedure can return.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' Parametro: @SwTestaDirittiEsecuzione 
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        ' Parameter names and SQL types must match the procedure's declaration. Bit carries each
        ' Boolean as 1 or 0.
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        ' Parametro: @SIDOrganizzazione 
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        ' Both identifiers travel as UniqueIdentifier. Guid.Empty is sent as an ordinary value,
        ' not as NULL.
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' Parametro: @SIDTipoChiamata 
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        ' Parametro: @AnnoRiferimento 
        NomeParametroSQL_internal = "@AnnoRiferimento"
        ' SmallInt matches the Short argument, so the client accepts any AnnoRiferimento from
        ' -32768 to 32767.
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        ' Parametro: @NumeroChiamata 
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        ' Parametro: @TestoWorkinfo 
        NomeParametroSQL_internal = "@TestoWorkinfo"
        ' Sent as non-Unicode VarChar, unlike the NVarChar error text.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ' The text is trimmed of leading and trailing white space before binding, so "  note "
        ' arrives as "note".
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A Nothing TestoWorkinfo is sent as an empty string.
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim

        ' Parametro: @SwPublic 
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

        '*********************************************************************************************
        '* Esegue il comando *************************************************************************
        '*********************************************************************************************
        Try
          ' Any exception raised by the server or the connection is recorded as code 1001 with the
          ' exception text, and the output parameters are then not read.
          CommandSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try
        '*********************************************************************************************
        '* Verifica se ci sono stati errori durante l'inserimento dati *******************************
        '*********************************************************************************************
        If Not ErroreFunzione_internal Then
          ' Lettura dei parametri */
          Try
            ' Output values are only available once execution has completed. If this value cannot
            ' be converted to Integer, the code falls back to -1.
            NumeroErrore_internal = CommandSQL.Parameters("@Ritorno").Value
          Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
          End Try
          Try
            ' This read replaces any text set just above. StringaErrore_internal therefore ends as
            ' the procedure's own message, or as empty if reading it throws.
            StringaErrore_internal = CommandSQL.Parameters("@StringaErrore").Value
          Catch ex As Exception
            StringaErrore_internal = ""
          End Try
          ' A positive return code means success; zero or a negative code means failure. For
          ' example, @Ritorno set to 1 yields success, while 0 yields an error, as does -1 from a
          ' failed read.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If
          ' Codes -1 and -2 keep the text already present. For every other code, success included,
          ' the text is replaced by the description FunzioniComuni35 returns for this procedure
          ' name and code.
          If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If
      End If
    End If
    ' Reached after every handled outcome except a failed Open, so the connection opened above is
    ' released whether the procedure succeeded or not.
    CnSQL.Close()
  End Sub
  '*********************************************************************************************
  '* ChiamataMiaApprova con Chiamata Asincrona *************************************************
  '*********************************************************************************************
  Friend Sub SPChiamataMiaApprova350_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                   SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid, AnnoRiferimento As Short,
                   NumeroChiamata As Integer, TestoWorkinfo As String, SwPublic As Boolean)
    ' Supplies the wait and cancel calls used below. It is built with the connection time-out and
    ' only comes into play after BeginExecuteNonQuery has started the call.
    Dim FunzioniDiBase As New SP(ConnectionTimeOut_internal)
    ' Handle returned by BeginExecuteNonQuery. The same handle is passed to the wait, to
    ' EndExecuteNonQuery and to the cancel call, so all three refer to one pending execution.
    Dim LimitiTemporali As System.IAsyncResult

    ' Up to parameter binding, this mirrors the synchronous approval method step for step,
    ' including the existence check and the shared result fields.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaApprova).NomeOggetto
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    '*************************************************************************************************
    '* Apre la connessione verso il database specificato. ********************************************
    '*************************************************************************************************
    Dim CnSQL As SqlConnection = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
    Dim CommandSQL As SqlCommand
    Try
      ' As in the synchronous version, an open failure returns immediately with
      ' NumeroErrore_internal at 0 and no Close.
      CnSQL.Open()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
      Exit Sub
    End Try
    '*************************************************************************************************
    '* Verifica l'esistenza del comando ad oggetto. *************************************************
    '*************************************************************************************************
    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
    CommandSQL = New SqlCommand(StringaSQL_internal, CnSQL)
    CommandSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
    Try
      ' The existence lookup still runs synchronously; only the procedure call itself is
      ' asynchronous.
      TabellaSQL_internal = CommandSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try
    If Not (ErroreFunzione_internal) Then
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
      End With
      ' Closed before the procedure command starts, for the same one-open-reader-per-connection
      ' rule.
      TabellaSQL_internal.Close()
    End If

    '*************************************************************************************************
    '* Inizializza una variabile di comando. *********************************************************
    '*************************************************************************************************
    If Not ErroreFunzione_internal Then
      Try
        CommandSQL = New SqlCommand(NomeComando_internal, CnSQL)
        CommandSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try
      '************************************************************************************************
      '* Aggiunge i parametri al comando SQL **********************************************************
      '************************************************************************************************
      If Not ErroreFunzione_internal Then
        ' Parametro: Valore di ritorno 
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' Parametro: Errore 
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' Parametro: @SwTestaDirittiEsecuzione 
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        ' Parametro: @SIDOrganizzazione 
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' Parametro: @SIDTipoChiamata 
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        ' Parametro: @AnnoRiferimento 
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        ' Parametro: @NumeroChiamata 
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        ' Parametro: @TestoWorkinfo 
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Uses the same trimming rule as the synchronous version, so both variants send identical
        ' text for the same input.
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim

        ' Parametro: @SwPublic 
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

        '**********************************************************************************************
        '* Se richiamato Esegue una query asincrona ***************************************************
        '**********************************************************************************************
        Try
          ' This only starts the call and returns at once. A failure to start is recorded as 1001,
          ' and the flag check then skips the wait entirely.
          LimitiTemporali = CommandSQL.BeginExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try

        '**********************************************************************************************
        '* Verifica se ci sono stati errori durante l'inserimento dati ********************************
        '**********************************************************************************************
        If Not ErroreFunzione_internal Then
          '********************************************************************************************
          '* Attende il completamento della query asincrona (se il tempo di attesa supera quello    ***
          '* impostato nelle variabili di configurazione relative esce riportando un errore)        ***
          '********************************************************************************************
          If FunzioniDiBase.AttendiRitardoQueryAsincrona(LimitiTemporali, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
            '********************************************************************************************
            '* Termina l'esecuzione della query asincrona ***********************************************
            '********************************************************************************************
            Try
              ' Reached only when AttendiRitardoQueryAsincrona returns True for the handle, the
              ' query time-out and the sleep time-out. EndExecuteNonQuery rethrows any error
              ' raised during execution, which is recorded as 1001 as in the synchronous path.
              CommandSQL.EndExecuteNonQuery(LimitiTemporali)
            Catch ex As Exception
              ErroreFunzione_internal = True
              NumeroErrore_internal = 1001
              StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
              ' Lettura dei parametri */
              Try
                ' Output parameters are filled only after EndExecuteNonQuery completes, which is
                ' why they are read here and not right after BeginExecuteNonQuery.
                NumeroErrore_internal = CommandSQL.Parameters("@Ritorno").Value
              Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
              End Try
              Try
                StringaErrore_internal = CommandSQL.Parameters("@StringaErrore").Value
              Catch ex As Exception
                StringaErrore_internal = ""
              End Try
              ' Same rule as the synchronous version: a positive code is success, and zero or a
              ' negative code is failure.
              If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
              Else
                ErroreFunzione_internal = True
                ' Here the description lookup sits inside the failure branch. On success, the text
                ' returned in @StringaErrore is kept; on failure, codes -1 and -2 still keep their
                ' existing text.
                If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
              End If
            End If
          Else
            ' A False wait result is treated as a time-out. The pending command and its handle go
            ' to AnnullaQueryAsincrona, and EndExecuteNonQuery is never called on this path.
            FunzioniDiBase.AnnullaQueryAsincrona(CommandSQL, LimitiTemporali)
            ErroreFunzione_internal = True
            ' -1002 is distinct from the 1001 execution failure and the -1 read failure, so
            ' callers can tell a time-out apart from the other errors.
            NumeroErrore_internal = -1002
            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
          End If
        End If
      End If
    End If
    ' Closed on timeout as well, after the pending command has been cancelled.
    CnSQL.Close()
  End Sub

  'ChiamataRimuoviApprovazione
  Friend Sub SPChiamataRimuoviApprovazione350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                   SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid, AnnoRiferimento As Short,
                   NumeroChiamata As Integer, TestoWorkinfo As String, SwPublic As Boolean)
    ' Same flow as the synchronous approval call; only the object code differs. The name resolved
    ' here selects the procedure that removes the approval and also keys the error-description
    ' lookup at the end.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviApprovazione).NomeOggetto
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    '*************************************************************************************************
    '* Apre la connessione verso il database specificato. ********************************************
    '*************************************************************************************************
    Dim CnSQL As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim CommandSQL As SqlCommand
    Try
      ' Uses the synchronous connection string. An open failure returns at once with the error
      ' flag set and NumeroErrore_internal at 0.
      CnSQL.Open()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
      Exit Sub
    End Try

    '*************************************************************************************************
    '* Verifica l'esistenza del comando ad oggetto. *************************************************
    '*************************************************************************************************
    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
    CommandSQL = New SqlCommand(StringaSQL_internal, CnSQL)
    ' Existence check against dbo, as in the approval methods. A database lacking this procedure
    ' reports the resource message instead of a server error.
    CommandSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
    Try
      ' A failed lookup sets the flag with the exception text, and the flag checks below skip the
      ' procedure call.
      TabellaSQL_internal = CommandSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = ex.Message
    End Try
    If Not (ErroreFunzione_internal) Then
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
      End With
      ' Must be closed before the procedure command runs on the same connection.
      TabellaSQL_internal.Close()
    End If

    '*************************************************************************************************
    '* Inizializza una variabile di comando. *********************************************************
    '*************************************************************************************************
    If Not ErroreFunzione_internal Then
      Try
        ' Replaces the lookup command with the stored-procedure command on the same open
        ' connection.
        CommandSQL = New SqlCommand(NomeComando_internal, CnSQL)
        CommandSQL.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try
      '************************************************************************************************
      '* Aggiunge i parametri al comando SQL **********************************************************
      '************************************************************************************************
      If Not ErroreFunzione_internal Then
        ' Parametro: Valore di ritorno 
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' The two output parameters carry the result back: @Ritorno holds the code and
        ' @StringaErrore holds up to 4000 characters of text.
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' Parametro: Errore 
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' Parametro: @SwTestaDirittiEsecuzione 
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The seven input parameters have the same names, types and order as in the approval call,
        ' so both procedures are invoked with identical arguments.
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        ' Parametro: @SIDOrganizzazione 
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' Parametro: @SIDTipoChiamata 
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        ' Parametro: @AnnoRiferimento 
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        ' Parametro: @NumeroChiamata 
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' NumeroChiamata together with AnnoRiferimento, SIDTipoChiamata and SIDOrganizzazione is
        ' what the procedure receives to identify the call.
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        ' Parametro: @TestoWorkinfo 
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A Nothing TestoWorkinfo is sent as an empty string. The text is sent as non-Unicode
        ' VarChar.
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim

        ' Parametro: @SwPublic 
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

        '*********************************************************************************************
        '* Esegue il comando *************************************************************************
        '*********************************************************************************************
        Try
          ' Any exception during execution is recorded as 1001, and the output parameters are left
          ' unread.
          CommandSQL.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = ex.Message
        End Try
        '*********************************************************************************************
        '* Verifica se ci sono stati errori durante l'inserimento dati *******************************
        '*********************************************************************************************
        If Not ErroreFunzione_internal Then
          ' Lettura dei parametri */
          Try
            ' Read only after ExecuteNonQuery has returned. A value that cannot be converted to
            ' Integer becomes -1.
            NumeroErrore_internal = CommandSQL.Parameters("@Ritorno").Value
          Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
          End Try
          Try
            ' Replaces any text set by the read above; if this read throws, the text becomes
            ' empty.
            StringaErrore_internal = CommandSQL.Parameters("@StringaErrore").Value
          Catch ex As Exception
            StringaErrore_internal = ""
          End Try
          ' For example, @Ritorno 3 gives success, while @Ritorno -5 gives an error whose text is
          ' then looked up for code -5.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If
          ' As in the synchronous approval call, this lookup runs for success codes too; only -1
          ' and -2 keep the text already set.
          If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If
      End If
    End If
    ' Releases the connection after every handled outcome except a failed Open, which has already
    ' returned.
    CnSQL.Close()
  End Sub
End Class

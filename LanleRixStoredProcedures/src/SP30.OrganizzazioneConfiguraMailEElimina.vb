' Updates an organisation's outgoing-mail settings and deletes an organisation by calling stored
' procedures, with two variants of each operation. Every method follows the same path: open a
' connection, confirm through sysobjects that the procedure named by Schema exists, bind @Ritorno
' and @StringaErrore as outputs plus the inputs, execute, then turn @Ritorno into a message.
' Results are not returned but left in ErroreFunzione, NumeroErrore and StringaErrore. Like
' NomeComando, StringaSQL, TabellaSQL and the parameter variables, these are not local to any
' method, so each call overwrites them and callers must read them right after the call. The
' deletion methods start the procedure asynchronously and bound its duration with a wait that can
' cancel it.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.StoredProcedures.SubroutinesComuni30
Imports LanleRix.Oggetti.XMLSistemaInterno30
Imports LanleRix.Oggetti.XMLConfigurazioneInterno30
Imports LanleRix.Interfacce.ListaOggetti300
Imports LanleRix.Utility.Compressione30
Imports LanleRix.Utility.CryptPwd30
Imports LanleRix.Utility.FunzioniDate30
Imports LanleRix.DataBaseManager.ModuloDB30
Imports LanleRix.DataBaseManager.ModuloDB301
Imports LanleRix.ExceptionManager.ModuloException30
Imports LanleRix.Oggetti.XMLGenerale30
Imports LanleRix.Oggetti.XMLOggettiGenerale30
Imports LanleRix.Oggetti.XMLOggettiSistema30
Imports LanleRix.Utility
Imports LanleRix.Security.ModuloCrypto30

Partial Public Class SP30


    '$region SPOrganizzazioneConfiguraMail300
    ''Scopo: Modifica la configurazione delle mail in uscita
    ''
    ''Parametri: Server, DataBase, ID dell'Organizzazione e impostazioni delle mail
    ''
    ''Data: 02/02/2007
    ''
Friend Sub SPOrganizzazioneConfiguraMail300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal InviaMailInserimentoCarico As Boolean, ByVal InviaMailInserimentoCaricocomeHTML As Boolean, ByVal IndirizzoMailInserimentoCarico As String, ByVal TestoFallBackOggettoInserimentoCarico As String, ByVal TestoFallBackMailInserimentoCarico As String, ByVal StringaFallBackFormatoNumericoPerMail As String, ByVal StringaFallBackFormatoDataPerMail As String)

    ' Sends one organisation's mail settings to the configuration procedure. Afterwards
    ' ErroreFunzione is False only when the procedure ran and @Ritorno was positive. NumeroErrore
    ' holds that code, or 1001 if execution threw, or 0 if the connection, the existence check or
    ' the command setup failed. StringaErrore holds a message.
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlCommand
    Dim ConnessioneSQL As SqlConnection

    ' The procedure name is looked up in the schema table by object code rather than written as a
    ' literal, so this method and SPOrganizzazioneConfiguraMail303 always call the same database
    ' object.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneConfiguraMail).NomeOggetto

    ' Reset first because these variables keep whatever the previous call left; a stale True error
    ' flag would otherwise skip every later step.
    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
		' A failure to open is recorded only in the local flag and the exception message, and
		' control falls through to the final Else, which sets ErroreFunzione.
		ConnessioneSQL.Open()
    Catch EX As Exception
    ErroreConnessione = True

    StringaErrore = EX.Message
    End Try

    If ErroreConnessione = False Then

    ' object_id returns NULL for an unknown name, so this query yields no rows when the database
    ' lacks the procedure; the code reports that as the procedure not being available for this
    ' version rather than as a call failure.
    StringaSQL = "Select * from Sysobjects"
    StringaSQL += " where id = object_id(@NomeOggetto)"

    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
    ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema, and it
    ' travels as a parameter rather than being spliced into the SQL text.
    ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

    Try
      TabellaSQL = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

    With TabellaSQL

    If .HasRows = True Then

    ' Clearing StringaErrore here drops a message left by an earlier call, so a later success
    ' never carries an old error text.
    StringaErrore = ""
    ErroreFunzione = False

    Else

    ErroreFunzione = True
    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

    End If

    ' The reader must be closed before the procedure runs on the same connection, because a
    ' connection allows only one open reader at a time unless multiple active result sets are
    ' enabled.
    .Close()

    End With

    End If

    If ErroreFunzione = False Then

    Try
      ' ComandoSQL is replaced rather than reused, so the @NomeOggetto parameter of the existence
      ' check does not carry over into the procedure call.
      ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
      ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch EX As Exception

    ErroreFunzione = True
    StringaErrore = EX.Message

    End Try

    If ErroreFunzione = False Then

    ' Both outputs are bound by name; if the procedure does not declare one of them, execution
    ' fails and is reported as 1001.
    NomeParametroSQL = "@Ritorno"
    TipoParametroSQL = SqlDbType.Int
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = 0
    ParametroSQL.Direction = ParameterDirection.Output

    NomeParametroSQL = "@StringaErrore"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ' A variable-length output needs an explicit Size or SqlClient refuses to execute; text longer
    ' than 4000 characters from the procedure is truncated.
    ParametroSQL.Size = 4000
    ParametroSQL.Value = ""
    ParametroSQL.Direction = ParameterDirection.Output

    NomeParametroSQL = "@SIDOrganizzazione"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = SIDOrganizzazione

    NomeParametroSQL = "@InviaMailInserimentoCarico"
    TipoParametroSQL = SqlDbType.Bit
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = InviaMailInserimentoCarico

    NomeParametroSQL = "@InviaMailInserimentoCaricocomeHTML"
    TipoParametroSQL = SqlDbType.Bit
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = InviaMailInserimentoCaricocomeHTML

    NomeParametroSQL = "@IndirizzoMailInserimentoCarico"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = IndirizzoMailInserimentoCarico

    NomeParametroSQL = "@TestoFallBackOggettoInserimentoCarico"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = TestoFallBackOggettoInserimentoCarico

    NomeParametroSQL = "@TestoFallBackMailInserimentoCarico"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = TestoFallBackMailInserimentoCarico

    NomeParametroSQL = "@StringaFallBackFormatoNumericoPerMail"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = StringaFallBackFormatoNumericoPerMail

    NomeParametroSQL = "@StringaFallBackFormatoDataPerMail"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = StringaFallBackFormatoDataPerMail

    Try
      ' Any exception from the server call, including an error raised inside the procedure, is
      ' reported as 1001 with the server's message, and the return-code mapping below is skipped.
      ComandoSQL.ExecuteNonQuery()
    Catch EX As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = EX.Message
    End Try

    If ErroreFunzione = False Then

    ' The status is read before the message so that the mapping below can overwrite the
    ' procedure's text by code.
    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
    Try
      ' CStr throws on DBNull, so a procedure that leaves @StringaErrore NULL yields an empty
      ' message instead of an exception.
      StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
    Catch

    StringaErrore = ""

    End Try

    ' Only positive codes count as success; a return of 0 is treated as a failure, like the
    ' negative codes.
    If NumeroErrore > 0 Then

    ErroreFunzione = False

    Else

    ErroreFunzione = True

    End If

    ' Each known code is replaced by a localised resource text; the procedure's own @StringaErrore
    ' survives only for -1, whose branch is empty.
    Select Case NumeroErrore

    Case 1

    StringaErrore = My.Resources.Configurazione_modificata_correttamente

    Case -1

    Case -5

    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

    Case -4

    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

    Case -3

    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

    Case Else

    ' Unknown codes keep the number visible: -7, for instance, gives the unspecified-error text
    ' followed by " (", the procedure name, and " [-7])".
    StringaErrore = My.Resources.Errore_non_specificato & _
    " (" & NomeComando & " [" & NumeroErrore & "])"

    End Select

    End If

    End If

    End If

    ' After a successful open, every path reaches this close, including a failed existence check
    ' and a 1001 error.
    ConnessioneSQL.Close()

    Else

    ' Reached only when Open threw: StringaErrore holds the exception message and NumeroErrore
    ' stays 0.
    ErroreFunzione = True

    End If

    End Sub
	'$endregion


    '$region SPOrganizzazioneConfiguraMail303
    ''Scopo: Modifica la configurazione delle mail in uscita
    ''
    ''Parametri: Server, DataBase, ID dell'Organizzazione e impostazioni delle mail
    ''
    ''Data: 02/02/2007
    ''
Friend Sub SPOrganizzazioneConfiguraMail303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal InviaMailInserimentoCarico As Boolean, ByVal InviaMailInserimentoCaricocomeHTML As Boolean, ByVal IndirizzoMailInserimentoCarico As String, ByVal TestoFallBackOggettoInserimentoCarico As String, ByVal TestoFallBackMailInserimentoCarico As String, ByVal StringaFallBackFormatoNumericoPerMail As String, ByVal StringaFallBackFormatoDataPerMail As String)

    ' Same call and parameters as SPOrganizzazioneConfiguraMail300. Only the final translation of
    ' @Ritorno differs: it is delegated to a shared lookup instead of an in-line Select Case.
    Dim ErroreConnessione As Boolean
    Dim ComandoSQL As SqlCommand
    Dim ConnessioneSQL As SqlConnection

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneConfiguraMail).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
    ConnessioneSQL.Open()
    Catch EX As Exception
    ErroreConnessione = True

    StringaErrore = EX.Message
    End Try

    If ErroreConnessione = False Then

    StringaSQL = "Select * from Sysobjects"
    StringaSQL += " where id = object_id(@NomeOggetto)"

    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
    ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

    Try
      TabellaSQL = ComandoSQL.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

    With TabellaSQL

    If .HasRows = True Then

    StringaErrore = ""
    ErroreFunzione = False

    Else

    ErroreFunzione = True
    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

    End If

    .Close()

    End With

    End If

    If ErroreFunzione = False Then

    Try
      ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
      ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch EX As Exception

    ErroreFunzione = True
    StringaErrore = EX.Message

    End Try

    If ErroreFunzione = False Then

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

    NomeParametroSQL = "@SIDOrganizzazione"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = SIDOrganizzazione

    NomeParametroSQL = "@InviaMailInserimentoCarico"
    TipoParametroSQL = SqlDbType.Bit
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = InviaMailInserimentoCarico

    NomeParametroSQL = "@InviaMailInserimentoCaricocomeHTML"
    TipoParametroSQL = SqlDbType.Bit
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = InviaMailInserimentoCaricocomeHTML

    NomeParametroSQL = "@IndirizzoMailInserimentoCarico"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = IndirizzoMailInserimentoCarico

    NomeParametroSQL = "@TestoFallBackOggettoInserimentoCarico"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = TestoFallBackOggettoInserimentoCarico

    NomeParametroSQL = "@TestoFallBackMailInserimentoCarico"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = TestoFallBackMailInserimentoCarico

    NomeParametroSQL = "@StringaFallBackFormatoNumericoPerMail"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = StringaFallBackFormatoNumericoPerMail

    NomeParametroSQL = "@StringaFallBackFormatoDataPerMail"
    TipoParametroSQL = SqlDbType.NVarChar
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ParametroSQL.Value = StringaFallBackFormatoDataPerMail

    Try
      ComandoSQL.ExecuteNonQuery()
    Catch EX As Exception

      ErroreFunzione = True
      ' Because ErroreFunzione is now True, the lookup below does not run, so 1001 keeps the
      ' exception message.
      NumeroErrore = 1001
      StringaErrore = EX.Message

    End Try

    If ErroreFunzione = False Then

    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
    Try
      StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
    Catch

    StringaErrore = ""

    End Try

    If NumeroErrore > 0 Then

    ErroreFunzione = False

    Else

    ErroreFunzione = True

    End If

    ' Codes -1 and -2 keep the text the procedure wrote in @StringaErrore. Every other code, the
    ' success code 1 included, is replaced by the description StringaDescrizioneErrore30 gives for
    ' this procedure name and code.
    If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then

    StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)

    End If

    End If

    End If

    End If

    ConnessioneSQL.Close()

    Else

    ' Open failure: same outcome as in SPOrganizzazioneConfiguraMail300, with NumeroErrore left at
    ' 0.
    ErroreFunzione = True

    End If

    End Sub
	'$endregion


    '$region SPOrganizzazioneElimina300_ASYNC
    ''Scopo: Esegue l'eliminazione dell'Organizzazione richiesta. ASINCRONO 
    ''
    ''Parametri: Server, DataBase e Organizzazione.
    ''
    ''Data: 12/02/2007
    ''
    Friend Sub SPOrganizzazioneElimina300_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid)
    ' Deletes one organisation without blocking in ExecuteNonQuery. The call is started with
    ' BeginExecuteNonQuery and waited on for a bounded time, and the outputs are read only if it
    ' finished in time. Codes are -101 if starting failed, 1001 if ending failed, -1002 on
    ' timeout, otherwise @Ritorno.
    Dim ErroreConnessione As Boolean
    Dim Result               As System.IAsyncResult
    Dim ComandoSQL As SqlCommand
    Dim ConnessioneSQL As SqlConnection
    ' Ritardo is built from this instance's ConnectionTimeOut and is used only to wait for and to
    ' cancel the started command.
    Dim Ritardo As New SP(Me.ConnectionTimeOut)

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneElimina).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    ' On .NET Framework, BeginExecuteNonQuery needs a connection string that enables asynchronous
    ' processing; this connection comes from StringaConnessioneAsincrona rather than
    ' StringaConnessione.
    ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

    Try
      ConnessioneSQL.Open()
    Catch EX As Exception
      ErroreConnessione = True

      StringaErrore = EX.Message
    End Try

    If ErroreConnessione = False Then

    StringaSQL = "Select * from Sysobjects"
    StringaSQL += " where id = object_id(@NomeOggetto)"

    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
    ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

    Try
      TabellaSQL = ComandoSQL.ExecuteReader()
    Catch EX As Exception
      ErroreFunzione = True
      StringaErrore = EX.Message
    End Try

    If ErroreFunzione = False Then

    With TabellaSQL

    If .HasRows = True Then

    StringaErrore = ""
    ErroreFunzione = False

    Else

    ErroreFunzione = True
    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

    End If

    .Close()

    End With

    End If

    If ErroreFunzione = False Then

    Try
      ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
      ComandoSQL.CommandType = CommandType.StoredProcedure
      ' CommandTimeout 0 removes ADO.NET's own limit, leaving the time bound to the wait below.
      ComandoSQL.CommandTimeout = 0
    Catch EX As Exception

      ErroreFunzione = True
      StringaErrore = EX.Message

    End Try

    If ErroreFunzione = False Then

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

    NomeParametroSQL = "@SIDOrganizzazione"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ' Set through the collection indexer, which reaches the same parameter object that was just
    ' added.
    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

    Try
      ' A failure to start is coded -101, distinct from 1001, which marks an error reported when
      ' the command is ended.
      Result = ComandoSQL.BeginExecuteNonQuery()
    Catch EX As Exception
      ErroreFunzione = True
      NumeroErrore = -101
      StringaErrore = EX.Message
    End Try

    If ErroreFunzione = False Then

    ' When this wait returns False, the command is cancelled and ended and the call is reported as
    ' a timeout with -1002.
    If Ritardo.AttendiRitardoQueryAsincrona(Result, 2, 10) Then

    Try
      ' EndExecuteNonQuery is where errors from the procedure surface, and it completes the output
      ' parameters, so they are read only after it.
      ComandoSQL.EndExecuteNonQuery(Result)
    Catch EX As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = EX.Message
    End Try

    If ErroreFunzione = True Then
      ' Jumps straight to the close so the status mapping is skipped and the 1001 message is kept;
      ' the label sits inside the opened-connection branch, so the connection is still closed.
      GoTo errore
    End If

    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
    Try
      StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
    Catch

    StringaErrore = ""

    End Try

    If NumeroErrore > 0 Then

    ErroreFunzione = False

    Else

    ErroreFunzione = True

    End If

    ' Same code-to-message mapping as the configuration method, except that 1 reports a successful
    ' deletion.
    Select Case NumeroErrore

    Case 1
    StringaErrore = My.Resources.Oggetto_eliminato_correttamente
    Case -1

    Case -5
    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

    Case -4
    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

    Case -3
    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

    Case Else
    StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
    End Select
    Else
    Ritardo.AnnullaQueryAsincrona(ComandoSQL, Result)
    ErroreFunzione = True
    ' On this path @Ritorno is never read, so nothing about the outcome of the deletion itself is
    ' reported beyond the timeout code.
    NumeroErrore = -1002
    StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
    End If
    End If

    End If

    End If

errore:

    ConnessioneSQL.Close()

    Else

    ErroreFunzione = True

    End If

    End Sub
	'$endregion


    '$region SPOrganizzazioneElimina302_ASYNC
    ''Scopo: Esegue l'eliminazione dell'Organizzazione richiesta. ASINCRONO 
    ''
    ''Parametri: Server, DataBase e Organizzazione.
    ''
    ''Data: 12/02/2007
    ''
    Friend Sub SPOrganizzazioneElimina302_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid)
    ' Same flow as SPOrganizzazioneElimina300_ASYNC, including the bounded wait, the cancellation
    ' and codes -101, 1001 and -1002; only the meaning of the procedure's negative return codes
    ' differs.
    Dim ErroreConnessione As Boolean
    Dim Result As System.IAsyncResult
    Dim ComandoSQL As SqlCommand
    Dim ConnessioneSQL As SqlConnection
    Dim Ritardo As New SP(Me.ConnectionTimeOut)

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneElimina).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

    Try
      ConnessioneSQL.Open()
    Catch EX As Exception
      ErroreConnessione = True

      StringaErrore = EX.Message
    End Try

    If ErroreConnessione = False Then

    StringaSQL = "Select * from Sysobjects"
    StringaSQL += " where id = object_id(@NomeOggetto)"

    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
    ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

    Try
      TabellaSQL = ComandoSQL.ExecuteReader()
    Catch EX As Exception
      ErroreFunzione = True
      StringaErrore = EX.Message
    End Try

    If ErroreFunzione = False Then

    With TabellaSQL

    If .HasRows = True Then

    StringaErrore = ""
    ErroreFunzione = False

    Else

    ErroreFunzione = True
    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione

    End If

    .Close()

    End With

    End If

    If ErroreFunzione = False Then

    Try
      ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
      ComandoSQL.CommandType = CommandType.StoredProcedure
      ComandoSQL.CommandTimeout = 0
    Catch EX As Exception

      ErroreFunzione = True
      StringaErrore = EX.Message

    End Try

    If ErroreFunzione = False Then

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

    NomeParametroSQL = "@SIDOrganizzazione"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

    Try
      Result = ComandoSQL.BeginExecuteNonQuery()
    Catch EX As Exception
      ErroreFunzione = True
      NumeroErrore = -101
      StringaErrore = EX.Message
    End Try

    If ErroreFunzione = False Then

    If Ritardo.AttendiRitardoQueryAsincrona(Result, 2, 10) Then

    Try
      ComandoSQL.EndExecuteNonQuery(Result)
    Catch EX As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = EX.Message
    End Try

    If ErroreFunzione = True Then
      GoTo errore
    End If

    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
    Try
      StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
    Catch

    StringaErrore = ""

    End Try

    If NumeroErrore > 0 Then

    ErroreFunzione = False

    Else

    ErroreFunzione = True

    End If

    ' The negative codes are numbered differently from SPOrganizzazioneElimina300_ASYNC: -6 is
    ' read-only, -5 organisation not present, -4 database being updated, -3 licence limits. Each
    ' method must be paired with the procedure whose codes it expects, or -4 and -5 are reported
    ' with the wrong text.
    Select Case NumeroErrore

    Case 1
    StringaErrore = My.Resources.Oggetto_eliminato_correttamente
    Case -1

    Case -6
    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

    Case -5
    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
    Case -4
    StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
    Case -3
    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

    Case Else
    StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
    End Select
    Else
    Ritardo.AnnullaQueryAsincrona(ComandoSQL, Result)
    ErroreFunzione = True
    NumeroErrore = -1002
    StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
    End If
    End If

    End If

    End If

errore:

    ' Reached after success, a mapped failure, a timeout, or the GoTo from a failed
    ' EndExecuteNonQuery.
    ConnessioneSQL.Close()

    Else

    ErroreFunzione = True

    End If

    End Sub
	'$endregion

End Class

' Creates a ticket on a hardware object by running a SQL Server stored procedure asynchronously,
' and reports the outcome through the class's shared _internal fields instead of a return value.
' The method opens a connection, checks in Sysobjects that the procedure exists in dbo, builds the
' command with its output and input parameters, and starts it with BeginExecuteNonQuery. It then
' passes the pending result and the class's time-out settings to errSP, and collects the outputs
' only if that call returns True. ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal carry the result, and a positive result also fills
' AnnoRiferimento_internal and NumeroChiamata_internal. Each step runs only while
' ErroreFunzione_internal is still False, and once Open succeeds a Finally closes the connection.
Imports System.Data.SqlClient
Partial Public Class SP35
    '
    '
    '
    '
    '
    '
    Friend Sub SPCreateATicketOnHardwareObjectsIAssist350_ASYNC( _
                    ByVal NomeServer As String, _
                    ByVal NomeDataBase As String, _
                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                    ByVal SIDOrganizzazione As Guid, _
                    ByVal SIDTipoChiamata As Guid, _
                    ByVal TipoOggetto As TipoOggettoChiamata, _
                    ByVal SIDOggetto As Guid, _
                    ByVal SIDPostazioneContatto As Guid, _
                    ByVal NomeContattoAlternativo As String, _
                    ByVal TelefonoContattoAlternativo As String, _
                    ByVal EMailContattoAlternativo As String, _
                    ByVal IndirizzoContattoAlternativo As String, _
                    ByVal NoteContattoAlternativo As String, _
                    ByVal SIDTipoProblema1 As Guid, _
                    ByVal SIDTipoProblema2 As Guid, _
                    ByVal SIDTipoProblema3 As Guid, _
                    ByVal TitoloProblema As String, _
                    ByVal NoteProblema As String, _
                    ByVal SIDFornitoreSupporto As Guid, _
                    ByVal SIDContratto As Guid, _
                    ByVal SIDCopertura As Guid, _
                    ByVal SIDPriorità As Guid, _
                    ByVal CodiceChiamataEsterna As String, _
                    ByVal DataScadenzaAttività As Date, _
                    ByVal SIDTipoGruppoSupporto1 As Guid, _
                    ByVal SIDTipoGruppoSupporto2 As Guid, _
                    ByVal SIDGruppoSupporto As Guid, _
                    ByVal SIDFlag1 As Guid, _
                    ByVal NoteFlag1 As String, _
                    ByVal SIDFlag2 As Guid, _
                    ByVal NoteFlag2 As String, _
                    ByVal SIDFlag3 As Guid, _
                    ByVal NoteFlag3 As String, _
                    ByVal XMLCondivisioni As XElement, _
                    ByVal XMLDocumenti As XElement)
                    '
        ' -----------
        ' Variabili
        ' -----------
        Dim ConnessioneSQL As SqlConnection
        ' The same variable holds first the Sysobjects lookup and then the procedure command. Both
        ' run on ConnessioneSQL, and the second assignment happens only after the lookup's reader
        ' has been closed.
        Dim ComandoSQL As SqlCommand
        ' This flag starts False by default. Only a failed Open sets it, and that skips everything
        ' up to the final else.
        Dim ErroreConnessione As Boolean
        '
        Dim Async_SPResult As IAsyncResult
        '
        Dim errSP As SP = New SP(ConnectionTimeOut_internal)
        '
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnHardwareObjectsIAssist).NomeOggetto
        '
        ErroreFunzione_internal = False
        ' The fields outlive each call, so they are reset here. StringaErrore_internal is not
        ' cleared; every later path assigns it.
        NumeroErrore_internal = 0
        '
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' Open runs synchronously, although the procedure call later is asynchronous. The lookup
        ' and the procedure both use this one connection.
        Try
            ' If Open fails, the exception message is kept, NumeroErrore_internal stays 0, and the
            ' final else sets ErroreFunzione_internal.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' The flag sends control to the final Else, the only place that sets
            ' ErroreFunzione_internal for a failed connection. The outer Try and its Finally are
            ' entered only after a successful Open, so Close is not called on an unopened
            ' connection.
            ErroreConnessione = True
            ' The exception text becomes the caller's message. The connection object stays
            ' unopened.
            StringaErrore_internal = ex.Message
        End Try
        '
        If Not (ErroreConnessione) Then
            ' Everything from here runs inside a Try whose Finally closes the connection. An
            ' exception that escapes the inner Catch blocks, such as from CByte, XElement.ToString
            ' or the ticket code lookup, therefore still releases the connection before it leaves
            ' the method.
            Try
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id gives NULL for an unknown name, so an empty result means the procedure is
            ' not in this database. The call then stops with the "not available for this version"
            ' message.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            '
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is passed as a parameter value, not spliced into the SQL text. The lookup
            ' only finds the procedure in the dbo schema.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            '
            Try
                '
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
                '
            Catch ex As Exception
                '
                ErroreFunzione_internal = True
                ' If the existence query fails, the run stops with the server's message, and
                ' NumeroErrore_internal is still 0.
                StringaErrore_internal = ex.Message
                '
            End Try
            '
            If Not (ErroreFunzione_internal) Then
                '
                With TabellaSQL_internal
                    '
                    If (.HasRows) Then
                        ' The reader has to be closed before the procedure runs, because the
                        ' connection carries only one open reader and the next command reuses it.
                        StringaErrore_internal = ""
                        ' The flag was already False to reach this branch. Clearing the message is
                        ' what matters, because StringaErrore_internal can still hold text from an
                        ' earlier call on the same instance.
                        ErroreFunzione_internal = False
                    Else
                        ' A missing procedure leaves NumeroErrore_internal at 0.
                        ErroreFunzione_internal = True
                        ' The resource text is the only message on this path. The procedure
                        ' command is not built, and only the Finally runs after this.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    '
                    .Close()
                    '
                End With
                '
            End If
            '
            If Not (ErroreFunzione_internal) Then
                '
                Try
                    '
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' With StoredProcedure the command text is the procedure name and parameters
                    ' bind by name. The order they are added in below does not matter.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                    '
                Catch ex As Exception
                    ' If the command cannot be created, the parameter section is skipped and only
                    ' the Finally runs.
                    ErroreFunzione_internal = True
                    ' If the command cannot be built, no parameter is added and the connection is
                    ' closed with this message.
                    StringaErrore_internal = ex.Message
                End Try
                '
                If Not (ErroreFunzione_internal) Then
                    '
                    '                                     !!!
                    '                                    ParametriStoredProcedure
                    '                                     !!!
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@Ritorno"
                    ' This is the procedure's result code. A positive value means success, with 20
                    ' marking a failed e-mail. Zero or a negative value means an error.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Parameters.Add(name, type) creates the parameter and returns it. Keeping the
                    ' return value in ParametroSQL_internal lets the next lines set Value and
                    ' Direction without a lookup.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    ' The 0 is replaced after completion by what the procedure put in the
                    ' parameter. The result is later read by name from the collection, not through
                    ' ParametroSQL_internal, which each new parameter overwrites.
                    ParametroSQL_internal.Value = 0
                    ' Because the direction is Output and not ReturnValue, this binds to a
                    ' parameter the procedure declares as @Ritorno OUTPUT, not to its RETURN
                    ' statement.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@StringaErrore"
                    ' nvarchar keeps any Unicode text the procedure writes into its message.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ' Size, Value and Direction are set on ParametroSQL_internal straight after
                    ' Add, while the variable still points at this parameter.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    ' Output strings need an explicit Size or SqlClient refuses to run the
                    ' command. 4000 is the longest non-MAX nvarchar, so a longer message from the
                    ' procedure arrives cut at 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ' The procedure overwrites this; whatever it returns is read back after
                    ' completion.
                    ParametroSQL_internal.Value = ""
                    ' The value is read back with CStr after completion. If that conversion
                    ' throws, for example on DBNull, the message becomes an empty string and the
                    ' call does not fail.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' A Boolean maps directly to bit, with True sent as 1 and False as 0.
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ' From this parameter on, Value is set through the collection's name lookup,
                    ' which returns the same object Add has just created.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    ' Guid is a value type, so every uniqueidentifier parameter here carries a
                    ' value, and none of them can reach the procedure as NULL from this method.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ' After a positive result, SIDOrganizzazione is also passed with
                    ' SIDTipoChiamata to LeggiDatiTicket_CodiceTipoChiamata350, which supplies the
                    ' type code in the ticket text.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    ' The code of this call type prefixes the ticket number in the success
                    ' message, as in "<code>-125-<year>".
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ' This key and SIDOrganizzazione are reused for the code lookup only after a
                    ' positive @Ritorno. Until then they are plain procedure inputs.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@O_AnnoRiferimento"
                    ' This parameter is output only and is read back after completion. Its
                    ' smallint range fits in the Int32 field, and together with the call number it
                    ' forms the ticket code.
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ' No Value is assigned, because the parameter only receives the year. The year
                    ' is read only when @Ritorno comes back positive.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@O_NumeroChiamata"
                    ' This value is read back with CLng into the Int64 field.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Like the year, the call number is read only on a positive @Ritorno. An int
                    ' always fits the Int64 field, so CLng cannot overflow on it.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@TipoOggetto"
                    ' The enum is sent as tinyint. CByte throws OverflowException for values
                    ' outside 0-255, and this line is outside any Catch, so such a value ends the
                    ' method with an exception rather than through the error fields.
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ' The tinyint sent is the enum's numeric value, so the procedure receives the
                    ' number behind each TipoOggettoChiamata member, not its name.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDOggetto"
                    ' SIDOggetto is sent as given. This method does not check that it matches the
                    ' kind sent in @TipoOggetto.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOggetto
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    ' SIDPostazioneContatto is sent alongside the five alternative-contact strings
                    ' below. The method passes all six as given and leaves any choice between them
                    ' to the procedure.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    ' No Size is set, so SqlClient sizes the parameter from the value. A Nothing
                    ' string leaves Value null, which SqlClient sends as an omitted parameter, not
                    ' as SQL NULL. The procedure's own default then applies, if it has one.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ' Every string argument below gets the same Nothing handling, because none of
                    ' them is checked or replaced before it is assigned.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                    ' VarChar is non-Unicode. Phone and e-mail characters outside the server code
                    ' page are replaced on the way in.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ' Phone and e-mail are the only VarChar parameters. All the other text
                    ' arguments, including @StringaErrore, use NVarChar.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@EMailContattoAlternativo"
                    ' E-mail uses the same non-Unicode type and the same inferred size as the
                    ' phone number.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                    ' The address goes back to NVarChar, so accented and other Unicode characters
                    ' reach the procedure unchanged.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@NoteContattoAlternativo"
                    ' No Size is set, so the client sends the note at its full length.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    ' The three problem types go in as three separate keys. This method sets no
                    ' rule linking them.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    ' The second and third problem types follow the same pattern, and each is sent
                    ' exactly as the caller gave it.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@TitoloProblema"
                    ' TitoloProblema and NoteProblema below are passed as plain text, with no
                    ' trimming or length check here.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TitoloProblema
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@NoteProblema"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteProblema
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    ' SIDFornitoreSupporto, SIDContratto and SIDCopertura are passed through
                    ' unchanged, each as its own uniqueidentifier.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDPriorità"
                    ' SqlClient binds by name, so this name, with its accented letter, must match
                    ' the procedure's parameter character for character. The same holds for
                    ' @DataScadenzaAttività.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    ' CodiceChiamataEsterna is sent as NVarChar with an inferred size, like the
                    ' other free-text fields.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    ' A Date below the SQL datetime range, such as an unset Date, fails when the
                    ' command starts. It then ends in the 1001 branch.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ' SQL datetime stores time in steps of about 3.33 ms, so the time part of
                    ' DataScadenzaAttività can be rounded. The Date's Kind is not sent.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    ' The two support group types and SIDGruppoSupporto go in as three independent
                    ' keys.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDFlag1"
                    ' Each of the three flags is sent as a key followed by its own note, @SIDFlagN
                    ' and then @NoteFlagN.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag1
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@NoteFlag1"
                    ' The flag notes are NVarChar, so free text in any script keeps its
                    ' characters. A Nothing note is handled the same way as the contact name.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag1
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDFlag2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag2
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@NoteFlag2"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag2
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@SIDFlag3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag3
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@NoteFlag3"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag3
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@XMLCondivisioni"
                    ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
                    ' after the Finally below has closed the connection.
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ' XElement.ToString yields well-formed XML text, and the server parses that
                    ' text for the xml parameter.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString()
                    '
                    ' -----------
                    ' Parametro
                    ' -----------
                    NomeParametroSQL_internal = "@XMLDocumenti"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ' The XML arguments are converted in the order the parameters are added. If
                    ' XMLCondivisioni is Nothing, this line is not reached.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
                    '
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString()
                    '
                    ' -----------
                    ' Query
                    ' -----------
                    Try
                        '
                        Async_SPResult = ComandoSQL.BeginExecuteNonQuery()
                        '
                    Catch ex As Exception
                        '
                        ErroreFunzione_internal = True
                        ' 1001 marks a failure to start or finish the asynchronous execution.
                        NumeroErrore_internal = 1001
                        ' The exception message is kept as the caller's text. 1001 is positive,
                        ' yet this path sets ErroreFunzione_internal to True, so the flag, not the
                        ' sign of the number, reports this failure.
                        StringaErrore_internal = ex.Message
                        '
                    End Try
                    '
                    If Not (ErroreFunzione_internal) Then
                        '
                        If (errSP.AttendiRitardoQueryAsincrona( _
                            Async_SPResult, _
                            AsyncQueryTimeOut_internal, _
                            SleepThreadTimeOut_internal)) Then
                            '
                            Try
                                '
                                ComandoSQL.EndExecuteNonQuery(Async_SPResult)
                                '
                            Catch ex As Exception
                                '
                                ErroreFunzione_internal = True
                                ' Errors raised inside the procedure surface here, when the result
                                ' is collected, not at BeginExecuteNonQuery. They get the same
                                ' 1001 as a failed start.
                                NumeroErrore_internal = 1001
                                ' Once EndExecuteNonQuery throws, no output parameter is read, so
                                ' the procedure's @StringaErrore text is not used on this path.
                                StringaErrore_internal = ex.Message
                                '
                            End Try
                            '
                            If Not (ErroreFunzione_internal) Then
                                '
                                Try
                                    '
                                    StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                                    '
                                Catch ex As Exception
                                    '
                                    StringaErrore_internal = ""
                                    '
                                End Try
                                '
                                Try
                                    '
                                    NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                                    '
                                Catch ex As Exception
                                    '
                                    NumeroErrore_internal = -1
                                    ' This text replaces the one read from @StringaErrore just
                                    ' above.
                                    StringaErrore_internal = ex.Message
                                    '
                                End Try
                                '
                                If (NumeroErrore_internal > 0) Then
                                    ' Only a positive @Ritorno means the ticket exists. Zero and
                                    ' every negative value count as failure, including the -1 set
                                    ' when @Ritorno cannot be read.
                                    ErroreFunzione_internal = False
                                Else
                                    ' For example, @Ritorno 7 or 20 keeps the flag False, and 0,
                                    ' -1, -2 or -5 set it True. The text then follows the ElseIf
                                    ' below: 0 and -5 get StringaDescrizioneErrore35. -2 keeps
                                    ' @StringaErrore. -1 keeps the procedure's text, or the
                                    ' conversion message if @Ritorno could not be read.
                                    ErroreFunzione_internal = True
                                End If
                                '
                                If (NumeroErrore_internal > 0) Then
                                    '
                                    Try
                                        ' The smallint arrives boxed as a Short, which CInt widens
                                        ' without loss.
                                        AnnoRiferimento_internal = CInt(ComandoSQL.Parameters("@O_AnnoRiferimento").Value)
                                    Catch ex As Exception
                                        ' If the output cannot be converted, for example when it
                                        ' comes back as DBNull, the year falls back to the value
                                        ' of AnnoRiferimento.
                                        AnnoRiferimento_internal = AnnoRiferimento
                                    End Try
                                    '
                                    Try
                                        ' A boxed Integer widens to Long, so only a non-numeric
                                        ' value such as DBNull reaches the Catch.
                                        NumeroChiamata_internal = CLng(ComandoSQL.Parameters("@O_NumeroChiamata").Value)
                                    Catch ex As Exception
                                        ' The call number gets the same fallback, from
                                        ' NumeroChiamata.
                                        NumeroChiamata_internal = NumeroChiamata
                                    End Try
                                    '
                                    If (NumeroErrore_internal <> 20) Then
                                        ' Any positive code other than 20 is a clean success. The
                                        ' text joins type code, call number and reference year
                                        ' with hyphens, so call number 125 reads "<message> <type
                                        ' code>-125-<year>.". The type code comes from a further
                                        ' call outside any Catch, so an exception there leaves this
                                        ' method, after the Finally below has closed the
                                        ' connection, instead of landing in the error fields.
                                        StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " _
                                                                & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, _
                                                                    NomeDataBase, _
                                                                    ConnectionTimeOut_internal, _
                                                                    SIDOrganizzazione, _
                                                                    SIDTipoChiamata) & "-" _
                                                                & NumeroChiamata_internal & "-" _
                                                                & AnnoRiferimento_internal & "."
                                    Else
                                        ' 20 is still a success and the ticket exists, but the
                                        ' text adds that at least one e-mail was not sent.
                                        StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " _
                                                                & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, _
                                                                    NomeDataBase, _
                                                                    ConnectionTimeOut_internal, _
                                                                    SIDOrganizzazione, _
                                                                    SIDTipoChiamata) & "-" _
                                                                & NumeroChiamata_internal & "-" _
                                                                & AnnoRiferimento_internal & " " _
                                                                & My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                                    End If
                                    '
                                ElseIf ((NumeroErrore_internal <> -1) And
                                        (NumeroErrore_internal <> -2)) Then
                                    ' Zero and negative codes other than -1 and -2 take their text
                                    ' from StringaDescrizioneErrore35, by procedure name and code.
                                    ' For -1 and -2 the text the procedure put in @StringaErrore
                                    ' is kept.
                                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                        NumeroErrore_internal)
                                End If
                                '
                            End If
                            '
                        Else
                            ' When the wait returns False, the result is -1002 with the time-limit
                            ' message. No output parameter is read on this path.
                            errSP.AnnullaQueryAsincrona(ComandoSQL, Async_SPResult)
                            ' AnnullaQueryAsincrona receives the command and the pending result
                            ' before the fields are set. EndExecuteNonQuery is not called on this
                            ' path.
                            ErroreFunzione_internal = True
                            ' -1002 is negative, like the procedure's failure codes, while the
                            ' start and finish failures above use a positive 1001. Both paths set
                            ' the flag to True.
                            NumeroErrore_internal = -1002
                            ' This resource text replaces any earlier message, including the empty
                            ' one left by the existence check.
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                    '
                End If
                '
            End If
            '
            Finally
                ' Close runs on every path that got past Open, including exceptions that leave the
                ' method. All output parameters have been read before this point, and the command
                ' is not used after it.
                ConnessioneSQL.Close()
            End Try
            '
        Else
            ' devo uscire con errore
            ErroreFunzione_internal = True
        End If
    End Sub
End Class

' Creates a support ticket by running a database stored procedure asynchronously, and reports the
' outcome through the object's shared _internal fields instead of a return value. The method
' resolves the procedure name from the schema and opens its own connection. It confirms in
' sysobjects that the procedure exists, then binds two status outputs, the ticket's year and
' number outputs and every input argument. It starts execution and waits for it with a time limit,
' after which the @Ritorno code decides success. A positive code yields a message built from the
' ticket type code, number and year, while other codes become error text in
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal.
Imports System.Data.SqlClient
Imports System.Xml.Linq

Partial Public Class SP35



#Region "Interfaccia per la classe delle Stored Procedures."
    ' ****************************************************************************************************
    ' Descrizione: Questa procedura crea un ticket necessario per inoltrare una richiesta, e tutta la 
    '               documentazione necessari.
    ' Data Creazione: 09/07/2007
    '                 V 2.4.0 compatibile
    '                 V 2.7.0 compatibile
    '                 V 2.8.0 Compatibile
    '                 V 3.0.0 Compatibile
    '                 V 3.1.0 Compatibile
    '                 V 3.2.0 Compatibile
    '                 V 3.4.0 Compatibile
    '                 V 3.4.1 Compatibile
    '                 V 3.5.0 Compatibile
    '                 V 3.5.30 Compatibile
    '                 V 3.5.80 Compatibile  
    ' ****************************************************************************************************
    Friend Sub SPCreateATicketOnEnterpriseServicesIOwn350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal TipoOggetto As LanleRix.StoredProcedures.TipoOggettoChiamata, ByVal SIDOggetto As System.Guid, ByVal SIDPostazioneContatto As System.Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFlag1 As System.Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As System.Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As System.Guid, ByVal NoteFlag3 As String, ByVal XMLCondivisioni As XElement, ByVal XMLDocumenti As XElement)

        ' The connection is closed in the Finally below only when Open succeeded, and every later
        ' step runs on this single connection.
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection

        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' Starts as False and is set only when Open fails, which skips everything down to the
        ' final Else.
        Dim ErroreSQL As Boolean

        ' Handle returned by BeginExecuteNonQuery and passed to the wait, the End call and the
        ' cancel call, tying all three to the same execution.
        Dim AsyncResult As IAsyncResult

        ' Built with the connection timeout and used only twice below: to wait for the started
        ' execution and to cancel it when the wait returns False.
        Dim SPCommon As New SP(Me.ConnectionTimeOut_internal)

        ' The procedure name comes from the schema entry for this operation's code and is used for
        ' the existence check, as the command text and in error descriptions, so all three refer
        ' to one name.
        Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(LanleRix.StoredProcedures.CodiceOggetto35.SPCreateATicketOnEnterpriseServicesIOwn).NomeOggetto

        ' Both status fields are reset so values left by an earlier call on the same object cannot
        ' be read as this call's outcome.
        Me.ErroreFunzione_internal = False

        Me.NumeroErrore_internal = 0

        ' The connection string comes from the server and database names alone, and the one
        ' connection opened with it serves both the existence check and the procedure call.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try

            ' An Open failure is caught here, so an unreachable server never raises out of the
            ' method.
            ConnessioneSQL.Open()

        Catch ExceptionSQL As Exception

            ErroreSQL = True

            ' Only the text is kept, and NumeroErrore_internal stays 0 on this path.
            Me.StringaErrore_internal = ExceptionSQL.Message()

        End Try


        If ErroreSQL = False Then

            Try

            ' The catalog query returns one row when object_id resolves the qualified name and no
            ' rows when it yields NULL, which is how a database lacking this procedure is detected
            ' before any call is attempted.
            Me.StringaSQL_internal = "Select * from Sysobjects"

            Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(Me.StringaSQL_internal, ConnessioneSQL)

            ' The name is wrapped as [dbo].[name] so object_id looks only in the dbo schema, and
            ' 776 is the declared length of the NVarChar parameter.
            ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & Me.NomeComando_internal & "]"

            Try

                ' The reader is kept in a shared field and must be closed before the next command
                ' runs on this connection, because a connection allows only one open reader unless
                ' multiple active result sets are enabled.
                Me.TabellaSQL_internal = ComandoSQL.ExecuteReader()

            Catch EX As Exception

                Me.ErroreFunzione_internal = True

                Me.StringaErrore_internal = EX.Message

            End Try

            If Me.ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal

                    ' Only whether the object exists matters here, not any of its columns.
                    If .HasRows Then

                        Me.StringaErrore_internal = ""

                        Me.ErroreFunzione_internal = False


                    Else


                        Me.ErroreFunzione_internal = True

                        ' The reported text is a resource message, and NumeroErrore_internal is
                        ' left at 0.
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione


                    End If


                    ' Closed on both branches so the connection is free for the procedure call.
                    .Close()

                End With

            End If

            If Me.ErroreFunzione_internal = False Then


                Try

                    ' The command text is the bare procedure name, without the dbo prefix used in
                    ' the check. With StoredProcedure as the command type the arguments are sent
                    ' by name, so the order in which they are added below does not matter.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(Me.NomeComando_internal, ConnessioneSQL)

                    ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure

                Catch EXComandoSQL As Exception

                    ' Constructing the command can fail only before any parameter exists, so
                    ' nothing else has to be undone.
                    Me.ErroreFunzione_internal = True

                    Me.StringaErrore_internal = EXComandoSQL.Message

                End Try


                If Me.ErroreFunzione_internal = False Then


                    ' Each parameter follows one pattern: set the shared name and type fields, add
                    ' the parameter, then set its value or direction through the name.
                    ' ParametroSQL_internal therefore holds only the most recently added
                    ' parameter.
                    Me.NomeParametroSQL_internal = "@Ritorno"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.Int

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ' Given 0 before the call, and after completion its value is the outcome code
                    ' read further down.
                    Me.ParametroSQL_internal.Value = 0

                    Me.ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output


                    Me.NomeParametroSQL_internal = "@StringaErrore"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ' A variable-length output parameter needs an explicit Size, and 4000 is the
                    ' largest fixed NVarChar length. Without it SqlClient rejects the command.
                    Me.ParametroSQL_internal.Size = 4000

                    Me.ParametroSQL_internal.Value = ""

                    Me.ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.Bit

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ' Input values are set by looking the parameter up by name, so the name field
                    ' must still match the parameter just added.
                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    Me.NomeParametroSQL_internal = "@SIDOrganizzazione"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione

                    Me.NomeParametroSQL_internal = "@SIDTipoChiamata"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' Year and number are pure outputs with no value set, and they are read only
                    ' after a positive outcome code.
                    Me.NomeParametroSQL_internal = "@O_AnnoRiferimento"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ' SmallInt for the year, which is later converted with CInt.
                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Direction = System.Data.ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@O_NumeroChiamata"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.Int

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ' Int on the wire, but stored later through CLng.
                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Direction = System.Data.ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@TipoOggetto"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.TinyInt

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ' The enum travels as TinyInt, so its value must lie in 0–255. CByte throws
                    ' otherwise, and the Finally below still closes the connection.
                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = CByte(TipoOggetto)

                    Me.NomeParametroSQL_internal = "@SIDOggetto"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOggetto

                    Me.NomeParametroSQL_internal = "@SIDPostazioneContatto"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDPostazioneContatto

                    ' String parameters are added without a Size, so SqlClient infers each length
                    ' from the value at execution.
                    Me.NomeParametroSQL_internal = "@NomeContattoAlternativo"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = NomeContattoAlternativo

                    Me.NomeParametroSQL_internal = "@TelefonoContattoAlternativo"

                    ' Phone and e-mail go as VarChar, not NVarChar, so their text is converted to
                    ' the server's non-Unicode code page.
                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.VarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

                    Me.NomeParametroSQL_internal = "@EMailContattoAlternativo"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.VarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = EMailContattoAlternativo

                    Me.NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

                    Me.NomeParametroSQL_internal = "@NoteContattoAlternativo"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = NoteContattoAlternativo

                    Me.NomeParametroSQL_internal = "@SIDTipoProblema1"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoProblema1

                    Me.NomeParametroSQL_internal = "@SIDTipoProblema2"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoProblema2

                    Me.NomeParametroSQL_internal = "@SIDTipoProblema3"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoProblema3

                    Me.NomeParametroSQL_internal = "@TitoloProblema"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = TitoloProblema

                    Me.NomeParametroSQL_internal = "@NoteProblema"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = NoteProblema

                    Me.NomeParametroSQL_internal = "@SIDFornitoreSupporto"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                    Me.NomeParametroSQL_internal = "@SIDContratto"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDContratto

                    Me.NomeParametroSQL_internal = "@SIDCopertura"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDCopertura

                    Me.NomeParametroSQL_internal = "@SIDPriorità"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDPriorità

                    Me.NomeParametroSQL_internal = "@CodiceChiamataEsterna"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                    Me.NomeParametroSQL_internal = "@DataScadenzaAttività"

                    ' DateTime maps to SQL datetime, whose range is narrower than Date's, and
                    ' Date's default value lies below it. Such a value makes execution fail, and
                    ' the failure lands in one of the catches around the asynchronous calls.
                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.DateTime

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = DataScadenzaAttività

                    Me.NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    Me.NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    Me.NomeParametroSQL_internal = "@SIDGruppoSupporto"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    Me.NomeParametroSQL_internal = "@SIDFlag1"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDFlag1

                    Me.NomeParametroSQL_internal = "@NoteFlag1"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = NoteFlag1

                    Me.NomeParametroSQL_internal = "@SIDFlag2"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDFlag2

                    Me.NomeParametroSQL_internal = "@NoteFlag2"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = NoteFlag2

                    Me.NomeParametroSQL_internal = "@SIDFlag3"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDFlag3

                    Me.NomeParametroSQL_internal = "@NoteFlag3"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = NoteFlag3

                    Me.NomeParametroSQL_internal = "@XMLCondivisioni"

                    ' Both XML arguments go as Xml-typed parameters holding the serialized element
                    ' text, so the server parses them again on arrival.
                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.Xml

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
                    ' after the Finally below has closed the connection.
                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = XMLCondivisioni.ToString

                    Me.NomeParametroSQL_internal = "@XMLDocumenti"

                    Me.TipoParametroSQL_internal = System.Data.SqlDbType.Xml

                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)

                    ComandoSQL.Parameters.Item(Me.NomeParametroSQL_internal).Value = XMLDocumenti.ToString

                    Try

                        ' Execution starts here and control returns at once, so the procedure's
                        ' work and its output values are not available until the End call.
                        AsyncResult = ComandoSQL.BeginExecuteNonQuery()

                    Catch EX As Exception

                        Me.ErroreFunzione_internal = True

                        ' 1001 marks a failure of the asynchronous call itself. It is positive,
                        ' unlike the success rule applied to @Ritorno further down, so on this
                        ' path only ErroreFunzione_internal tells that the call failed, not the
                        ' sign.
                        Me.NumeroErrore_internal = 1001

                        Me.StringaErrore_internal = EX.Message

                    Finally

                    End Try

                    ' The wait runs only when execution actually started, so AsyncResult is never
                    ' passed unset.
                    If Me.ErroreFunzione_internal = False Then

                        ' The Integer timeout is narrowed with CShort, so it must stay within the
                        ' Short range or this line throws. False means the wait ran out, and the
                        ' call is then cancelled and reported as -1002.
                        If SPCommon.AttendiRitardoQueryAsincrona(AsyncResult, CShort(Me.AsyncQueryTimeOut_internal), Me.SleepThreadTimeOut_internal) Then

                            Try

                                ' End completes the call, rethrows any server error raised by the
                                ' procedure and fills the output parameters, none of which may be
                                ' read before it returns.
                                ComandoSQL.EndExecuteNonQuery(AsyncResult)

                            Catch EX As Exception

                                Me.ErroreFunzione_internal = True

                                Me.NumeroErrore_internal = 1001

                                Me.StringaErrore_internal = EX.Message

                            Finally

                            End Try

                            ' Output parameters are read only when End returned normally.
                            If Me.ErroreFunzione_internal = False Then


                                Try

                                    ' If the procedure left @Ritorno NULL, CInt throws and the
                                    ' code becomes -1.
                                    Me.NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)

                                Catch EX As Exception

                                    Me.NumeroErrore_internal = -1


                                    Me.StringaErrore_internal = EX.Message

                                End Try


                                Try

                                    ' Runs whatever the line above did and replaces
                                    ' StringaErrore_internal with the procedure's own text, or
                                    ' with an empty string when the value is NULL and CStr throws.
                                    Me.StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)

                                Catch EX As Exception

                                    Me.StringaErrore_internal = ""

                                End Try

                                ' Sign rule for the outcome code: positive is success, and zero or
                                ' negative is failure. For example, 1 and 20 both count as a
                                ' created ticket, while 0 and -7 set the error flag.
                                If Me.NumeroErrore_internal > 0 Then

                                    Me.ErroreFunzione_internal = False

                                Else

                                    Me.ErroreFunzione_internal = True

                                End If

                                ' Year and number are taken only on success, the only case in
                                ' which they are read from the procedure.
                                If Me.NumeroErrore_internal > 0 Then

                                    Try

                                        Me.AnnoRiferimento_internal = CInt(ComandoSQL.Parameters.Item("@O_AnnoRiferimento").Value)

                                    Catch EX As Exception

                                        ' If the year cannot be read, AnnoRiferimento_internal
                                        ' gets whatever AnnoRiferimento returns rather than
                                        ' keeping its previous value.
                                        Me.AnnoRiferimento_internal = AnnoRiferimento

                                    End Try

                                    Try

                                        Me.NumeroChiamata_internal = CLng(ComandoSQL.Parameters.Item("@O_NumeroChiamata").Value)

                                    Catch EX As Exception

                                        ' Same fallback pattern for the number, using
                                        ' NumeroChiamata.
                                        Me.NumeroChiamata_internal = NumeroChiamata

                                    End Try

                                    ' 20 is the only positive code given extra wording. It still
                                    ' counts as success, and its message gains the resource text
                                    ' about a failed e-mail sending.
                                    If Me.NumeroErrore_internal <> 20 Then

                                        ' The ticket code reads type code, number and year joined
                                        ' by hyphens. With type code X, number 42 and year value
                                        ' Y, the text is the resource, a space, then X-42-Y and a
                                        ' full stop. The type code comes from a separate lookup
                                        ' that is given the server and database names rather than
                                        ' the open connection.
                                        Me.StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & Me.NumeroChiamata_internal & "-" & Me.AnnoRiferimento_internal & "."
                                    Else
                                        Me.StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & Me.NumeroChiamata_internal & "-" & Me.AnnoRiferimento_internal & " " & My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                                    End If
                                ElseIf Me.NumeroErrore_internal <> -1 And Me.NumeroErrore_internal <> -2 Then

                                    ' Codes of 0 and below, other than -1 and -2, are cast to the
                                    ' error-code enum and described by the shared helper. -1 and
                                    ' -2 keep the text set by the reads above.
                                    Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(Me.NomeComando_internal, CType(Me.NumeroErrore_internal, LanleRix.StoredProcedures.CodiciErrore35))

                                End If


                            End If

                        Else
                            ' Reached when the wait returns False, and the started execution is
                            ' cancelled through the same handle before the error fields are set.
                            SPCommon.AnnullaQueryAsincrona(ComandoSQL, AsyncResult)

                            Me.ErroreFunzione_internal = True

                            ' -1002 separates a time-out from 1001, the failure of the
                            ' asynchronous call itself.
                            Me.NumeroErrore_internal = -1002

                            Me.StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            Finally

            ' Reached after a successful open whatever the later steps returned, even when an
            ' exception leaves the method.
            ConnessioneSQL.Close()

            End Try

        Else

            ' Open failed, so the flag is set here. The message was already stored in the catch,
            ' and NumeroErrore_internal remains 0.
            Me.ErroreFunzione_internal = True

        End If


    End Sub


#End Region


End Class

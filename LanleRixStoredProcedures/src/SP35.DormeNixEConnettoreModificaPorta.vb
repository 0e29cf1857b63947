' Runs three stored procedures and reports each outcome through instance fields rather than return
' values. Each method looks up the procedure name in Schema_internal, opens a connection, confirms
' that a dbo object of that name exists, binds the inputs plus the two output parameters @Ritorno
' and @StringaErrore, executes, and turns the outputs into ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. The first two methods start the call
' asynchronously, wait on it through an SP helper bounded by AsyncQueryTimeOut_internal, and
' cancel it when that wait fails; the third blocks on ExecuteNonQuery. The result fields and the
' scratch fields for SQL text, reader and parameters all belong to the instance, so concurrent
' calls on one instance overwrite each other's state, and callers should read the fields straight
' after the call returns.
Imports System.Data.SqlClient

Partial Public Class SP35

    ' OPNhardware

    Friend Sub SPDormeNixHardwareCreaOModifica350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal GUIDConnettore As Guid, ByVal NomeServerConnettore As String, ByVal GUIDSoftwareClient As Guid, ByVal VersioneSoftwareClient As String, ByVal GUIDOggetto As Guid, ByVal NoteApprovazione As String, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal UniquenessType As HardwareObjectUniquenessType, ByVal MainXElement As Xml.Linq.XElement)

        ' The helper is used only to wait for the asynchronous call and to cancel it. The
        ' connection itself is built separately below.
        Dim CustomSP As New SP(Me.ConnectionTimeOut_internal)

        ' The resolved name drives three steps: the existence query, the CommandText of the
        ' procedure call, and the lookup in StringaDescrizioneErrore35 that turns the return
        ' number into a message.
        Me.NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDormeNixHardwareCreaOModifica).NomeOggetto
        ' The flag and the number are reset because they are instance fields that still hold the
        ' previous call's outcome. StringaErrore_internal is not reset here, but every path below
        ' overwrites it.
        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        ' Unlike SPConnettoreModificaPorta350, this method builds its connection string with
        ' StringaConnessioneAsincrona. That is the connection on which BeginExecuteNonQuery runs
        ' further down.
        Using ConnessioneSQL As New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try
            ' A failed open leaves NumeroErrore_internal at 0 and keeps the exception text as the
            ' message. The Else branch at the end then sets the error flag.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Me.StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' object_id returns NULL for an unknown name, so the query returns a row only when a
            ' dbo object of that name exists. The object's type is not checked.
            Me.StringaSQL_internal = "Select * from Sysobjects"
            Me.StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            Dim ComandoSQL As New SqlCommand(Me.StringaSQL_internal, ConnessioneSQL)

            Try
                ' The reader is stored in a shared instance field and stays open until it is
                ' closed below. If this call throws, the field keeps whatever an earlier call left
                ' in it, but the error flag skips the block that uses it.
                Me.TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try

            If Me.ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' If the query returns no row, the procedure is treated as missing from this
                    ' database. The call is not attempted, and the caller gets the resource
                    ' message with NumeroErrore_internal still at 0.
                    If .HasRows = True Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure. An open data reader blocks any other command on that connection.
                    .Close()
                End With
            End If

            If Me.ErroreFunzione_internal = False Then

                Try
                    ' The same variable is reused for the procedure call. With CommandType
                    ' StoredProcedure, the name is executed directly and the parameters are sent
                    ' by name.
                    ComandoSQL = New SqlCommand(Me.NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try

                If Me.ErroreFunzione_internal = False Then

                    ' This is a declared OUTPUT parameter of the procedure, not its RETURN value.
                    ' The procedure must therefore declare @Ritorno as OUTPUT and assign it for a
                    ' number to come back.
                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = New Integer
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. With only the
                    ' empty initial value, the size would be inferred as zero and the call would
                    ' fail. Returned text is capped at 4000 characters.
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Because parameters are bound by name, the order in which they are added need
                    ' not match the procedure's signature. The third method adds
                    ' @NomeServerConnettore and @GUIDConnettore in the opposite order and still
                    ' binds correctly.
                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' Writing through Parameters(name) reaches the same object as
                    ' ParametroSQL_internal, which was just returned by Add.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    Me.NomeParametroSQL_internal = "@GUIDConnettore"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = GUIDConnettore

                    Me.NomeParametroSQL_internal = "@NomeServerConnettore"
                    ' The string inputs get no Size, so SqlClient sizes them from each value. A
                    ' Nothing value leaves the parameter unsent, so the procedure uses its default
                    ' or raises an error that surfaces as 1001 below.
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = NomeServerConnettore

                    Me.NomeParametroSQL_internal = "@GUIDSoftwareClient"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = GUIDSoftwareClient

                    Me.NomeParametroSQL_internal = "@VersioneSoftwareClient"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = VersioneSoftwareClient

                    Me.NomeParametroSQL_internal = "@GUIDOggetto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = GUIDOggetto

                    Me.NomeParametroSQL_internal = "@NoteApprovazione"
                    ' This parameter is NVarChar while the other string inputs are VarChar, so
                    ' only the approval notes keep characters outside the server's single-byte
                    ' code page.
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = NoteApprovazione

                    Me.NomeParametroSQL_internal = "@SIDOrganizzazioneLimite"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = SIDOrganizzazioneLimite

                    Me.NomeParametroSQL_internal = "@SwCreaMacchineNuoveInCarico"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = SwCreaMacchineNuoveInCarico

                    Me.NomeParametroSQL_internal = "@LimiteMacchineNuoveInCarico"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The limit is passed through unchecked, so zero, negative or very large
                    ' values reach the procedure as they are.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = LimiteMacchineNuoveInCarico

                    Me.NomeParametroSQL_internal = "@DominioWorkGroupLimite"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = DominioWorkGroupLimite

                    Me.NomeParametroSQL_internal = "@UniquenessType"
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The enum is sent as a 16-bit integer. An enum value outside the Int16 range
                    ' makes CShort throw here, outside any Try, so the exception leaves the
                    ' method; the Using block still closes the connection.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = CShort(UniquenessType)

                    Me.NomeParametroSQL_internal = "@MainXMLObject"
                    Me.TipoParametroSQL_internal = SqlDbType.Xml
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The XElement is serialized to text and the server parses it as xml. A
                    ' Nothing element throws here, outside any Try.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = MainXElement.ToString

                    Dim AsyncResult As IAsyncResult

                    Try
                        ' Only failures in starting the call are caught here. Errors raised while
                        ' the procedure runs surface later, from EndExecuteNonQuery.
                        AsyncResult = ComandoSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        ' 1001 is a positive number, yet the error flag is set. The translation
                        ' step further down is skipped, so the exception text stays as the
                        ' message. Callers must test ErroreFunzione_internal, not just the sign of
                        ' the number.
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    ' The guard also ensures that AsyncResult, which has no initial value, is used
                    ' only after BeginExecuteNonQuery has returned it.
                    If Me.ErroreFunzione_internal = False Then

                        ' True leads to collecting the result. Any other outcome takes the cancel
                        ' branch below.
                        If CustomSP.AttendiRitardoQueryAsincrona(AsyncResult, Me.AsyncQueryTimeOut_internal, Me.SleepThreadTimeOut_internal) = True Then

                            Try
                                ' EndExecuteNonQuery rethrows server errors from the procedure,
                                ' and the output parameter values can be read only after it
                                ' completes.
                                ComandoSQL.EndExecuteNonQuery(AsyncResult)
                            Catch ex As Exception
                                Me.ErroreFunzione_internal = True
                                Me.NumeroErrore_internal = 1001
                                Me.StringaErrore_internal = ex.Message
                            End Try

                            If Me.ErroreFunzione_internal = False Then

                                Try
                                    Me.StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                                Catch ex As Exception
                                    Me.StringaErrore_internal = ""
                                End Try

                                ' A DBNull @StringaErrore above gives an empty string. A failed
                                ' @Ritorno read below replaces the text with the exception text.
                                Try
                                    Me.NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                                Catch ex As Exception
                                    Me.NumeroErrore_internal = -1
                                    Me.StringaErrore_internal = ex.Message
                                End Try

                                ' Only a strictly positive return counts as success. For example,
                                ' @Ritorno = 3 clears the error flag, while 0, -1 or -5 set it.
                                If Me.NumeroErrore_internal > 0 Then
                                    Me.ErroreFunzione_internal = False
                                Else
                                    Me.ErroreFunzione_internal = True
                                End If

                                ' The procedure's own @StringaErrore text survives only for -1 and
                                ' -2. For any other number, success codes included, the message is
                                ' replaced by StringaDescrizioneErrore35. For example, @Ritorno =
                                ' 3 yields the table text for 3, whereas -2 keeps the procedure's
                                ' text.
                                If Not (Me.NumeroErrore_internal = -1) And Not (Me.NumeroErrore_internal = -2) Then
                                    Me.StringaErrore_internal = StringaDescrizioneErrore35(Me.NomeComando_internal, Me.NumeroErrore_internal)
                                End If

                            End If

                        Else

                            ' On timeout the call is cancelled and no output is read, so the
                            ' caller cannot tell from this result whether the procedure made its
                            ' changes before the cancel. -1002 marks only this case.
                            CustomSP.AnnullaQueryAsincrona(ComandoSQL, AsyncResult)
                            Me.ErroreFunzione_internal = True
                            ' This branch never reaches the translation step, so the timeout
                            ' resource message stays as the final text.
                            Me.NumeroErrore_internal = -1002
                            Me.StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            ' The Using block closes the connection on every path after a successful open,
            ' including timeouts, failed checks and exceptions.

        Else
            ' The number stays at 0, and StringaErrore_internal keeps the open exception's
            ' message.
            Me.ErroreFunzione_internal = True
        End If

        End Using

    End Sub

    Friend Sub SPDormeNixUtenteCreaOModifica350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal GUIDConnettore As Guid, ByVal NomeServerConnettore As String, ByVal GUIDSoftwareClient As Guid, ByVal VersioneSoftwareClient As String, ByVal GUIDOggetto As Guid, ByVal NoteApprovazione As String, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaPostazioniNuoveInIngresso As Boolean, ByVal LimitePostazioniNuoveInIngresso As Integer, ByVal DominioWorkGroupLimite As String, ByVal UniquenessType As WorkstationObjectUniquenessType, ByVal MainXElement As Xml.Linq.XElement)

        Dim CustomSP As New SP(Me.ConnectionTimeOut_internal)

        ' A different schema code selects a different procedure. The existence check, the error
        ' translation and the result fields all work as in the hardware method.
        Me.NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDormeNixUtenteCreaOModifica).NomeOggetto
        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        Using ConnessioneSQL As New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Me.StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            Me.StringaSQL_internal = "Select * from Sysobjects"
            ' The name is concatenated into the query text, unlike the inputs of the call itself,
            ' which travel as parameters.
            Me.StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            Dim ComandoSQL As New SqlCommand(Me.StringaSQL_internal, ConnessioneSQL)

            Try
                Me.TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try

            If Me.ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the next command runs, for the same
                    ' single-open-reader reason as in the hardware method.
                    .Close()
                End With
            End If

            If Me.ErroreFunzione_internal = False Then

                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try

                If Me.ErroreFunzione_internal = False Then

                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = New Integer
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The 4000-character size is needed here too: without it, the empty initial
                    ' value would give the output parameter a size of zero.
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    Me.NomeParametroSQL_internal = "@GUIDConnettore"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = GUIDConnettore

                    Me.NomeParametroSQL_internal = "@NomeServerConnettore"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = NomeServerConnettore

                    Me.NomeParametroSQL_internal = "@GUIDSoftwareClient"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = GUIDSoftwareClient

                    Me.NomeParametroSQL_internal = "@VersioneSoftwareClient"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = VersioneSoftwareClient

                    Me.NomeParametroSQL_internal = "@GUIDOggetto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = GUIDOggetto

                    Me.NomeParametroSQL_internal = "@NoteApprovazione"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = NoteApprovazione

                    Me.NomeParametroSQL_internal = "@SIDOrganizzazioneLimite"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = SIDOrganizzazioneLimite

                    Me.NomeParametroSQL_internal = "@SwCreaPostazioniNuoveInIngresso"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = SwCreaPostazioniNuoveInIngresso

                    Me.NomeParametroSQL_internal = "@LimitePostazioniNuoveInIngresso"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' As with the machine limit, the value is forwarded without any range check.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = LimitePostazioniNuoveInIngresso

                    Me.NomeParametroSQL_internal = "@DominioWorkGroupLimite"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = DominioWorkGroupLimite

                    Me.NomeParametroSQL_internal = "@UniquenessType"
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The value is cast from the workstation enum this time. Its members must
                    ' still fit a 16-bit integer, or CShort throws outside any Try.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = CShort(UniquenessType)

                    Me.NomeParametroSQL_internal = "@MainXMLObject"
                    Me.TipoParametroSQL_internal = SqlDbType.Xml
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' A Nothing MainXElement throws here, before the call starts, and the
                    ' exception leaves the method.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = MainXElement.ToString

                    Dim AsyncResult As IAsyncResult

                    Try
                        AsyncResult = ComandoSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    If Me.ErroreFunzione_internal = False Then

                        ' The wait is bounded by the same instance timeouts as in the hardware
                        ' method, so both procedures share one time budget setting.
                        If CustomSP.AttendiRitardoQueryAsincrona(AsyncResult, Me.AsyncQueryTimeOut_internal, Me.SleepThreadTimeOut_internal) = True Then

                            Try
                                ComandoSQL.EndExecuteNonQuery(AsyncResult)
                            Catch ex As Exception
                                Me.ErroreFunzione_internal = True
                                Me.NumeroErrore_internal = 1001
                                Me.StringaErrore_internal = ex.Message
                            End Try

                            If Me.ErroreFunzione_internal = False Then

                                Try
                                    ' A failed @Ritorno read below replaces this text.
                                    Me.StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                                Catch ex As Exception
                                    ' An @StringaErrore value left NULL by the procedure fails the
                                    ' cast and ends up as an empty string.
                                    Me.StringaErrore_internal = ""
                                End Try

                                Try
                                    Me.NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                                Catch ex As Exception
                                    Me.NumeroErrore_internal = -1
                                    Me.StringaErrore_internal = ex.Message
                                End Try

                                ' Only a strictly positive return counts as success. For example,
                                ' 1 succeeds, while 0 and any negative value set the error flag.
                                If Me.NumeroErrore_internal > 0 Then
                                    Me.ErroreFunzione_internal = False
                                Else
                                    Me.ErroreFunzione_internal = True
                                End If

                                ' As in the hardware method, -1 and -2 keep the text already held,
                                ' and every other number is replaced by the table text for that
                                ' number.
                                If Not (Me.NumeroErrore_internal = -1) And Not (Me.NumeroErrore_internal = -2) Then
                                    Me.StringaErrore_internal = StringaDescrizioneErrore35(Me.NomeComando_internal, Me.NumeroErrore_internal)
                                End If

                            End If

                        Else

                            ' Cancelling means no output parameter is read, and the -1002 set
                            ' below is never passed to the translation step.
                            CustomSP.AnnullaQueryAsincrona(ComandoSQL, AsyncResult)
                            Me.ErroreFunzione_internal = True
                            Me.NumeroErrore_internal = -1002
                            Me.StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

        Else
            ' The open failure leaves the number at 0 and keeps the exception message as the error
            ' text.
            Me.ErroreFunzione_internal = True
        End If

        End Using

    End Sub

    ''' <summary>
    ''' Runs the third procedure synchronously with four inputs. It uses a plain connection string,
    ''' no SP helper and no timeout branch, so a slow procedure ends only when the command timeout
    ''' raises an exception, which is reported as 1001.
    ''' </summary>
    Friend Sub SPConnettoreModificaPorta350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal NomeServerConnettore As String, ByVal GUIDConnettore As Guid, ByVal PortaTCP As Integer)

        Me.NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreModificaPorta).NomeOggetto
        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        ' No Using block here. The connection is closed explicitly at the end of the branch that
        ' opened it.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Me.StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            Me.StringaSQL_internal = "Select * from Sysobjects"
            Me.StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            ' The existence query and its check work as in the asynchronous methods. The command
            ' object is then replaced by the procedure call.
            Dim ComandoSQL As New SqlCommand(Me.StringaSQL_internal, ConnessioneSQL)

            Try
                Me.TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try

            If Me.ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before ExecuteNonQuery runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            If Me.ErroreFunzione_internal = False Then

                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try

                If Me.ErroreFunzione_internal = False Then

                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = New Integer
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The size is needed because the output parameter's initial value is empty and
                    ' would otherwise give it a zero size.
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    Me.NomeParametroSQL_internal = "@NomeServerConnettore"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = NomeServerConnettore

                    Me.NomeParametroSQL_internal = "@GUIDConnettore"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = GUIDConnettore

                    Me.NomeParametroSQL_internal = "@PortaTCP"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = ComandoSQL.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The port is sent as a full Integer, with no check of its range here.
                    ComandoSQL.Parameters(Me.NomeParametroSQL_internal).Value = PortaTCP

                    Try
                        ' This blocks until the procedure finishes. Server errors and command
                        ' timeouts both arrive as exceptions and are reported as 1001.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    If Me.ErroreFunzione_internal = False Then

                        Try
                            ' An @StringaErrore value left NULL fails the cast and becomes an
                            ' empty string.
                            Me.StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            Me.StringaErrore_internal = ""
                        End Try

                        Try
                            ' An unset @Ritorno arrives as DBNull and becomes -1, with the
                            ' exception text as the message.
                            Me.NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            Me.NumeroErrore_internal = -1
                            Me.StringaErrore_internal = ex.Message
                        End Try

                        ' Only a strictly positive return counts as success. For example, 2 clears
                        ' the error flag and 0 sets it.
                        If Me.NumeroErrore_internal > 0 Then
                            Me.ErroreFunzione_internal = False
                        Else
                            Me.ErroreFunzione_internal = True
                        End If

                        If Not (Me.NumeroErrore_internal = -1) And Not (Me.NumeroErrore_internal = -2) Then
                            ' Any number other than -1 and -2 has its message replaced by
                            ' StringaDescrizioneErrore35. A -1 from a NULL @Ritorno therefore
                            ' keeps the cast exception's text.
                            Me.StringaErrore_internal = StringaDescrizioneErrore35(Me.NomeComando_internal, Me.NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Each caught failure after the open only sets flags and falls through to here. The
            ' connection is therefore closed whatever the outcome of the existence check or the
            ' call.
            ConnessioneSQL.Close()

        Else
            ' The number stays at 0 and the message is the open exception's text. No close is
            ' needed because the connection never opened.
            Me.ErroreFunzione_internal = True
        End If

    End Sub

    ' Classe Schema35

    ' Classe Errore

    ' Dati SQL

    ' Time out dei comandi

    ' Stringa SQL

End Class

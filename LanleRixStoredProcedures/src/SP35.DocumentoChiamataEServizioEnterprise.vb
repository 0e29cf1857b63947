' Three routines each run one stored procedure on an organisation's records and report the outcome
' through shared SP35 fields rather than a return value. The first sends a call's identifiers, a
' document identifier, workinfo text and a public flag, and runs asynchronously. The second sends
' the same call identifiers with a document name, and the third sends a service group, a service
' and a document with a name, a link flag and a byte array. Each routine takes the procedure name
' from Schema_internal, opens a connection and checks in Sysobjects that the procedure exists. It
' then adds the @Ritorno and @StringaErrore outputs and the inputs, executes, and converts
' @Ritorno into ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which
' the caller must read before the next call on the same instance overwrites them.
Imports System.Math
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

    ' Dichiarazioni Variabili Private della Classe

    ' Dichiarazioni delle Routines Friend della Classe
    Friend Sub SPDocumentoChiamataElimina350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, _
                                             ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, _
                                             ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' The connection string comes from StringaConnessioneAsincrona rather than
        ' StringaConnessione, and the Begin/End calls below run on it. The connection is closed by
        ' the routine's last statement, which the early exit after a failed Open does not reach.
        Dim DBConnessione_T As SqlConnection
        ' Comando_T is used twice: first for the existence lookup, then replaced by the
        ' stored-procedure command, so no parameter of the lookup is ever sent to the procedure.
        Dim Comando_T As SqlCommand

        ' Elimina un Documento da una Chiamata in modalita' ASINCRONA
        ' Ver. 3.5.20
        ' Ver. 3.5.12
        ' Ver. 3.0.80

        Dim oSP As New SP(Me.ConnectionTimeOut_internal)
        ' The handle from BeginExecuteNonQuery. The same handle must go to the wait helper, to
        ' EndExecuteNonQuery and, on timeout, to the cancel helper.
        Dim ResultAsync As IAsyncResult
        ' Becomes True only if Open throws, so the routine can leave before any query is built.
        Dim sw As Boolean

        ' Inizializzazione Variabili di uso Interno della Classe

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoChiamataElimina).NomeOggetto
        ' These outcome fields are shared by every routine of SP35 and still hold the previous
        ' call's result, so they are reset before any step can fail.
        ErroreFunzione_internal = False
        ' StringaErrore_internal is not cleared here. Every path below writes it before the
        ' routine returns, either with an error text, with an empty string after a successful
        ' check, or with the procedure's output.
        NumeroErrore_internal = 0

        ' Apertura della Connessione al DB
        DBConnessione_T = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        sw = False
        Try
            DBConnessione_T.Open()
        Catch ex As Exception
            sw = True
            StringaErrore_internal = ex.Message
        End Try
        ' A failed Open returns with ErroreFunzione True, NumeroErrore 0 and the exception text.
        ' Only the message tells this apart from a procedure that returned 0.
        If sw Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Controlla l'esistenza della Funzione e/o Stored Procedure nel DB
        If ErroreFunzione_internal = False Then

            ' Only whether a row exists matters. object_id yields NULL for a name it cannot
            ' resolve, so the query returns no rows and the routine stops with the not-available
            ' message instead of failing inside the procedure call.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= _
                    " where id = object_id(@NomeOggetto)"

            Comando_T = New SqlClient.SqlCommand(StringaSQL_internal, DBConnessione_T)
            ' The name travels as a parameter value wrapped as [dbo].[name], so the check looks
            ' for the object in the dbo schema only.
            Comando_T.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If ExecuteReader throws, TabellaSQL_internal keeps whatever it held before. That
                ' is why the block below reads it only when no error was recorded.
                TabellaSQL_internal = Comando_T.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure command runs on this
                    ' connection, because without multiple active result sets a connection allows
                    ' only one open reader.
                    .Close()
                End With
            End If

        End If

        ' Impostazione del Comando da Utilizzare per l'Interrogazione al Database
        If ErroreFunzione_internal = False Then

            Try
                ' With CommandType.StoredProcedure the parameters below are sent by name. Their
                ' order does not matter, but each name must match one the procedure declares.
                Comando_T = New SqlCommand(NomeComando_internal, DBConnessione_T)
                Comando_T.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                ' @Ritorno and @StringaErrore are added first and read back by name after
                ' execution. All three routines in this file use these two names with the same
                ' meaning: a positive @Ritorno is success.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' ADO.NET requires an explicit Size for a variable-length output parameter. Up to
                ' 4000 characters of message can come back through it.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Each input is added and then set through a lookup by the same name. The effect
                ' is the same as setting ParametroSQL_internal.Value directly.
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Short maps onto SmallInt, so every year value the caller can pass fits the
                ' parameter.
                Comando_T.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SwPublic

                ' Interrogazione ASINCRONA al DBase
                Try
                    ' This only starts the command on the server and returns at once, and
                    ' completion is awaited below. A failure to start is reported as 1001, the
                    ' same code used for a failure while completing.
                    ResultAsync = Comando_T.BeginExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' A False result means the wait exceeded AsyncQueryTimeOut_internal. The result is
                ' then reported as -1002, after the call is cancelled.
                If ErroreFunzione_internal = False Then

                    ' Attende che sia terminata la Query
                    If oSP.AttendiRitardoQueryAsincrona(ResultAsync, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) = True Then

                        Try
                            ' EndExecuteNonQuery completes the command and raises any server
                            ' error. Output parameters hold their values only after this call, so
                            ' they are read after it.
                            Comando_T.EndExecuteNonQuery(ResultAsync)
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try

                        If ErroreFunzione_internal = False Then

                            ' Legge il Risultato ottenuto
                            Try
                                ' The procedure's message is read first so that later steps can
                                ' overwrite it. Whether it survives depends on the code read next.
                                StringaErrore_internal = CType(Comando_T.Parameters("@StringaErrore").Value, String)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try

                            ' A DBNull @StringaErrore above fails the cast, and the message
                            ' becomes empty. A failed @Ritorno read below replaces it with the
                            ' exception text.
                            Try
                                ' If the return value is missing or DBNull, the code becomes -1.
                                ' That keeps the exception text and skips the error-table lookup
                                ' below.
                                NumeroErrore_internal = CType(Comando_T.Parameters("@Ritorno").Value, Integer)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try

                            ' Worked cases: a return of 3 leaves ErroreFunzione False, while 0 or
                            ' -5 sets it True. A 1001 from a failed execution never reaches this
                            ' test, because that case skips the whole block.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If

                            ' The year and call number are copied out only on success. After a
                            ' failure these fields still hold whatever an earlier call left in
                            ' them, since nothing at the top of the routine resets them.
                            If NumeroErrore_internal > 0 Then
                                Try
                                    ' If the output value cannot be read or converted, the year
                                    ' passed in by the caller is used instead, so the year is
                                    ' always set.
                                    AnnoRiferimento_internal = CType(Comando_T.Parameters("@O_AnnoRiferimento").Value, Integer)
                                Catch ex As Exception
                                    AnnoRiferimento_internal = AnnoRiferimento
                                End Try

                                Try
                                    ' The value is read as a Long. As with the year, any lookup or
                                    ' conversion failure falls back to the caller's
                                    ' NumeroChiamata, so on success this field is always set.
                                    NumeroChiamata_internal = CType(Comando_T.Parameters("@O_NumeroChiamata").Value, Long)
                                Catch ex As Exception
                                    NumeroChiamata_internal = NumeroChiamata
                                End Try

                            End If

                            ' Every code other than -1 or -2, positive codes included, gets its
                            ' text from the error table. -1 and -2 keep the text already read.
                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                ' The cast to CodiciErrore35 does not check that the number is a
                                ' named member of the enumeration, so an integer with no matching
                                ' member is still passed to the lookup.
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If

                        End If

                    Else
                        ' This path is taken only on timeout. The command is cancelled before
                        ' the connection is closed below.
                        oSP.AnnullaQueryAsincrona(Comando_T, ResultAsync)
                        ' The timeout outcome is -1002 with a fixed message. It is distinct from
                        ' 1001, which marks a command that could not start or complete.
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If

                End If

            End If

        End If

        ' Chiusura della Connessione al DB
        DBConnessione_T.Close()

    End Sub

    ''' <summary>
    ''' This routine follows the same steps as the asynchronous one, with a document name in place
    ''' of the workinfo text and public flag. It blocks in ExecuteNonQuery instead of polling, so
    ''' -1002 never arises here, and no year or call number is copied back on success.
    ''' </summary>
    Friend Sub SPDocumentoChiamataModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, _
                                             ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, _
                                             ByVal NomeDocumento As String)

        ' This connection is built with StringaConnessione and serves only synchronous calls.
        Dim DBConnessione_T As SqlConnection
        Dim Comando_T As SqlCommand

        ' Modifica il Nome di un Documento su di una Chiamata
        ' Ver. 3.5.18
        ' Ver. 3.0.80

        ' Inizializzazione Variabili di uso Interno della Classe

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoChiamataModificaNome).NomeOggetto
        ' The outcome fields are reset for the same reason as in the asynchronous routine, because
        ' they hold the last call's result until overwritten.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Apertura della Connessione al DB
        DBConnessione_T = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' The flag is declared without a value. A VB Boolean starts as False, so sw is True only
        ' if Open throws.
        Dim sw As Boolean
        Try
            DBConnessione_T.Open()
        Catch ex As Exception
            sw = True
            StringaErrore_internal = ex.Message
        End Try
        If sw Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Controlla l'esistenza della Funzione e/o Stored Procedure nel DB
        If ErroreFunzione_internal = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= _
                    " where id = object_id(@NomeOggetto)"

            Comando_T = New SqlClient.SqlCommand(StringaSQL_internal, DBConnessione_T)
            ' This is the same dbo-only existence check by parameter value. A missing procedure
            ' ends the routine with the not-available message before any procedure parameter is
            ' built.
            Comando_T.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando_T.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command reuses the connection.
                    .Close()
                End With
            End If

        End If

        ' Impostazione del Comando da Utilizzare per l'Interrogazione al Database
        If ErroreFunzione_internal = False Then

            Try
                Comando_T = New SqlCommand(NomeComando_internal, DBConnessione_T)
                Comando_T.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' SIDTipoChiamata is a SqlGuid in this routine, so a caller can send SqlGuid.Null
                ' here, whereas the other routines take a plain Guid.
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                ' @NomeDocumento is sent as VarChar, while the workinfo text of the asynchronous
                ' routine is sent as NVarChar.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                ' Interrogazione al DBase
                Try
                    ' The command runs on the calling thread. Any exception, including an error
                    ' raised by the procedure, becomes 1001, and the output parameters are then
                    ' never read.
                    Comando_T.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' Legge il Risultato ottenuto
                    Try
                        ' As in the other routines, the message is read first and may be replaced
                        ' by the steps that follow.
                        StringaErrore_internal = CType(Comando_T.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    Try
                        ' A missing or DBNull return becomes -1. Its exception text replaces
                        ' the procedure's message read just above.
                        NumeroErrore_internal = CType(Comando_T.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    ' Worked cases: a return of 1 is success with the text from the error table. A
                    ' return of -2 is failure with the procedure's own text. A failed read gives
                    ' -1, failure, and the exception text.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Only codes that come back from the procedure reach this lookup. 1001 skips
                    ' this block entirely.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' Chiusura della Connessione al DB
        DBConnessione_T.Close()

    End Sub

    ''' <summary>
    ''' This routine uses the same sequence and result rules as the rename routine, sending a
    ''' service group, a service and a document with its name, link flag and bytes. The outcome is
    ''' left in the same shared fields.
    ''' </summary>
    Friend Sub SPDocumentoServizioEnterpriseCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, _
                                             ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid, _
                                             ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        Dim DBConnessione_T As SqlConnection
        Dim Comando_T As SqlCommand

        ' Crea/Modifica l'Immagine di un Documento da associare all'Elenco dei Servizi
        ' Ver. 3.5.27
        ' Ver. 3.0.80

        ' Inizializzazione Variabili di uso Interno della Classe

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoServizioEnterpriseCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Apertura della Connessione al DB
        DBConnessione_T = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim sw As Boolean
        Try
            DBConnessione_T.Open()
        Catch ex As Exception
            sw = True
            StringaErrore_internal = ex.Message
        End Try
        If sw Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Controlla l'esistenza della Funzione e/o Stored Procedure nel DB
        If ErroreFunzione_internal = False Then

            ' This existence lookup is identical to the one in the two call routines and stops the
            ' routine when the procedure is absent.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= _
                    " where id = object_id(@NomeOggetto)"

            Comando_T = New SqlClient.SqlCommand(StringaSQL_internal, DBConnessione_T)
            Comando_T.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando_T.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command runs on this connection.
                    .Close()
                End With
            End If

        End If

        ' Impostazione del Comando da Utilizzare per l'Interrogazione al Database
        If ErroreFunzione_internal = False Then

            Try
                Comando_T = New SqlCommand(NomeComando_internal, DBConnessione_T)
                Comando_T.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' These parameters are reached only when the command object was created, so a failed
            ' creation leaves ErroreFunzione True with the exception text and code 0.
            If ErroreFunzione_internal = False Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDGruppoDiServizi"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDGruppoDiServizi

                NomeParametroSQL_internal = "@SIDServizioEnterprise"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDServizioEnterprise

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                ' Image sends the byte array as binary. With no Size set, the length is taken from
                ' the array.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = Comando_T.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_T.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                ' Interrogazione al DBase
                Try
                    ' As in the rename routine, an exception here gives 1001 and skips reading the
                    ' outputs.
                    Comando_T.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' Legge il Risultato ottenuto
                    Try
                        StringaErrore_internal = CType(Comando_T.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    Try
                        ' A missing or DBNull @Ritorno gives -1, failure, and the exception text.
                        ' That text is kept because -1 skips the lookup below.
                        NumeroErrore_internal = CType(Comando_T.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    ' Positive is success here too, and zero or negative marks failure.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Worked case: a return of 4 has its text replaced by the table's description
                    ' for 4. A return of -2 keeps the procedure's own @StringaErrore text.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' Chiusura della Connessione al DB
        DBConnessione_T.Close()

    End Sub

End Class

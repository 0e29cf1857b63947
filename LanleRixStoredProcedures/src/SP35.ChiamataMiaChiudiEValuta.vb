' Runs three database stored procedures over SQL Server: one closes a call, in a blocking form and
' in a Begin/End form, and one records an evaluation of a call. Results come back through instance
' fields, not return values. Every method follows the same path: resolve the procedure name from
' Schema_internal, reset the error fields, open a connection, confirm in sysobjects that the
' procedure exists under dbo, bind the @Ritorno and @StringaErrore outputs and then the inputs,
' execute, and turn @Ritorno into ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal. All methods share these fields, along with NomeComando_internal and the
' scratch parameter fields, so a caller must read them after one call and before the next on the
' same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Stored Procedures 350"

    Friend Sub SPChiamataMiaChiudi350(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDTipoChiamata As Guid,
            ByVal AnnoRiferimento As Short,
            ByVal NumeroChiamata As Integer,
            ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid,
            ByVal NoteSoluzione As String
    )

        Dim myCN As SqlConnection
        Dim myCMD As SqlCommand
        ' ErroreConn starts False, as Boolean locals do, and only a failed open sets it.
        Dim ErroreConn As Boolean

        ' The name is resolved before the connection is opened, so NomeComando_internal holds it
        ' even when the method later fails to connect.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaChiudi).NomeOggetto

        ' Both fields are reset at entry so a previous call's result does not carry over.
        ' StringaErrore_internal is not reset here; each later branch assigns it.
        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        ' The open is inside Try, so a failure becomes a flag rather than an exception for the
        ' caller.
        myCN = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            myCN.Open()
        Catch ex As Exception
            ' A failed open routes to the Else branch at the end, which sets
            ' ErroreFunzione_internal. NumeroErrore_internal stays 0 and the exception message is
            ' the only detail.
            ErroreConn = True
            Me.StringaErrore_internal = ex.Message
        End Try

        If ErroreConn = False Then

            ' Existence check: the query returns a row only if object_id resolves the name in the
            ' dbo schema, which lets the method report a clear message when the database lacks
            ' this procedure.
            Me.StringaSQL_internal = "Select * from Sysobjects"
            Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            myCMD = New SqlCommand(Me.StringaSQL_internal, myCN)
            ' The name is passed as a parameter wrapped in brackets, so a procedure name N becomes
            ' "[dbo].[N]". The query text itself never contains the name.
            myCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                Me.TabellaSQL_internal = myCMD.ExecuteReader
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try

            If Me.ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal
                    ' Only the presence of a row matters; no column is read.
                    If .HasRows = True Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        ' A missing procedure is reported with the resource message and
                        ' NumeroErrore_internal left at 0, and the stored procedure command is
                        ' never built.
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With

                ' SqlClient does not allow another command on a connection while a reader is open
                ' on it, unless multiple active result sets are enabled, so the reader is closed
                ' before the procedure call reuses the connection.
                Me.TabellaSQL_internal.Close()

            End If

            ' Reached only when the existence check passed; its flag gates everything that
            ' follows.
            If Me.ErroreFunzione_internal = False Then

                Try
                    ' myCMD is replaced: the same open connection now carries the stored procedure
                    ' call, with the bare procedure name as command text.
                    myCMD = New SqlCommand(NomeComando_internal, myCN)
                    myCMD.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try

                If Me.ErroreFunzione_internal = False Then

                    ' With Output direction the procedure sets the value, which is read back only
                    ' after execution completes.
                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = 0
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @StringaErrore carries the procedure's own message text back to the caller.
                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' A variable-length output parameter needs a size, since SqlClient rejects an
                    ' output NVarChar of size 0. The value 4000 caps how much of the procedure's
                    ' message comes back.
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione As BIT
                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' Parameters of a StoredProcedure command are sent by name, so the order in
                    ' which inputs are added does not have to follow the procedure's declaration.
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDTipoChiamata As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '@AnnoRiferimento As SMALLINT
                    Me.NomeParametroSQL_internal = "@AnnoRiferimento"
                    ' AnnoRiferimento is a Short, matching the SMALLINT range of -32768 to 32767.
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = AnnoRiferimento

                    '@NumeroChiamata As INTEGER
                    Me.NomeParametroSQL_internal = "@NumeroChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = NumeroChiamata

                    '@SIDTipoSoluzione1 As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                    '@SIDTipoSoluzione2 As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                    '@SIDTipoSoluzione3 As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                    '@NoteSoluzione As VARCHAR(4000)
                    Me.NomeParametroSQL_internal = "@NoteSoluzione"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' A NoteSoluzione of Nothing is sent as an empty string. The note is sent
                    ' trimmed and as non-Unicode VarChar.
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim

                    ' Any exception from the server or connection here is recorded as error 1001
                    ' with the exception message, and the outputs are then not read.
                    Try
                        myCMD.ExecuteNonQuery()
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    If Me.ErroreFunzione_internal = False Then

                        ' If @Ritorno cannot be converted to Integer, for example when the
                        ' procedure leaves it NULL, NumeroErrore_internal becomes -1.
                        Try
                            Me.NumeroErrore_internal = CInt(myCMD.Parameters.Item("@Ritorno").Value)
                        Catch ex As Exception
                            Me.NumeroErrore_internal = -1
                            Me.StringaErrore_internal = ex.Message
                        End Try

                        ' The procedure's own text replaces any message set above. If it cannot be
                        ' converted, the message becomes empty.
                        Try
                            Me.StringaErrore_internal = CStr(myCMD.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            Me.StringaErrore_internal = ""
                        End Try

                        ' A positive return code is the only success signal. For example, @Ritorno
                        ' 3 gives ErroreFunzione_internal False, while 0 or -5 give True.
                        If Me.NumeroErrore_internal > 0 Then
                            Me.ErroreFunzione_internal = False
                        Else
                            Me.ErroreFunzione_internal = True
                        End If

                        ' For every code except -1 and -2, the message is replaced by
                        ' StringaDescrizioneErrore35 for this procedure and code, so here even a
                        ' positive success code gets a described message. With -1 or -2, the text
                        ' read from @StringaErrore is kept.
                        If Me.NumeroErrore_internal <> -1 And Me.NumeroErrore_internal <> -2 Then
                            Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Closing here follows success as well as any of the caught failures above, once the
            ' open succeeded.
            myCN.Close()

        Else
            ' Only a failed open reaches here; StringaErrore_internal already holds the exception
            ' message from the open.
            Me.ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Performs the same close as SPChiamataMiaChiudi350, but starts the procedure with
    ''' BeginExecuteNonQuery and waits under AsyncQueryTimeOut_internal and
    ''' SleepThreadTimeOut_internal. When the wait does not return True, the call is cancelled and
    ''' reported as -1002 instead of blocking.
    ''' </summary>
    Friend Sub SPChiamataMiaChiudi350_ASYNC(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDTipoChiamata As Guid,
            ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
            ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid,
            ByVal NoteSoluzione As String
    )

        Dim myCNA As SqlConnection
        Dim myCMD As SqlCommand
        Dim ErroreConnA As Boolean
        Dim myAR As IAsyncResult
        Dim mySP As LanleRix.StoredProcedures.SP

        ' The helper instance is built with ConnectionTimeOut_internal and used only for
        ' AttendiRitardoQueryAsincrona and AnnullaQueryAsincrona below.
        mySP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaChiudi).NomeOggetto

        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessioneAsincrona rather than
        ' StringaConnessione, because this connection carries the Begin/End execution.
        myCNA = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            myCNA.Open()
        Catch ex As Exception
            ErroreConnA = True
            Me.StringaErrore_internal = ex.Message
        End Try

        ' A failed open skips everything and lands in the Else branch at the end, as in the
        ' blocking method.
        If ErroreConnA = False Then

            Me.StringaSQL_internal = "Select * from Sysobjects"
            Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            myCMD = New SqlCommand(Me.StringaSQL_internal, myCNA)
            myCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                Me.TabellaSQL_internal = myCMD.ExecuteReader
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try

            If Me.ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal
                    If .HasRows = True Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With

                ' Same rule as the blocking path: the reader is closed before the stored procedure
                ' call reuses the connection.
                Me.TabellaSQL_internal.Close()

            End If

            If Me.ErroreFunzione_internal = False Then

                Try
                    myCMD = New SqlCommand(NomeComando_internal, myCNA)
                    myCMD.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try

                If Me.ErroreFunzione_internal = False Then

                    ' Outputs and inputs are bound exactly as in SPChiamataMiaChiudi350, so the
                    ' procedure sees identical parameters in either form.
                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = 0
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione As BIT
                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDTipoChiamata As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '@AnnoRiferimento As SMALLINT
                    Me.NomeParametroSQL_internal = "@AnnoRiferimento"
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = AnnoRiferimento

                    '@NumeroChiamata As INTEGER
                    Me.NomeParametroSQL_internal = "@NumeroChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = NumeroChiamata

                    '@SIDTipoSoluzione1 As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                    '@SIDTipoSoluzione2 As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                    '@SIDTipoSoluzione3 As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                    '@NoteSoluzione As VARCHAR(4000)
                    Me.NomeParametroSQL_internal = "@NoteSoluzione"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' Same rule as the synchronous close: a NoteSoluzione of Nothing is sent as an
                    ' empty string, and it is sent trimmed.
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim

                    Try
                        ' BeginExecuteNonQuery returns at once with myAR. Errors raised while the
                        ' procedure runs surface later in EndExecuteNonQuery; only errors in
                        ' starting the call land in this Catch.
                        myAR = myCMD.BeginExecuteNonQuery
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    ' The wait receives myAR plus the query timeout and the sleep interval. A True
                    ' result leads to EndExecuteNonQuery; any other result leads to cancellation.
                    If Me.ErroreFunzione_internal = False Then

                        'Attendo il Ritardo della query
                        If mySP.AttendiRitardoQueryAsincrona(myAR, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) = True Then

                            Try
                                ' EndExecuteNonQuery must receive the same myAR that
                                ' BeginExecuteNonQuery returned. It rethrows any server error,
                                ' recorded here as 1001, and only after it do the output
                                ' parameters hold their values.
                                myCMD.EndExecuteNonQuery(myAR)
                            Catch ex As Exception
                                Me.ErroreFunzione_internal = True
                                Me.NumeroErrore_internal = 1001
                                Me.StringaErrore_internal = ex.Message
                            End Try

                            If Me.ErroreFunzione_internal = False Then

                                Try
                                    ' As in the blocking method, an unconvertible @Ritorno becomes
                                    ' -1. Being excluded from the lookup below, -1 keeps the
                                    ' procedure's text.
                                    Me.NumeroErrore_internal = CInt(myCMD.Parameters.Item("@Ritorno").Value)
                                Catch ex As Exception
                                    Me.NumeroErrore_internal = -1
                                    Me.StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    Me.StringaErrore_internal = CStr(myCMD.Parameters.Item("@StringaErrore").Value)
                                Catch ex As Exception
                                    Me.StringaErrore_internal = ""
                                End Try

                                ' The success rule matches the blocking methods, with one
                                ' difference: the StringaDescrizioneErrore35 lookup sits inside
                                ' the failure branch. So @Ritorno 4 leaves the @StringaErrore text
                                ' in place, while @Ritorno 0 is replaced by the description for
                                ' code 0.
                                If Me.NumeroErrore_internal > 0 Then
                                    Me.ErroreFunzione_internal = False
                                Else
                                    Me.ErroreFunzione_internal = True

                                    If Me.NumeroErrore_internal <> -1 And Me.NumeroErrore_internal <> -2 Then
                                        Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If

                                End If

                            End If

                        Else
                            mySP.AnnullaQueryAsincrona(myCMD, myAR)
                            ' -1002 marks a wait that did not end in completion. It is kept apart
                            ' from 1001, which covers exceptions from starting or ending the
                            ' command. The call is cancelled on this path.
                            Me.ErroreFunzione_internal = True
                            Me.NumeroErrore_internal = -1002
                            Me.StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

            ' Closed after success, a caught failure or the cancellation, but only when the open
            ' succeeded.
            myCNA.Close()

        Else
            ' Reached only when the asynchronous connection failed to open; NumeroErrore_internal
            ' stays 0.
            Me.ErroreFunzione_internal = True
        End If

    End Sub

    Friend Sub SPChiamataValuta350(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDTipoChiamata As Guid,
            ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
            ByVal SwIgnoraScadenzaTempo As Boolean,
            ByVal Valutazione As Byte, ByVal NoteValutazione As String
    )

        Dim myCN As SqlConnection
        Dim myCMD As SqlCommand
        Dim ErroreConn As Boolean

        ' The name comes from the SPChiamataValuta schema entry, so both the sysobjects check and
        ' the call target that object.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataValuta).NomeOggetto

        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        myCN = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            myCN.Open()
        Catch ex As Exception
            ErroreConn = True
            Me.StringaErrore_internal = ex.Message
        End Try

        ' Same gate as the close method: a failed open skips to the final Else and leaves
        ' NumeroErrore_internal at 0.
        If ErroreConn = False Then

            Me.StringaSQL_internal = "Select * from Sysobjects"
            Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            myCMD = New SqlCommand(Me.StringaSQL_internal, myCN)
            myCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                Me.TabellaSQL_internal = myCMD.ExecuteReader
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try

            If Me.ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal
                    If .HasRows = True Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With

                Me.TabellaSQL_internal.Close()

            End If

            If Me.ErroreFunzione_internal = False Then

                Try
                    myCMD = New SqlCommand(NomeComando_internal, myCN)
                    myCMD.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try

                If Me.ErroreFunzione_internal = False Then

                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = 0
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione As BIT
                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDTipoChiamata As uniqueidentifier
                    Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '@AnnoRiferimento As SMALLINT
                    Me.NomeParametroSQL_internal = "@AnnoRiferimento"
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = AnnoRiferimento

                    '@NumeroChiamata As INTEGER
                    Me.NomeParametroSQL_internal = "@NumeroChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = NumeroChiamata

                    '@SwIgnoraScadenzaTempo As BIT,
                    Me.NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The Boolean maps to BIT, with True sent as 1 and False as 0.
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo

                    '@Valutazione As TINYINT,
                    Me.NomeParametroSQL_internal = "@Valutazione"
                    Me.TipoParametroSQL_internal = SqlDbType.TinyInt
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' Valutazione is a Byte, so by type it fits TINYINT's 0 to 255; no narrower
                    ' range is checked here.
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = Valutazione

                    '@NoteValutazione As NVARCHAR(MAX) = NULL
                    Me.NomeParametroSQL_internal = "@NoteValutazione"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = myCMD.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' Unlike the close methods, the note is passed unchanged, with no trim and no
                    ' substitution for Nothing, and is sent as Unicode NVarChar.
                    myCMD.Parameters.Item(Me.NomeParametroSQL_internal).Value = NoteValutazione

                    Try
                        ' Exceptions here become error 1001 with the exception message, exactly as
                        ' in the close methods.
                        myCMD.ExecuteNonQuery()
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    If Me.ErroreFunzione_internal = False Then

                        Try
                            Me.NumeroErrore_internal = CInt(myCMD.Parameters.Item("@Ritorno").Value)
                        Catch ex As Exception
                            Me.NumeroErrore_internal = -1
                            Me.StringaErrore_internal = ex.Message
                        End Try

                        Try
                            Me.StringaErrore_internal = CStr(myCMD.Parameters.Item("@StringaErrore").Value)
                        Catch ex As Exception
                            Me.StringaErrore_internal = ""
                        End Try

                        ' Decoding matches the close method: a positive @Ritorno such as 2 clears
                        ' ErroreFunzione_internal, while 0 or a negative value sets it.
                        If Me.NumeroErrore_internal > 0 Then
                            Me.ErroreFunzione_internal = False
                        Else
                            Me.ErroreFunzione_internal = True
                        End If

                        ' As in the blocking close, the description lookup also runs for success
                        ' codes; only -1 and -2 keep the procedure's own text.
                        If Me.NumeroErrore_internal <> -1 And Me.NumeroErrore_internal <> -2 Then
                            Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Reached after success or any caught failure, once the connection opened.
            myCN.Close()

        Else
            ' Only the open failed here, and its exception message is already stored in
            ' StringaErrore_internal.
            Me.ErroreFunzione_internal = True
        End If

    End Sub

#End Region

End Class

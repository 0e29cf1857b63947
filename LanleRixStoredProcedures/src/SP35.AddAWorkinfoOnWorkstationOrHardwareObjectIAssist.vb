' Records a work-info text against a call, identified by organisation, call type, year and number,
' by running one stored procedure on the SQL Server database named by the caller. Each of the
' three methods does the same steps in order: look up the procedure name in the class schema
' table, open a connection, check Sysobjects that the procedure exists under dbo, bind the
' parameters, and execute it. None of them returns a value. The outcome is left in the class
' fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, and the caller
' must read them before another call overwrites them. Each step runs only while
' ErroreFunzione_internal is still False, so the first failure skips every later step. The methods
' differ only in the CodiceOggetto35 entry that names the procedure.
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Uses the schema entry for the workstation IAssist procedure. Each argument maps one-to-one
    ''' onto a procedure parameter of the same name, minus the Ritorno and StringaErrore outputs.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAWorkstationIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' The resolved name is used three times: as the object looked up in Sysobjects, as the
        ' CommandText of the call, and as the key StringaDescrizioneErrore35 uses to turn a return
        ' code into text.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAWorkstationIAssist).NomeOggetto
        ' Both flags are reset so an error from an earlier call on this instance does not leak
        ' into this one. StringaErrore_internal is not cleared here because every later path
        ' assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the two names. Creating the
        ' SqlConnection does not contact the server; that happens on Open.
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' A failed Open leaves NumeroErrore_internal at 0 and carries only the exception text,
            ' so callers can tell it apart from a procedure error code.
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then

            ' object_id returns NULL for a name that does not exist, and no id equals NULL, so in
            ' that case the query returns no rows.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The dbo-qualified, bracketed name is passed as a parameter value rather than
            ' concatenated into the SQL text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader is kept in the class field TabellaSQL_internal, so it is shared with
                ' every other method that uses that field.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal
                    ' A row means the procedure is present in this database. No row gives the
                    ' resource message for an unavailable procedure, with NumeroErrore_internal
                    ' still 0, and the procedure is never called.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before Comando is reused on the same connection,
                    ' because a connection allows only one open reader unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' The lookup command is replaced. With CommandType StoredProcedure,
                    ' CommandText holds only the procedure name, and the parameters are sent by
                    ' name.
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)

                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try


                '@Ritorno	 int	=0
                '@StringaErrore	nvarchar(4000)	='''''
                '@SwTestaDirittiEsecuzione	 bit	

                '@SIDOrganizzazione	 uniqueidentifier	
                '@SIDTipoChiamata	 uniqueidentifier	
                '@AnnoRiferimento	 smallint	
                '@NumeroChiamata	 int	

                '@TestoWorkInfo	 varchar(5000)	
                '@SwPublic	 bit	

                If ErroreFunzione_internal = False Then
                    ' @Ritorno is output only. After execution it holds the procedure's result
                    ' code, which drives the success test below.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, or ADO.NET
                    ' rejects the command at execution. 4000 matches the nvarchar(4000) noted
                    ' above.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' Input parameters keep the default Input direction. Parameters.Item looks up
                    ' by name the object just added, so the names must match the procedure's
                    ' parameter names exactly.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Short fits smallint and an Integer fits int, so these values pass without
                    ' range conversion.
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    ' VarChar sends the text as non-Unicode, so it is converted to the code page
                    ' of the database collation. No Size is set, so ADO.NET infers it from the
                    ' string.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' An exception from the call is reported as 1001 with the exception text.
                        ' The decoding block below is skipped, so StringaDescrizioneErrore35 never
                        ' sees this code.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then

                        Try
                            ' Value is an Object and is converted implicitly to the integer field.
                            ' A DBNull or an unconvertible value throws, and the code falls back
                            ' to -1.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This overwrites any message set by the catch above, so after a
                            ' failed @Ritorno read the message comes from @StringaErrore, or is
                            ' empty if that read also fails.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code counts as success. For example, @Ritorno = 3 gives
                        ' ErroreFunzione_internal False, while 0 or -5 gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' The codes -1 and -2 keep the raw message, so -1 from the fallback above
                        ' keeps the @StringaErrore text. Any other code, including 0 and every
                        ' success value, replaces the message with the description for this
                        ' procedure and code. For example, code 3 yields
                        ' StringaDescrizioneErrore35(name, 3).
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
        End If
        ' This is reached on every path through the nested checks, including a failed Open. Close
        ' on a connection that never opened does not throw.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Same flow as the workstation IAssist method, but resolves the workstation IOwn schema entry.
    ''' A change to the flow or to the parameter list in one method has to be copied to the others.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAWorkstationIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' This schema code is the only input that differs from the first method. A wrong entry
        ' here calls a different procedure, or fails the existence check.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAWorkstationIOwn).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Open failures are caught and recorded the same way as in the first method, so the
        ' existence check below is skipped.
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then

            ' The existence check guards against databases that lack this procedure. In that case
            ' the method reports the resource message instead of a SQL error from the call.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Comando.ExecuteReader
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
                    ' The shared reader is closed before the stored procedure command runs on the
                    ' same connection.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' The command object is rebuilt, so the @NomeOggetto parameter from the lookup
                    ' is not carried into the procedure call.
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)

                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try


                '@Ritorno	 int	=0
                '@StringaErrore	nvarchar(4000)	='''''
                '@SwTestaDirittiEsecuzione	 bit	

                '@SIDOrganizzazione	 uniqueidentifier	
                '@SIDTipoChiamata	 uniqueidentifier	
                '@AnnoRiferimento	 smallint	
                '@NumeroChiamata	 int	

                '@TestoWorkInfo	 varchar(5000)	
                '@SwPublic	 bit	

                If ErroreFunzione_internal = False Then
                    ' The output parameters come first, but order does not matter for a stored
                    ' procedure call; only the names must match.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without this Size the output string parameter would fail at execution.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' Execution failures are flagged with 1001 and the raw exception text,
                        ' without decoding.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then

                        Try
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Positive return codes mean success. For example, 1 sets
                        ' ErroreFunzione_internal False, and 0 sets it True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For -1 and -2 the text from @StringaErrore is kept. Any other code is
                        ' turned into a description keyed by this procedure's name.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
        End If
        ' This runs whatever happened above, so the connection is not left open on a handled
        ' failure.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Same flow as the two workstation methods, but resolves the schema entry for the
    ''' hardware-object IAssist procedure. The parameters are identical, so one call layout serves
    ''' all three.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' Only this schema code separates this method from the others. The name it yields also
        ' selects the error descriptions used at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' If Open failed, nothing below runs except the final Close.
        If ErroreFunzione_internal = False Then

            ' An unknown name gives no row, which is turned into the unavailable-procedure message
            ' below.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Comando.ExecuteReader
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
                    ' The reader is closed on both the found and not-found branches before the
                    ' connection is reused.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' If building the command throws, the flag stops parameter binding, so Comando
                    ' is never used half-built.
                    Comando = New System.Data.SqlClient.SqlCommand(NomeComando_internal, Connessione)

                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try


                '@Ritorno	 int	=0
                '@StringaErrore	nvarchar(4000)	='''''
                '@SwTestaDirittiEsecuzione	 bit	

                '@SIDOrganizzazione	 uniqueidentifier	
                '@SIDTipoChiamata	 uniqueidentifier	
                '@AnnoRiferimento	 smallint	
                '@NumeroChiamata	 int	

                '@TestoWorkInfo	 varchar(5000)	
                '@SwPublic	 bit	

                If ErroreFunzione_internal = False Then
                    ' The output code parameter is bound first. Its value after execution decides
                    ' success.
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
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The work-info text goes out as varchar, just as in the workstation methods.
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Procedure errors surface as exceptions here, and the catch turns them
                        ' into code 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then

                        Try
                            ' Conversion failures of the returned value fall back to -1, which
                            ' keeps the raw message.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A return code of 2 sets ErroreFunzione_internal False. A code of -3 sets
                        ' it True and is then described by StringaDescrizioneErrore35.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
        End If
        ' The connection is closed at the end of this method as well, after the result fields are
        ' set.
        Connessione.Close()

    End Sub


End Class

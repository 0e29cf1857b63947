' Three methods each run one stored procedure on a SQL Server database and report the outcome
' through the class's _internal fields rather than through a return value. Each method looks up
' the procedure name in Schema_internal by a CodiceOggetto35 code and opens a connection. It then
' checks in sysobjects that a dbo object with that name exists, and calls it with the same
' parameter shape: two outputs (@Ritorno, @StringaErrore) and seven inputs taken from its
' arguments. The three differ only in the code used for the name lookup. Every call overwrites
' NomeComando_internal, ErroreFunzione_internal, NumeroErrore_internal, StringaErrore_internal and
' the other _internal working fields, so a caller must read the results before the next call.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Parametri Stored procedure "

#End Region

#Region " Oggetti database "

#End Region

#Region " Creazione oggetti database "

#End Region

#Region " Stored procedure "

        Friend Sub SPCancelATicketOnAnEnterpriseServiceImConnectedWith350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
            ' The name is resolved before any database work, so the existence probe and the call
            ' below both use exactly this text.
            NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAnEnterpriseServiceImConnectedWith).NomeOggetto
            ' Reset so that a failure flag or code left by an earlier call in these fields cannot
            ' leak into this one; StringaErrore_internal is not reset here but is overwritten on
            ' the paths below.
            ErroreFunzione_internal = False
            NumeroErrore_internal = 0
            Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Dim Comando As SqlCommand
            Dim ErroreConnessione As Boolean
            Try
                ' A failed Open is caught and only flagged; control then skips all database work
                ' and falls to the last line, which marks the call failed with
                ' NumeroErrore_internal still 0.
                Connessione.Open()
            Catch ex As Exception
                ErroreConnessione = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreConnessione Then
                ' object_id returns NULL when no object has the given name, so the query returns
                ' no rows and the call is refused before any parameter binding; the name is passed
                ' as a parameter rather than joined into the SQL text.
                StringaSQL_internal = "Select * from Sysobjects"
                StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
                Comando = New SqlCommand(StringaSQL_internal, Connessione)
                ' The brackets quote the name for object_id, so a name with spaces or other
                ' special characters still resolves in the dbo schema.
                Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
                Try
                    TabellaSQL_internal = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    With TabellaSQL_internal
                        ' Only the presence of a row matters; no column is read. An empty result
                        ' stores the resource message and blocks the execution step.
                        If .HasRows Then
                            StringaErrore_internal = ""
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                        End If
                        ' Must close before the procedure call, because by default a SqlConnection
                        ' allows only one open reader; running the next command with it still open
                        ' would throw.
                        .Close()
                    End With
                End If
                If Not ErroreFunzione_internal Then
                    Try
                        ' The command text is only the procedure name; with
                        ' CommandType.StoredProcedure the parameters are bound by name, so every
                        ' name added below must match a parameter the procedure declares.
                        Comando = New SqlCommand(NomeComando_internal, Connessione)
                        Comando.CommandType = CommandType.StoredProcedure
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        ' @Ritorno is an Output parameter, not a ReturnValue, so the procedure
                        ' must declare it as an OUTPUT parameter; its value after execution
                        ' decides success below.
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output
                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' A variable-length output needs a Size; 4000 caps how much of the
                        ' procedure's message comes back, and longer text is truncated.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output
                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Each input is set by looking the parameter up again by name, which
                        ' reaches the same object Add just returned.
                        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDTipoChiamata"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                        NomeParametroSQL_internal = "@AnnoRiferimento"
                        TipoParametroSQL_internal = SqlDbType.SmallInt
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' A Short maps to SmallInt, so the year fits in -32768 to 32767 without
                        ' conversion.
                        Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                        NomeParametroSQL_internal = "@NumeroChiamata"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                        NomeParametroSQL_internal = "@TestoWorkinfo"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Added without a Size, so the length is taken from the string itself.
                        Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                        NomeParametroSQL_internal = "@SwPublic"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                        Try
                            ' Any exception here, such as a permission error, a parameter mismatch
                            ' or a severe RAISERROR, sets code 1001 and keeps the server message;
                            ' the outputs are then not read and no description lookup replaces
                            ' that message.
                            Comando.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If Not ErroreFunzione_internal Then
                            Try
                                ' CInt throws when @Ritorno comes back DBNull, for example when
                                ' the procedure never assigns it; that case becomes -1.
                                NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try
                            Try
                                ' Read even after a failed @Ritorno read, so for -1 the exception
                                ' text set just above is replaced by the procedure's own message,
                                ' or by "" if that is DBNull too.
                                StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try
                            ' Only a positive code counts as success: @Ritorno 3 means success,
                            ' while 0 means failure even though the procedure raised no exception.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If
                            ' For -1 and -2 the @StringaErrore text is kept. Every other code,
                            ' including positive ones, is replaced by the description
                            ' FunzioniComuni35 gives for this procedure name and code. For
                            ' example, @Ritorno 0 yields a failure carrying the description of
                            ' code 0.
                            If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If
                    End If
                End If
                ' Reached on every outcome once Open succeeded, including a missing procedure and
                ' a failed execution, so the connection is closed before returning.
                Connessione.Close()
                Return
            End If
            ' Only reached when Open failed, because the Return above ends every other path.
            ErroreFunzione_internal = True
        End Sub

        ''' <summary>
        ''' Same steps and result fields as the method above, but runs the procedure the schema maps
        ''' to CodiceOggetto35.SPCancelATicketOnAnEnterpriseServiceIOwn.
        ''' </summary>
        Friend Sub SPCancelATicketOnAnEnterpriseServiceIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
            NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAnEnterpriseServiceIOwn).NomeOggetto
            ErroreFunzione_internal = False
            ' A successful run always leaves a nonzero code here, so 0 after return means the work
            ' stopped before execution.
            NumeroErrore_internal = 0
            Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Dim Comando As SqlCommand
            Dim ErroreConnessione As Boolean
            Try
                ' If this fails, StringaErrore_internal holds the connection error and no probe or
                ' call is attempted.
                Connessione.Open()
            Catch ex As Exception
                ErroreConnessione = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreConnessione Then
                StringaSQL_internal = "Select * from Sysobjects"
                StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
                Comando = New SqlCommand(StringaSQL_internal, Connessione)
                ' If the mapped name is not deployed in dbo of this database, the probe finds
                ' nothing and the call ends with the resource message and code 0.
                Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
                Try
                    TabellaSQL_internal = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    With TabellaSQL_internal
                        If .HasRows Then
                            StringaErrore_internal = ""
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                        End If
                        .Close()
                    End With
                End If
                ' A missing procedure never reaches command creation, because the probe result
                ' gates this block.
                If Not ErroreFunzione_internal Then
                    Try
                        Comando = New SqlCommand(NomeComando_internal, Connessione)
                        Comando.CommandType = CommandType.StoredProcedure
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The start value 0 is not a success marker: only the value read back
                        ' after execution is tested.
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
                        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDTipoChiamata"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                        NomeParametroSQL_internal = "@AnnoRiferimento"
                        TipoParametroSQL_internal = SqlDbType.SmallInt
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                        NomeParametroSQL_internal = "@NumeroChiamata"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                        NomeParametroSQL_internal = "@TestoWorkinfo"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                        NomeParametroSQL_internal = "@SwPublic"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                        Try
                            ' On an exception the code is 1001 and ErroreFunzione_internal stays
                            ' True; the checks below are skipped entirely.
                            Comando.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If Not ErroreFunzione_internal Then
                            Try
                                ' Conversion of DBNull throws and becomes -1, which keeps the
                                ' procedure's own message below instead of a looked-up
                                ' description.
                                NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try
                            Try
                                StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try
                            ' Zero and negative codes both mark failure; the difference is only in
                            ' which message text survives the next check.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If
                            ' Codes -1 and -2 keep the procedure's own text; any other code,
                            ' including 1001 from the server, is cast to CodiciErrore35 and
                            ' described.
                            If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If
                    End If
                End If
                ' Closing here covers the not-available path too, where the reader was already
                ' closed but the connection was still open.
                Connessione.Close()
                Return
            End If
            ErroreFunzione_internal = True
        End Sub

        ''' <summary>
        ''' Same steps and result fields as the two methods above; only the lookup code
        ''' CodiceOggetto35.SPCancelATicketOnAWorkstationIAssist differs, so changes to the shared
        ''' parameter shape must be made in all three.
        ''' </summary>
        Friend Sub SPCancelATicketOnAWorkstationIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
            NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAWorkstationIAssist).NomeOggetto
            ErroreFunzione_internal = False
            NumeroErrore_internal = 0
            ' The connection string comes from StringaConnessione for the server and database
            ' passed in; nothing here reuses a connection across calls.
            Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Dim Comando As SqlCommand
            Dim ErroreConnessione As Boolean
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreConnessione = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreConnessione Then
                StringaSQL_internal = "Select * from Sysobjects"
                StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
                Comando = New SqlCommand(StringaSQL_internal, Connessione)
                ' The probe searches the dbo schema only, so the same name in another schema is
                ' reported as not available.
                Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
                Try
                    TabellaSQL_internal = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    With TabellaSQL_internal
                        If .HasRows Then
                            StringaErrore_internal = ""
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                        End If
                        ' Closed on both branches, so the shared reader field is never left open
                        ' after the probe.
                        .Close()
                    End With
                End If
                If Not ErroreFunzione_internal Then
                    Try
                        Comando = New SqlCommand(NomeComando_internal, Connessione)
                        ' Creation failure is only flagged; the connection is still closed at the
                        ' end of this block.
                        Comando.CommandType = CommandType.StoredProcedure
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output
                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Without this Size, the output text could not be returned in full up to
                        ' the length the procedure writes.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output
                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDTipoChiamata"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                        NomeParametroSQL_internal = "@AnnoRiferimento"
                        TipoParametroSQL_internal = SqlDbType.SmallInt
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                        NomeParametroSQL_internal = "@NumeroChiamata"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                        NomeParametroSQL_internal = "@TestoWorkinfo"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                        NomeParametroSQL_internal = "@SwPublic"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' @SwPublic is the last input; all seven inputs are always sent, with none
                        ' left to a procedure default.
                        Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                        Try
                            ' The procedure runs in the connection's default mode, with no
                            ' explicit transaction opened here.
                            Comando.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If Not ErroreFunzione_internal Then
                            Try
                                NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                            Catch ex As Exception
                                ' -1 is set here only when @Ritorno cannot be converted, so the
                                ' procedure itself can also send -1 or -2 to keep its own message.
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try
                            Try
                                StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try
                            ' For example, @Ritorno -2 gives ErroreFunzione_internal True,
                            ' NumeroErrore_internal -2 and the @StringaErrore text unchanged.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If
                            If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                                ' The description depends on both the procedure name and the code,
                                ' so the same number can describe different outcomes for the three
                                ' procedures.
                                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If
                    End If
                End If
                ' The connection is closed before Return on every path once Open has succeeded,
                ' including a missing procedure and a failed execution.
                Connessione.Close()
                Return
            End If
            ' Marks a failed Open; StringaErrore_internal already holds that exception's message.
            ErroreFunzione_internal = True
        End Sub

#End Region

End Class

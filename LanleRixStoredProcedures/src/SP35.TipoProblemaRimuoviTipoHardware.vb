' Calls one of three stored procedures and records how each call ended. Each procedure is looked
' up by code in the schema table and takes an organization ID, one to three problem-type IDs, and
' a hardware type, producer and model. Every method follows the same path. It opens a connection
' from the server and database names and confirms through sysobjects that the procedure exists in
' dbo. It then binds a return code, an error-text output and the GUID inputs, runs the procedure
' and turns the return code into a description. Results are left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so the caller must
' read them before the next call overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Runs the procedure resolved for SPTipoProblema3AggiungiTipoHardwareAutorizzato, passing
    ''' three problem-type levels plus hardware type, producer and model. Afterwards
    ''' ErroreFunzione_internal is False only when the procedure returned a positive code.
    ''' NumeroErrore_internal holds that code, or 1001 if execution threw, -1 if the code could not
    ''' be read, or 0 if the method stopped before running the procedure.
    ''' </summary>
    Friend Sub SPTipoProblema3AggiungiTipoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid)
        Dim MyConnection2 As SqlConnection
        Dim MyCommand2 As SqlCommand
        Dim ErroreConnessione As Boolean
        ' The name comes from the schema table, not a literal, and is reused below for the
        ' existence check, the command text and the error-description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiTipoHardwareAutorizzato).NomeOggetto
        ' Reset the shared outcome fields so a failure here is not mixed with the previous call's
        ' result. StringaErrore_internal needs no reset because every later branch assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        MyConnection2 = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is caught instead of thrown. Its message is kept, and the flag sends
        ' control to the Else branch, which marks the call failed with NumeroErrore_internal still
        ' 0.
        Try
            MyConnection2.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione = False Then
            ' sysobjects returns a row only if object_id resolves the name. A database without
            ' this procedure therefore gives an empty reader here rather than a server error when
            ' the procedure is executed.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            MyCommand2 = New SqlCommand(StringaSQL_internal, MyConnection2)
            ' The name is bound as a parameter, not spliced into the SQL text. Bracketing it as
            ' [dbo].[name] lets object_id resolve names that contain spaces or reserved words.
            MyCommand2.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = MyCommand2.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' No row means the procedure is missing. The call stops with the resource
                    ' message, and NumeroErrore_internal stays 0.
                    If .HasRows = False Then
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    End If
                    ' The reader must be closed before MyCommand2 runs again on this connection.
                    ' Without multiple active result sets, a SqlConnection allows only one open
                    ' reader.
                    .Close()
                End With

            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' The command text is the bare resolved name, and CommandType StoredProcedure
                    ' sends the parameters below by name.
                    MyCommand2 = New SqlCommand(NomeComando_internal, MyConnection2)
                    MyCommand2.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    'Parametri della Stored Procedure ricevuti in ingresso
                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno is bound as an Output parameter, not as the procedure's RETURN
                    ' value, so the procedure must assign it for the code read later to mean
                    ' anything.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit size; with the default
                    ' size of zero, SqlClient rejects the command when it executes. Text longer
                    ' than 4000 characters is cut to that length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Parameters(name) returns the parameter just added, so setting Value through
                    ' the collection is the same as setting it through ParametroSQL_internal.
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The GUID inputs are passed unchanged. Any name here that the procedure does
                    ' not declare makes ExecuteNonQuery throw, which ends in the 1001 branch.
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoProblema3
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoHardware
                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = ProduttoreHardware
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = ModelloHardware
                    'Impostazioni dei parametri in Uscita della Stored Procedure
                    Try
                        ' Any exception from execution sets code 1001 with the exception text. It
                        ' also skips the output reads and the description lookup, so the raw
                        ' exception message is what the caller sees.
                        MyCommand2.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' If the procedure leaves @Ritorno unset, its value is DBNull and this
                            ' cast throws. The code then becomes -1.
                            NumeroErrore_internal = CType(MyCommand2.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' The procedure's own text replaces whatever was stored above,
                            ' including the exception text from a failed code read. A DBNull value
                            ' makes the cast throw, which leaves an empty string.
                            StringaErrore_internal = CType(MyCommand2.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code counts as success. For example, 1 gives success,
                        ' while 0, -1 or -7 give failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For every code except -1 and -2, the text is replaced by the description
                        ' stored for this procedure and code. For example, @Ritorno = 3 gives
                        ' success with the description of code 3. @Ritorno = -2 gives failure and
                        ' keeps the text the procedure wrote.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Reached after the existence check and the call, whatever their outcome, because the
            ' failures caught above fall through to this line instead of leaving the method.
            MyConnection2.Close()
        Else
            ' StringaErrore_internal already holds the Open exception message; only the failure
            ' flag still needs setting.
            ErroreFunzione_internal = True
        End If
    End Sub

    Friend Sub SPTipoProblema1RimuoviTipoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid)
        Dim MyConnection2 As SqlConnection
        Dim MyCommand2 As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Resolving the name here, before any database work, fixes the name used by the check, the
        ' execution and the description lookup alike.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviTipoHardwareAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        MyConnection2 = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            MyConnection2.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            MyCommand2 = New SqlCommand(StringaSQL_internal, MyConnection2)
            ' The existence test uses the same bracketed dbo form as above. A procedure created
            ' under another schema would count as missing.
            MyCommand2.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = MyCommand2.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' An empty result ends the call here. The flag stays True, so the procedure is
                    ' never executed and NumeroErrore_internal remains 0.
                    If .HasRows = False Then
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    End If
                    ' Closing releases the connection for the procedure call that follows on it.
                    .Close()
                End With

            End If
            If ErroreFunzione_internal = False Then
                Try
                    MyCommand2 = New SqlCommand(NomeComando_internal, MyConnection2)
                    MyCommand2.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    'Parametri della Stored Procedure ricevuti in ingresso
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same 4000-character output buffer as in the level-three call. Without an
                    ' explicit size, execution would be rejected.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Only one problem-type level is bound. The procedure must not require the
                    ' second or third level, or execution throws and yields 1001.
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoHardware
                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = ProduttoreHardware
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = ModelloHardware
                    'Impostazioni dei parametri in Uscita della Stored Procedure
                    Try
                        ' A thrown exception is recorded as code 1001 with its message and
                        ' bypasses the return-code translation.
                        MyCommand2.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' The cast fails on DBNull, which the procedure leaves if it never
                            ' assigns @Ritorno. That gives -1.
                            NumeroErrore_internal = CType(MyCommand2.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(MyCommand2.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' For example, a return of 2 means success. A return of 0 is treated as
                        ' failure, even though 0 is also the value bound before execution.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Only the codes -1 and -2 keep the raw text. Every other code, including
                        ' 0 and 1001-free positive values, is mapped to its stored description for
                        ' this procedure.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection opened at the start is released here on every path that got past
            ' Open.
            MyConnection2.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    Friend Sub SPTipoProblema2RimuoviTipoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid)
        Dim MyConnection2 As SqlConnection
        Dim MyCommand2 As SqlCommand
        Dim ErroreConnessione As Boolean
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviTipoHardwareAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' StringaConnessione builds the connection string from the two names passed in. A new
        ' connection is opened for each call and not kept on the instance.
        MyConnection2 = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            MyConnection2.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            MyCommand2 = New SqlCommand(StringaSQL_internal, MyConnection2)
            ' If the name held a closing bracket, the bracketed form would not resolve. The reader
            ' would come back empty, and the call would be reported as unavailable.
            MyCommand2.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = MyCommand2.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = False Then
                        ErroreFunzione_internal = True
                        ' The resource message is the only text set on this branch. The caller
                        ' sees ErroreFunzione_internal True with NumeroErrore_internal 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    End If
                    ' The reader has to be closed here or the next command on this connection
                    ' would fail while it stays open.
                    .Close()
                End With

            End If
            If ErroreFunzione_internal = False Then
                Try
                    MyCommand2 = New SqlCommand(NomeComando_internal, MyConnection2)
                    MyCommand2.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    'Parametri della Stored Procedure ricevuti in ingresso
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Size must be set for the NVarChar output, or SqlClient refuses to execute
                    ' the command.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The second level is sent right after the first, mirroring the three-level
                    ' method minus @SIDTipoProblema3.
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = TipoHardware
                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = ProduttoreHardware
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand2.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand2.Parameters(NomeParametroSQL_internal).Value = ModelloHardware
                    'Impostazioni dei parametri in Uscita della Stored Procedure
                    Try
                        ' Execution failures are turned into code 1001 and the exception text.
                        ' They are not thrown to the caller.
                        MyCommand2.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' An unreadable return code becomes -1. Execution itself succeeded,
                            ' but the call is still reported as failed.
                            NumeroErrore_internal = CType(MyCommand2.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' The procedure's text overwrites any cast message stored just above.
                            ' A DBNull value leaves an empty string.
                            StringaErrore_internal = CType(MyCommand2.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' For example, -2 means failure, with the text the procedure supplied kept
                        ' by the next check. A code of 4 means success, and its description
                        ' replaces that text.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' This lookup is what makes StringaErrore_internal readable for ordinary
                        ' codes. It is skipped for -1 and -2, whose text comes from the procedure
                        ' or is empty.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Closed here after the check and the call, whatever their outcome.
            MyConnection2.Close()
        Else
            ' Only a failed Open reaches this branch, so the connection was never opened and its
            ' message is already stored.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

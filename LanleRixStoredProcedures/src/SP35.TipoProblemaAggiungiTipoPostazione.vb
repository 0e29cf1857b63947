' Wraps four SQL Server stored procedures, each found by a code in the schema object table, that
' take an organization GUID, one to three problem-type GUIDs and either a workstation-type or an
' enterprise-service GUID. Every method follows the same sequence: resolve the procedure name,
' open a connection, confirm the procedure exists in sysobjects, then call it with two output
' parameters followed by the GUID inputs. Nothing is returned; results are written into the shared
' fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Each call
' resets these at its start, so callers must read them right after the call. A positive return
' code from a procedure means success, and zero or a negative code means failure.
Imports System.Data.SqlClient

Partial Public Class SP35
    ''' <summary>
    ''' Calls the procedure registered under SPTipoProblema3RimuoviServizioEnterpriseAutorizzato
    ''' with all three problem-type levels and the enterprise-service GUID. The outcome is left only
    ''' in the shared _internal fields.
    ''' </summary>
    Friend Sub SPTipoProblema3RimuoviServizioEnterpriseAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal ServizioEnterprise As Guid)
        ' The name is looked up by code rather than written as a literal, so the same string
        ' drives the sysobjects check, the stored-procedure call and the message lookup in
        ' StringaDescrizioneErrore35.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviServizioEnterpriseAutorizzato).NomeOggetto

        ' These are reset first so an earlier call's outcome cannot leak into this one. If the
        ' connection then fails, NumeroErrore_internal stays 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DB35 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand

        Try
            ' If Open fails, the method leaves at once with ErroreFunzione_internal True and the
            ' exception text. There is nothing to close because the connection never opened.
            DB35.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try


        'Verifica la presenza della procedura
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL_internal, DB35)
        ' The name is wrapped as a dbo-qualified, bracketed identifier (a name X becomes
        ' "[dbo].[X]") and sent as a parameter, so it is never spliced into the query text.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' Only the presence of a row matters; no column is read. An empty result means the
        ' database has no such procedure, and the resource message for an unavailable procedure is
        ' reported instead.
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the next command runs on this same connection,
                ' because SqlClient refuses a second command while a data reader is still open on
                ' it.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' Comando is reused. From here on it is the stored-procedure call, and the
                ' existence query is discarded.
                Comando = New SqlCommand(NomeComando_internal, DB35)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                ' @Ritorno and @StringaErrore are output-only, so the procedure must declare them
                ' under exactly these names. With CommandType.StoredProcedure, SqlClient binds
                ' parameters by name, so the order of these Add calls does not matter.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' SqlClient rejects a variable-length output parameter without a Size. A size of
                ' 4000 lets up to 4000 characters of procedure text come back.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The flag is passed straight through as a bit; whether rights are checked is
                ' decided inside the procedure.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The parameter is fetched again by name from the collection; this is the same
                ' object just stored in ParametroSQL_internal.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

                NomeParametroSQL_internal = "@SIDServizioEnterprise"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise

                Try
                    ' If execution throws, the code is forced to 1001 and the raw exception text
                    ' is kept. The output-reading block below is skipped, so this text is not
                    ' replaced by a lookup message.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' If the procedure leaves @Ritorno as DBNull, the cast throws and the code
                        ' becomes -1.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This overwrites any exception text set just above with the procedure's
                        ' own message. A DBNull output makes the cast fail, and the message
                        ' becomes an empty string.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Example: a return of 1 gives ErroreFunzione_internal False; a return of 0,
                    ' or -1 from a failed cast, gives True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code except -1 and -2, the text is replaced by the description for
                    ' that procedure and code, including positive success codes such as 1. For -1
                    ' and -2 the procedure's or exception's text is kept. VB's And evaluates both
                    ' comparisons, which has no side effects here.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
            End If
        End If

        ' This close runs on every path once Open has succeeded, including a failed existence
        ' check or a failed execution.
        DB35.Close()
    End Sub
    ''' <summary>
    ''' Calls the procedure registered under SPTipoProblema1AggiungiTipoPostazioneAutorizzato with
    ''' one problem-type level and a workstation-type GUID. Its flow and result fields match the
    ''' other methods in this class.
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiTipoPostazioneAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoPostazione As Guid)
        ' The resolved name also selects which message table StringaDescrizioneErrore35 uses at
        ' the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiTipoPostazioneAutorizzato).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string is built from the server and database names on every call; the
        ' connection lives only for this call.
        Dim DB35 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand

        Try
            DB35.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try


        'Verifica la presenza della procedura
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL_internal, DB35)
        ' object_id returns NULL for an unknown name, so the query returns no row rather than an
        ' error when the procedure is absent.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' HasRows is true only if sysobjects has an entry for "[dbo].[name]"; a procedure
                ' under another schema would not be found.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed in both branches, so the connection is free for the call
                ' below.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' This runs only if the existence check succeeded; a missing procedure leaves
                ' ErroreFunzione_internal True with the availability message.
                Comando = New SqlCommand(NomeComando_internal, DB35)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                ' The two output parameters come first here too. Their starting values of 0 and ""
                ' do not decide the outcome, which is read back after execution.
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
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                ' Only the first problem-type level is sent, unlike the level-2 and level-3
                ' variants, which also pass the parent levels.
                NomeParametroSQL_internal = "@SIDTipoPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoPostazione

                Try
                    ' A failure here sets code 1001 and leaves the connection open until the close
                    ' at the end of the method.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' The return code arrives only in the output parameter; ExecuteNonQuery's
                        ' row count is ignored.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' The message is read even when the code was read without error, so a
                        ' successful call may still carry text from the procedure.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only strictly positive codes count as success, so a procedure that returns 0
                    ' is treated as a failure.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' The cast to CodiciErrore35 accepts any integer, so a code with no named
                    ' member is still passed on for lookup.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
            End If
        End If

        ' The connection is closed on every path once it has opened.
        DB35.Close()
    End Sub
    ''' <summary>
    ''' Calls the procedure registered under SPTipoProblema2AggiungiTipoPostazioneAutorizzato,
    ''' passing the first two problem-type levels and the workstation-type GUID.
    ''' </summary>
    Friend Sub SPTipoProblema2AggiungiTipoPostazioneAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoPostazione As Guid)
        ' The name must exist in both the schema table and the database; the check below catches
        ' the second case.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiTipoPostazioneAutorizzato).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DB35 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand

        Try
            ' On failure the method exits before any command is built, with the exception text and
            ' code 0.
            DB35.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try


        'Verifica la presenza della procedura
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL_internal, DB35)
        ' The same name built here is later used unbracketed as the CommandText of the
        ' stored-procedure call.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' When a row is found, the message is cleared so that only the procedure's own
                ' outcome is reported.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Without this close, ExecuteNonQuery on the same connection would throw, and the
                ' outcome would be reported as code 1001.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' A failure while building the command keeps the exception text and skips the
                ' parameter setup.
                Comando = New SqlCommand(NomeComando_internal, DB35)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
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
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' Both parent levels are sent along with level 2, so the procedure receives the
                ' full path down to the level it changes.
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                NomeParametroSQL_internal = "@SIDTipoPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoPostazione

                Try
                    ' Procedure errors raised as SQL exceptions end up here as code 1001, not as a
                    ' code the procedure returns.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' Example: a returned 3 becomes NumeroErrore_internal 3; a NULL makes the
                        ' cast fail and gives -1.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' This sets the final flag from the code alone, whatever text the procedure
                    ' returned.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Codes -1 and -2 keep the text gathered above; every other code is turned
                    ' into a described message.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
            End If
        End If

        ' This close also runs after a failed existence check, because that path falls through to
        ' here.
        DB35.Close()
    End Sub
    ''' <summary>
    ''' Calls the procedure registered under SPTipoProblema3AggiungiTipoPostazioneAutorizzato with
    ''' all three problem-type levels and the workstation-type GUID.
    ''' </summary>
    Friend Sub SPTipoProblema3AggiungiTipoPostazioneAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal TipoPostazione As Guid)
        ' The schema lookup by code keeps this method tied to the registered procedure name rather
        ' than a hard-coded string.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiTipoPostazioneAutorizzato).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DB35 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand

        Try
            ' If Open throws, nothing else runs, and the shared fields show the connection error
            ' with code 0.
            DB35.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try


        'Verifica la presenza della procedura
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL_internal, DB35)
        ' The parameter is declared as NVarChar(4000), which is wide enough for the bracketed,
        ' schema-qualified name.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' A failed reader query skips this block, so no reader is closed; none was opened.
        If ErroreFunzione_internal = False Then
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

        If ErroreFunzione_internal = False Then

            Try
                ' CommandType.StoredProcedure makes SqlClient send the name as a procedure call,
                ' with the parameters bound by name.
                Comando = New SqlCommand(NomeComando_internal, DB35)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                ' These output parameters are how the procedure reports success: a positive
                ' @Ritorno together with an optional @StringaErrore text.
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
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' All three levels are sent so the procedure can address a level-3 problem type
                ' under its two parents.
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

                ' The workstation-type GUID is added last; the order does not matter, since the
                ' parameters bind by name.
                NomeParametroSQL_internal = "@SIDTipoPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TipoPostazione

                Try
                    ' On an exception, code 1001 and the raw message are final, because the block
                    ' that reads the outputs is skipped.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' A failed cast gives -1, which is later treated as a failure and keeps
                        ' the text from the procedure.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' An empty string replaces DBNull here, so StringaErrore_internal is never
                        ' left as a DBNull value.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Any code from the procedure of 0 or below, or -1 from the cast, marks the
                    ' call as failed.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' The final message comes from StringaDescrizioneErrore35 for every code
                    ' except -1 and -2, so callers see described text rather than raw procedure
                    ' text.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
            End If
        End If

        ' This is the single close point for every path after a successful Open.
        DB35.Close()
    End Sub
End Class

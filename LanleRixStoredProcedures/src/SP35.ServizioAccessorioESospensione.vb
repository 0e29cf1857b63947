' Invokes four SQL Server stored procedures, each looked up by a CodiceOggetto35 code through
' Schema_internal, passing the caller's organisation key, record keys and, for two of them, a
' description and flags. Every Friend Sub follows the same fixed sequence. It opens its own
' connection, confirms through Sysobjects that the procedure exists under dbo, and builds a
' stored-procedure command with two output parameters and the inputs. It then runs the command and
' turns the outputs into result state. Nothing is returned: outcomes are left in
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller reads
' them after the call and before the next call on the same instance overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPTipoSoluzione3Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                    ByVal SwTestaDirittiEsecuzione As Boolean,
                                    ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid)
        ' The name is kept in NomeComando_internal because three steps read it: the existence
        ' check, the command creation, and the error-text lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoSoluzione3Elimina).NomeOggetto

        ' Both result fields are reset first so that values left by an earlier call on the same
        ' instance cannot carry into this call's outcome.
        ErroreFunzione_internal = False ' Indica che la funzione non ha restituito errori
        NumeroErrore_internal = 0
        ' The connection belongs to this call alone; every later step reuses it until the single
        ' Close below.
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        ' ErroreOnSub records only a failed Open and is kept apart from ErroreFunzione_internal,
        ' so the whole body is skipped and the Else branch at the end raises the error flag.
        Dim ErroreOnSub As Boolean
        Try
            ' Apre la connessione
            cn.Open()
        Catch ex1 As Exception
            ' On this path NumeroErrore_internal stays 0, so a caller sees the error flag with
            ' code 0 and the driver's message.
            ErroreOnSub = True
            StringaErrore_internal = ex1.Message
        End Try
        If Not ErroreOnSub Then
            ' Testa l'esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id gives NULL for a name that does not exist, and id = NULL matches no row,
            ' so the reader has rows only when the procedure is present.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, cn)
            ' The name is wrapped as [dbo].[name], so for a command name X the parameter value is
            ' [dbo].[X] and only the dbo schema is searched.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                ' If this fails, the flag is set and the With block is skipped; every later step
                ' tests the same flag, so control falls straight through to cn.Close.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Se la tabella ha delle righe, la stored procedure esiste 
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' This resource text is what a caller sees when the database lacks the
                        ' procedure, with NumeroErrore_internal still 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs on the same connection,
                    ' because SqlClient allows one open reader per connection unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' Imposta la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, cn)
                    ' With CommandType.StoredProcedure, SqlClient calls the procedure by name and
                    ' binds parameters by name, so each name added below must match one the
                    ' procedure declares.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If
            ' NomeParametroSQL_internal, TipoParametroSQL_internal and ParametroSQL_internal are
            ' shared scratch fields, overwritten for each parameter in turn.
            If Not ErroreFunzione_internal Then
                ' Imposta il parametro Ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno is the Int output whose value after execution alone decides success or
                ' failure below.
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output NVarChar needs a Size so SqlClient can receive text from the
                ' procedure; 4000 is the most text that comes back through it.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The caller's flag is passed through unchanged as a Bit; what it does is decided
                ' inside the procedure.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' Imposta il parametro SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @@RIC SIDTipoSoluzione1
                ' Imposta il parametro SIDTipoSoluzione1
                NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                ' The three TipoSoluzione keys go as UniqueIdentifier; binding is by name, so
                ' their order in the collection does not matter to the procedure.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                ' Imposta il parametro SIDTipoSoluzione2
                NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                ' Imposta il parametro SIDTipoSoluzione3
                NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                ' Recupera la chiave assegnata dal database (parametro @Ritorno)
                Try
                    ' This is the only call that runs the procedure. Any failure here, such as an
                    ' error raised inside the procedure, becomes code 1001 with the exception
                    ' text, and the output parameters are then not read.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' CInt fails when @Ritorno comes back NULL or cannot be converted; that
                        ' case is mapped to -1 with the conversion message.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This read runs even after the -1 case, so when it succeeds the
                        ' procedure's text replaces the conversion message; a NULL output makes
                        ' CStr fail and leaves an empty string.
                        StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success: @Ritorno 5 leaves the error flag
                    ' False, while 0, -1 or -2 all set it True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code except -1 and -2, the text is replaced by
                    ' StringaDescrizioneErrore35 for this procedure and code, successes included.
                    ' For example, 7 gets the looked-up text, -2 keeps what the procedure put in
                    ' @StringaErrore, and -1 keeps that text or the conversion message.
                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' Each guarded step falls through to here instead of returning early, so the
            ' connection is closed whether the procedure ran or an earlier check failed.
            cn.Close()
        Else
            ' Reached only when Open failed, so neither the Sysobjects check nor the procedure
            ' call was attempted.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Sends the organisation key, a ServizioAccessorio key and its description to the procedure
    ''' under CodiceOggetto35.SPServizioAccessorioCreaOModifica, following the same sequence and
    ''' result rules as SPTipoSoluzione3Elimina350.
    ''' </summary>
    Friend Sub SPServizioAccessorioCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                    ByVal SwTestaDirittiEsecuzione As Boolean,
                                    ByVal SIDOrganizzazione As Guid, ByVal SIDServizioAccessorio As Guid, ByVal DescrizioneServizioAccessorio As String)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServizioAccessorioCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False ' Indica che la funzione non ha restituito errori
        ' Resetting the code to 0 matters because paths that fail before execution never assign it
        ' again.
        NumeroErrore_internal = 0
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreOnSub As Boolean
        Try
            ' Apre la connessione
            cn.Open()
        Catch ex1 As Exception
            ErroreOnSub = True
            StringaErrore_internal = ex1.Message
        End Try
        ' Open succeeded, so the Sysobjects lookup runs before anything is sent; a missing
        ' procedure stops the call with the resource message rather than a SqlException.
        If Not ErroreOnSub Then
            ' Testa l'esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, cn)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                ' Only whether a row exists is used; no column of the Sysobjects row is read.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Se la tabella ha delle righe, la stored procedure esiste 
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that follows
                    ' on it.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' Imposta la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, cn)
                    ' Replacing ComandoSQL drops the lookup query and its @NomeOggetto parameter,
                    ' so the collection below starts empty.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If
            If Not ErroreFunzione_internal Then
                ' Imposta il parametro Ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The output direction is what lets the result code be read back after
                ' ExecuteNonQuery.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' Imposta il parametro SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @@RIC SIDServizioAccessorio
                ' Imposta il parametro SIDServizioAccessorio
                NomeParametroSQL_internal = "@SIDServizioAccessorio"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The record key is the only identifier besides the organisation that this
                ' procedure receives.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDServizioAccessorio

                ' Imposta il parametro DescrizioneServizioAccessorio
                NomeParametroSQL_internal = "@DescrizioneServizioAccessorio"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The description is a VarChar with no Size set, so SqlClient sizes it from the
                ' string passed.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneServizioAccessorio

                ' Recupera la chiave assegnata dal database (parametro @Ritorno)
                Try
                    ' If this fails, NumeroErrore_internal stays 1001 and the text stays the
                    ' exception message, because the whole output block below is skipped.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A code that converts, say 3, is kept as is; only a NULL or unconvertible
                        ' output turns into -1.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' With @Ritorno 3 the flag is False; with 0 the procedure ran without error
                    ' yet the call still reports failure.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then
                        ' With @Ritorno 3, the text from @StringaErrore is discarded in favour of
                        ' StringaDescrizioneErrore35(NomeComando_internal, 3).
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' Closed here on both the success and the failure paths that follow a successful Open.
            cn.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Sends the organisation key and a ServizioAccessorio key to the procedure under
    ''' CodiceOggetto35.SPServizioAccessorioElimina; the checks, result fields and code handling
    ''' match the other methods here.
    ''' </summary>
    Friend Sub SPServizioAccessorioElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                    ByVal SwTestaDirittiEsecuzione As Boolean,
                                    ByVal SIDOrganizzazione As Guid, ByVal SIDServizioAccessorio As Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServizioAccessorioElimina).NomeOggetto

        ErroreFunzione_internal = False ' Indica che la funzione non ha restituito errori
        NumeroErrore_internal = 0
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreOnSub As Boolean
        Try
            ' Apre la connessione
            cn.Open()
        Catch ex1 As Exception
            ErroreOnSub = True
            StringaErrore_internal = ex1.Message
        End Try
        If Not ErroreOnSub Then
            ' Testa l'esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, cn)
            ' Same lookup as above but for this method's procedure name; a database without it
            ' yields the resource message and code 0.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Se la tabella ha delle righe, la stored procedure esiste 
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the stored-procedure command is built on the
                    ' same connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' Imposta la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, cn)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If
            ' This command carries five parameters in all: two outputs, the flag, and the two
            ' keys.
            If Not ErroreFunzione_internal Then
                ' Imposta il parametro Ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' Imposta il parametro SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @@RIC SIDServizioAccessorio
                ' Imposta il parametro SIDServizioAccessorio
                NomeParametroSQL_internal = "@SIDServizioAccessorio"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Only the organisation and ServizioAccessorio keys identify the target here; no
                ' description is sent.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDServizioAccessorio

                ' Recupera la chiave assegnata dal database (parametro @Ritorno)
                Try
                    ' A failure here reports 1001 with the exception text, and no output value is
                    ' read.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A NULL @Ritorno becomes -1, which both flags an error and exempts the
                        ' text from the lookup below.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Zero is treated as failure just like negative codes.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then
                        ' Reached for every code except -1 and -2, so even a successful call's
                        ' text comes from the lookup.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' The connection is released here whatever the outcome after Open.
            cn.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Sends the organisation key, a Sospensione key, its description and the SwDisabled flag to
    ''' the procedure under CodiceOggetto35.SPSospensioneCreaOModifica, with the same existence
    ''' check, result fields and code rules as the methods above.
    ''' </summary>
    Friend Sub SPSospensioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                    ByVal SwTestaDirittiEsecuzione As Boolean,
                                    ByVal SIDOrganizzazione As Guid, ByVal SIDSospensione As Guid, ByVal DescrizioneSospensione As String, ByVal SwDisabled As Boolean)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPSospensioneCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False ' Indica che la funzione non ha restituito errori
        NumeroErrore_internal = 0
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreOnSub As Boolean
        Try
            ' Apre la connessione
            cn.Open()
        Catch ex1 As Exception
            ErroreOnSub = True
            StringaErrore_internal = ex1.Message
        End Try
        If Not ErroreOnSub Then
            ' Testa l'esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, cn)
            ' The lookup targets the dbo procedure named under SPSospensioneCreaOModifica; its
            ' absence ends the call with the resource message.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Se la tabella ha delle righe, la stored procedure esiste 
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here is required before the next command runs on this connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' Imposta la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, cn)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If
            ' Seven parameters are added here: two outputs, the rights flag, two keys, the
            ' description and SwDisabled.
            If Not ErroreFunzione_internal Then
                ' Imposta il parametro Ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Imposta il parametro SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' Imposta il parametro SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @@RIC SIDSospensione
                ' Imposta il parametro SIDSospensione
                NomeParametroSQL_internal = "@SIDSospensione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDSospensione

                ' @@RIC DescrizioneSospensione
                ' Imposta il parametro DescrizioneSospensione
                NomeParametroSQL_internal = "@DescrizioneSospensione"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' As with the ServizioAccessorio description, no Size is set, so the length
                ' follows the string passed.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneSospensione

                ' @@RIC SwDisabled
                ' Imposta il parametro SwDisabled
                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The Boolean travels as a Bit, so True reaches the procedure as 1 and False as 0.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                ' Recupera la chiave assegnata dal database (parametro @Ritorno)
                Try
                    ' The procedure runs only here; a failure records 1001 and skips reading the
                    ' outputs.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' -1 here marks an output that was NULL or not convertible, not a value
                        ' the procedure chose.
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' An empty string results when the procedure leaves @StringaErrore NULL.
                        StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A positive code such as 2 is success; anything at or below 0 is failure.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then
                        ' For code 2, the returned text is the one StringaDescrizioneErrore35
                        ' gives for this procedure and 2, replacing the procedure's own text.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' Closes the connection opened at the start of this call.
            cn.Close()
        Else
            ' Open failed; the error flag is raised here and the Open exception's message remains
            ' the error text.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

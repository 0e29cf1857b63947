' Runs one of three SQL Server stored procedures and reports the outcome through fields of SP35
' rather than through return values. Each call takes an organization GUID, one to three
' TipoProblema GUIDs, and supplier, contract and coverage GUIDs. Each method looks up the
' procedure name in Schema_internal, opens its own connection from StringaConnessione, and checks
' in sysobjects that the procedure exists under dbo. It then binds two output parameters and the
' inputs, executes the procedure, and turns the integer in @Ritorno into a success flag and a text
' from FunzioniComuni35.StringaDescrizioneErrore35. Every call overwrites NomeComando_internal,
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller must read
' them right after the call, before calling again on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Dichiarazioni Variabili "

#Region " Variabili Interne "

#End Region

#End Region


    ''' <summary>
    ''' Sends all three TipoProblema GUIDs plus the supplier, contract and coverage GUIDs to the
    ''' procedure that
    ''' CodiceOggetto35.SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato maps to.
    ''' Results go to ErroreFunzione_internal (True on failure), NumeroErrore_internal and
    ''' StringaErrore_internal. SwTestaDirittiEsecuzione is only passed through as a bit parameter,
    ''' and this method checks no rights itself.
    ''' </summary>
    Friend Sub SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato350( _
                           ByVal NomeServer As String, _
                           ByVal NomeDataBase As String, _
                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                           ByVal SIDOrganizzazione As System.Guid, _
                           ByVal SIDTipoProblema1 As System.Guid, _
                           ByVal SIDTipoProblema2 As System.Guid, _
                           ByVal SIDTipoProblema3 As System.Guid, _
                           ByVal SIDFornitore As System.Guid, _
                           ByVal SIDContratto As System.Guid, _
                           ByVal SIDCopertura As System.Guid)

        ' The name is resolved first because the existence check, the call and the final error
        ' text all use it. The error state is reset so that values from an earlier call cannot
        ' leak into this result.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Each call builds its own connection. Every path after a successful Open reaches
        ' EndProcedure, which closes it.
        Dim Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ' A failed Open jumps past EndProcedure to ExitProcedure, which only raises the error
            ' flag. NumeroErrore_internal stays 0 and StringaErrore_internal keeps the exception
            ' text.
            StringaErrore_internal = ex.Message
            GoTo ExitProcedure
        End Try

        ' object_id returns NULL for an unknown name, so a missing procedure yields no row rather
        ' than an exception.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim Comando As SqlClient.SqlCommand = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        ' The name is wrapped as [dbo].[name] and sent as a parameter, so object_id resolves it in
        ' the dbo schema. For example, a name X is looked up as the string "[dbo].[X]".
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        ' HasRows alone decides availability; the row's contents are never read.
        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' A missing procedure is reported with the resource text and is never executed,
                ' and NumeroErrore_internal stays 0.
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader is closed on both branches before the connection runs another command,
            ' because a connection without multiple active result sets cannot execute while a
            ' reader is open.
            .Close()
        End With

        If ErroreFunzione_internal Then GoTo EndProcedure


        Try
            ' Comando is replaced by a new command on the same connection. With
            ' CommandType.StoredProcedure the command text is taken as a procedure name, not as
            ' SQL.
            Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        ' @Ritorno and @StringaErrore are filled by the procedure. Their starting values only give
        ' them a defined content before execution.
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add( _
                                        NomeParametroSQL_internal, _
                                        TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output


        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add( _
                                        NomeParametroSQL_internal, _
                                        TipoParametroSQL_internal)
        ' A variable-length output parameter needs an explicit size to carry text back, and 4000
        ' also caps the returned message at 4000 characters.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        ' Parameters(name) returns the same object just added, so this sets the value of
        ' ParametroSQL_internal.
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' SqlClient passes stored procedure parameters by name, so each name here must match one
        ' declared by the procedure, whatever order the Add calls use.
        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        NomeParametroSQL_internal = "@SIDTipoProblema2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

        NomeParametroSQL_internal = "@SIDTipoProblema3"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        NomeParametroSQL_internal = "@SIDCopertura"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDCopertura


        Try
            ' Only this call runs the procedure; the output parameters hold meaningful values only
            ' after it returns.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            ' On an exception, NumeroErrore_internal becomes 1001 and the output reading and
            ' translation are skipped. Although 1001 is positive, ErroreFunzione_internal stays
            ' True because the success test below is never reached.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        Try
            ' CInt throws when @Ritorno comes back as DBNull or as something that cannot be
            ' converted. NumeroErrore_internal then becomes -1, which also keeps it out of the
            ' translation below.
            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' CStr throws on DBNull, so a procedure that leaves @StringaErrore NULL produces an
            ' empty string here.
            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try


        ' Only a positive return counts as success. For example, 1 or 5 clears the error flag,
        ' while 0, -1 or -7 sets it.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Any value other than -1 and -2 has its text replaced by the description
        ' StringaDescrizioneErrore35 gives for this procedure name and number. For example, a
        ' return of 3 yields the description registered for (name, 3), while -2 keeps the
        ' @StringaErrore text.
        If NumeroErrore_internal <> -1 And _
            NumeroErrore_internal <> -2 Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                          NumeroErrore_internal)
        End If

' The early GoTo jumps after Open, the failed execution and the normal path all converge here, so
' the connection opened above is closed before leaving.
EndProcedure:

        Connessione.Close()

        Exit Sub

' Reached only from the failed Open; the Exit Sub above stops the normal path from falling into
' this label.
ExitProcedure:

        ErroreFunzione_internal = True

    End Sub

    ''' <summary>
    ''' Follows the same sequence as the method above but sends only SIDTipoProblema1 among the
    ''' TipoProblema keys. The procedure mapped from
    ''' SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato therefore receives five
    ''' GUIDs and the bit.
    ''' </summary>
    Friend Sub SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato350( _
                           ByVal NomeServer As String, _
                           ByVal NomeDataBase As String, _
                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                           ByVal SIDOrganizzazione As System.Guid, _
                           ByVal SIDTipoProblema1 As System.Guid, _
                           ByVal SIDFornitore As System.Guid, _
                           ByVal SIDContratto As System.Guid, _
                           ByVal SIDCopertura As System.Guid)

        ' This CodiceOggetto35 entry selects the procedure. The same name is later passed to
        ' StringaDescrizioneErrore35, so the error texts are looked up per procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ' Skips EndProcedure, since a connection that never opened needs no Close;
            ' ErroreFunzione_internal is set at ExitProcedure.
            GoTo ExitProcedure
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim Comando As SqlClient.SqlCommand = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            ' An exception from the sysobjects query is treated like a missing procedure: the
            ' error flag is set and nothing is executed.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing here, before GoTo EndProcedure, ensures no open reader remains when the
            ' connection is closed or reused.
            .Close()
        End With

        If ErroreFunzione_internal Then GoTo EndProcedure


        Try
            ' The SqlCommand built for the sysobjects check is discarded, and with it the
            ' @NomeOggetto parameter, which the procedure does not declare.
            Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add( _
                                        NomeParametroSQL_internal, _
                                        TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' The procedure's own outcome code comes back here and, after execution, replaces the 0
        ' set above.
        ParametroSQL_internal.Direction = ParameterDirection.Output


        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add( _
                                        NomeParametroSQL_internal, _
                                        TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' This is the only TipoProblema key for this procedure; sending @SIDTipoProblema2 or
        ' @SIDTipoProblema3 would fail if the procedure does not declare them.
        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        NomeParametroSQL_internal = "@SIDCopertura"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDCopertura


        Try
            ' Runs inside the same connection with no explicit transaction, so any transaction
            ' handling belongs to the procedure itself.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            ' 1001 marks a failure of the call itself, as distinct from a code the procedure
            ' returned, and StringaErrore_internal keeps the exception text untranslated.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        Try
            ' Runs even when the procedure wrote nothing to @Ritorno; in that case the DBNull
            ' value makes CInt throw and the -1 path applies.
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


        ' Zero is treated as failure, so a procedure that never sets @Ritorno leaves its initial 0
        ' and reports an error.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And _
            NumeroErrore_internal <> -2 Then
            ' The translated text overrides whatever the procedure put in @StringaErrore for every
            ' code except -1 and -2.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                          NumeroErrore_internal)
        End If

EndProcedure:

        ' Close runs on every route after a successful Open, including the missing-procedure and
        ' failed-execution routes.
        Connessione.Close()

        Exit Sub

ExitProcedure:

        ' NumeroErrore_internal is left at the 0 set at the start, so callers distinguish this
        ' case only by the flag and the text.
        ErroreFunzione_internal = True

    End Sub


    ''' <summary>
    ''' Same sequence again, sending the first two TipoProblema GUIDs but not a third, to the
    ''' procedure mapped from SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato.
    ''' </summary>
    Friend Sub SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato350( _
                           ByVal NomeServer As String, _
                           ByVal NomeDataBase As String, _
                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                           ByVal SIDOrganizzazione As System.Guid, _
                           ByVal SIDTipoProblema1 As System.Guid, _
                           ByVal SIDTipoProblema2 As System.Guid, _
                           ByVal SIDFornitore As System.Guid, _
                           ByVal SIDContratto As System.Guid, _
                           ByVal SIDCopertura As System.Guid)

        ' The lookup runs before the connection opens, so a failure in Schema_internal propagates
        ' as an exception instead of setting the error fields.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ' The connection string comes from StringaConnessione(NomeServer, NomeDataBase). An
            ' unreachable server or a wrong database name ends here with the exception message as
            ' text.
            GoTo ExitProcedure
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim Comando As SqlClient.SqlCommand = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            ' The check needs only one result set, and the reader is closed right after HasRows is
            ' tested.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' My.Resources supplies a localized text for the case where the database lacks
                ' this procedure.
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        If ErroreFunzione_internal Then GoTo EndProcedure


        Try
            Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add( _
                                        NomeParametroSQL_internal, _
                                        TipoParametroSQL_internal)
        ' Both output parameters are declared before the inputs, but the order does not matter
        ' because binding is by name.
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output


        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add( _
                                        NomeParametroSQL_internal, _
                                        TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ' Starting with an empty string lets the procedure return no message without the parameter
        ' being unset before execution.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

        ' The second TipoProblema level is sent together with the first, so the procedure receives
        ' both keys of the pair.
        NomeParametroSQL_internal = "@SIDTipoProblema2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

        NomeParametroSQL_internal = "@SIDFornitore"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDContratto

        NomeParametroSQL_internal = "@SIDCopertura"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add( _
                                            NomeParametroSQL_internal, _
                                            TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDCopertura


        Try
            ' ExecuteNonQuery is used because only the output parameters are read; any rows the
            ' procedure might select are ignored.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo EndProcedure
        End Try


        Try
            ' The conversion sits in its own Try so that a bad @Ritorno value does not prevent
            ' @StringaErrore from being read next.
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


        ' The flag follows the sign of NumeroErrore_internal: a positive value means success, and
        ' zero or a negative value means failure.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If NumeroErrore_internal <> -1 And _
            NumeroErrore_internal <> -2 Then
            ' StringaDescrizioneErrore35 receives both the procedure name and the number, so the
            ' same number can describe different errors for different procedures.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                          NumeroErrore_internal)
        End If

EndProcedure:

        ' Closing here returns the connection before Exit Sub, whichever step jumped to
        ' EndProcedure.
        Connessione.Close()

        Exit Sub

ExitProcedure:

        ' Only the failed Open lands here, leaving ErroreFunzione_internal True and the exception
        ' message in StringaErrore_internal.
        ErroreFunzione_internal = True

    End Sub


End Class

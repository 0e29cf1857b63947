' Runs four stored procedures in the enterprise-services area through one repeated sequence: look
' up the procedure name by its CodiceOggetto35 code, open a connection, check in Sysobjects that
' the procedure exists, then call it. Every call sends the organization, service group and
' enterprise service GUIDs, followed by identifiers specific to that method. The output parameters
' @Ritorno and @StringaErrore are collected after the call. Results are not returned. They are
' left in the class-level fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which each call overwrites, so a caller must read them after a call and
' before starting the next one on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPServiziEnterpriseOggettoHardwareRimuovi350(ByVal NomeServer As String _
                                                      , ByVal NomeDataBase As String _
                                                      , ByVal SwTestaDirittiEsecuzione As Boolean _
                                                      , ByVal SIDOrganizzazione As Guid _
                                                      , ByVal GruppoDiServizi As Guid _
                                                      , ByVal ServizioEnterprise As Guid _
                                                      , ByVal GruppoDiOggetti As Guid _
                                                      , ByVal Hardware As Guid _
                                                       )

        ' The actual procedure name comes from the schema table rather than a literal. The same
        ' name is the key used at the end to turn the return number into a description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseOggettoHardwareRimuovi).NomeOggetto
        ' These fields are shared by every method of the class, so they are reset on entry.
        ' StringaErrore_internal is not cleared here; every path below writes it, at the latest
        ' when the existence check is evaluated.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call builds its own connection from the server and database names. It is closed at
        ' the end of the method.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' If the server cannot be reached, the method stops here with the driver's message and
            ' NumeroErrore_internal still 0.
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try


        ' object_id returns NULL for an unknown name, so this query yields a row only when dbo
        ' holds an object with exactly this name. For example, a registered name X is looked up as
        ' object_id(N'[dbo].[X]').
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, Connessione)
        ' The name travels as a Unicode parameter value and is wrapped in brackets by the SQL
        ' itself, not pasted into the statement text.
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal


        Try
            ' When this query fails, the error flag skips every later step, so the reader is never
            ' touched.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal


                ' No row means the database has no procedure by that name. This is reported with a
                ' resource message instead of letting the later call fail with a SQL error.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the procedure, because
                ' a SqlConnection allows only one open reader unless multiple active result sets
                ' are enabled.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then

            Try
                ' A new command replaces the existence-check command, so the @NomeComando
                ' parameter does not travel with the procedure call.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If


        If Not ErroreFunzione_internal Then

            ' With CommandType.StoredProcedure, parameters bind by name. Every name added below
            ' must therefore match a parameter declared by the procedure. @Ritorno brings back the
            ' numeric outcome.
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' A string output parameter needs an explicit size so the driver reserves room for the
            ' returned text. SqlClient refuses to execute a variable-length output parameter whose
            ' size is 0.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            ' Passed through unchanged as a bit; what it switches is decided inside the procedure.
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


            ' The organization, service group and enterprise service identifiers are sent in the
            ' same order by all four methods; only the parameters after them differ.
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDGruppoDiServizi"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

            NomeParametroSQL_internal = "@SIDServizioEnterprise"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise

            NomeParametroSQL_internal = "@SIDGruppoDiOggetti"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiOggetti

            ' The hardware identifier is the last input, following the object group one.
            NomeParametroSQL_internal = "@SIDHardware"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Hardware

            ' Any server-side failure lands here: a mismatched parameter, a type error, or an
            ' error raised inside the procedure. It gets the fixed number 1001 and skips the block
            ' that reads the outputs, so the exception text is kept as the message and no
            ' description lookup happens.
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try


            If Not ErroreFunzione_internal Then

                Try
                    ' If @Ritorno comes back as DBNull, CInt throws. The number then becomes -1,
                    ' which later also keeps the message out of the description lookup.
                    NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try

                Try
                    ' This read replaces whatever text was set just above, including the
                    ' conversion message from a failed @Ritorno read. A value that cannot be
                    ' converted leaves an empty string.
                    StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try

                ' Only a positive number counts as success. For example, @Ritorno = 3 leaves
                ' ErroreFunzione_internal False, while 0 or -5 marks the call as failed.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If

                ' Every number except -1 and -2 gets its message from StringaDescrizioneErrore35,
                ' keyed by procedure name and number, replacing the procedure's own text. This
                ' includes positive successes: 3 is described as number 3 of this procedure, while
                ' -2 keeps the raw @StringaErrore.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If

            End If
        End If

        ' Reached on every path except a failed Open, which has already left the method.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Same sequence as the method above, for the procedure registered under
    ''' SPServiziEnterpriseRuoloTecnicoCreaOModifica, with the role GUID and a role description as
    ''' the last parameters.
    ''' </summary>
    Friend Sub SPServiziEnterpriseRuoloTecnicoCreaOModifica350(ByVal NomeServer As String _
                                                        , ByVal NomeDataBase As String _
                                                        , ByVal SwTestaDirittiEsecuzione As Boolean _
                                                        , ByVal SIDOrganizzazione As Guid _
                                                        , ByVal GruppoDiServizi As Guid _
                                                        , ByVal ServizioEnterprise As Guid _
                                                        , ByVal RuoloTecnico As Guid _
                                                        , ByVal DescrizioneRuoloTecnico As String _
                                                         )

        ' The four methods differ only in this code and in their trailing parameters. A change to
        ' the shared sequence has to be repeated in each of them.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseRuoloTecnicoCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Like the other methods, this opens a connection per call and does not reuse one across
        ' calls.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try


        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, Connessione)
        ' Existence check identical to the first method; only the name placed in @NomeComando
        ' differs.
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal


        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal


                ' A missing procedure ends the call here with the resource message and
                ' NumeroErrore_internal at 0.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closed here so the stored procedure can run on this same connection.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then

            Try
                ' The existence-check command is discarded and a fresh stored-procedure command is
                ' built.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If


        If Not ErroreFunzione_internal Then

            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The two output parameters are declared first in every method; with named binding
            ' their position does not matter to the server.
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            ' The bit and the three shared GUIDs are sent exactly as in the other methods.
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDGruppoDiServizi"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

            NomeParametroSQL_internal = "@SIDServizioEnterprise"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise

            NomeParametroSQL_internal = "@SIDRuoloTecnico"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = RuoloTecnico

            ' Unlike @StringaErrore, the description is sent as VarChar, not NVarChar. No size is
            ' set, so SqlClient derives it from the string's length. A Nothing description leaves
            ' the value unset, which SqlClient treats as not supplied. The call then fails into
            ' the 1001 branch unless the procedure declares a default.
            NomeParametroSQL_internal = "@DescrizioneRuoloTecnico"
            TipoParametroSQL_internal = SqlDbType.VarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneRuoloTecnico

            Try
                ' Failures raised by the procedure, such as a rejected description, surface here
                ' as 1001 with the server's message.
                ComandoSQL.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try


            If Not ErroreFunzione_internal Then

                Try
                    ' A DBNull return turns into -1 here, as in the other methods.
                    NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try

                Try
                    ' The procedure's own text is kept only when the number is -1 or -2; otherwise
                    ' it is replaced below.
                    StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try

                ' Whether the role was created or modified is not distinguished here; any positive
                ' number is simply success.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If

                ' The lookup is keyed by this procedure's registered name, so the same number can
                ' map to different texts for different procedures.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If

            End If
        End If

        ' Closing here is what releases the connection opened at the start of this method.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Same sequence, for the procedure registered under SPServiziEnterpriseRuoloTecnicoElimina,
    ''' with the role GUID as the only parameter after the shared three.
    ''' </summary>
    Friend Sub SPServiziEnterpriseRuoloTecnicoElimina350(ByVal NomeServer As String _
                                                  , ByVal NomeDataBase As String _
                                                  , ByVal SwTestaDirittiEsecuzione As Boolean _
                                                  , ByVal SIDOrganizzazione As Guid _
                                                  , ByVal GruppoDiServizi As Guid _
                                                  , ByVal ServizioEnterprise As Guid _
                                                  , ByVal RuoloTecnico As Guid _
                                                   )

        ' The procedure name comes from the schema entry for this code; the success test at the
        ' end depends on it only through the description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseRuoloTecnicoElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Exiting here leaves NumeroErrore_internal at 0 and the message from the failed Open.
            Exit Sub
        End Try


        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal


        Try
            ' A failure of the existence query reaches the caller with the exception text and
            ' number 0.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal


                ' As above, an empty result means the procedure is absent from dbo in this
                ' database.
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

        If Not ErroreFunzione_internal Then

            Try
                ' Built only after the existence check has passed.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If


        If Not ErroreFunzione_internal Then

            ' The output parameters must exist before ExecuteNonQuery; their values are read back
            ' only on the success path.
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDGruppoDiServizi"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

            NomeParametroSQL_internal = "@SIDServizioEnterprise"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise

            ' Last input: the role to delete, identified within the organization, service group
            ' and enterprise service above.
            NomeParametroSQL_internal = "@SIDRuoloTecnico"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = RuoloTecnico

            ' An exception here sets 1001, and the output parameters are never read.
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try


            If Not ErroreFunzione_internal Then

                Try
                    ' The conversion to Integer is what decides success below; the text is read
                    ' separately.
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

                ' Zero is a failure, not a neutral result, as in every method here.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If

                ' VB's And evaluates both sides, but both are plain integer comparisons, so the
                ' outcome is the same as with AndAlso.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If

            End If
        End If

        ' The connection is closed whether the procedure reported success or failure.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Same sequence, for the procedure registered under SPServiziEnterprisePostazioneAggiungi,
    ''' sending the role GUID and then the workstation GUID after the shared three.
    ''' </summary>
    Friend Sub SPServiziEnterprisePostazioneAggiungi350(ByVal NomeServer As String _
                                                   , ByVal NomeDataBase As String _
                                                   , ByVal SwTestaDirittiEsecuzione As Boolean _
                                                   , ByVal SIDOrganizzazione As Guid _
                                                   , ByVal GruppoDiServizi As Guid _
                                                   , ByVal ServizioEnterprise As Guid _
                                                   , ByVal RuoloTecnico As Guid _
                                                   , ByVal Postazione As Guid _
                                                    )

        ' The schema entry for this code supplies the procedure name used both for the call and
        ' for the final description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterprisePostazioneAggiungi).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A fresh connection is built per call, as in the methods above.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Leaving here means ErroreFunzione_internal is True and NumeroErrore_internal is 0.
            Exit Sub
        End Try


        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, Connessione)
        ' The name is checked only in the dbo schema, matching the unqualified name used for the
        ' call.
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal


        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal


                ' Rows mean the procedure exists; the contents of the row are not inspected.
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

        If Not ErroreFunzione_internal Then

            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ' Only the name and command type are set here; parameters are added in the next
                ' block.
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If


        If Not ErroreFunzione_internal Then

            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            ' The output text holds up to 4000 characters; longer text from the procedure is cut
            ' to that size by the parameter.
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDGruppoDiServizi"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

            NomeParametroSQL_internal = "@SIDServizioEnterprise"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise

            NomeParametroSQL_internal = "@SIDRuoloTecnico"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = RuoloTecnico

            ' The workstation identifier follows the role identifier; both must match names
            ' declared by the procedure.
            NomeParametroSQL_internal = "@SIDPostazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Postazione

            ' Any failure in the call itself becomes 1001 with the exception text, and the
            ' description lookup is skipped.
            Try
                ComandoSQL.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try


            If Not ErroreFunzione_internal Then

                Try
                    ' A non-numeric or DBNull return becomes -1.
                    NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try

                Try
                    ' Read even when @Ritorno failed, so its text replaces the conversion message.
                    StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try

                ' A positive number is success, for example 1 gives ErroreFunzione_internal False;
                ' 0 or any negative gives True.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If

                ' -1 and -2 keep the text already in StringaErrore_internal; every other number,
                ' including successes, is described by StringaDescrizioneErrore35.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If

            End If
        End If

        ' Reached on every path after a successful Open.
        Connessione.Close()

    End Sub

End Class

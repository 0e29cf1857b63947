' Runs three SQL Server stored procedures for batch mail: one that takes only the execution-rights
' switch, one that deletes sent messages of a chosen kind, and one that creates or modifies a
' message template from many settings. Each method follows the same steps. It resolves the
' procedure name from Schema_internal, opens a connection and checks sysobjects that the object
' exists. It then binds @Ritorno and @StringaErrore as outputs plus its inputs, executes, and maps
' the return code. Nothing is returned: the outcome is written to ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which each call overwrites, so a caller must
' read them before the next call.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazione variabili "

#End Region


    Friend Sub SPMailInvioBatch350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                   ByVal SwTestaDirittiEsecuzione As Boolean)

        ' The database name comes from the schema map, not a literal. It is kept in
        ' NomeComando_internal because the existence probe, the procedure command and the
        ' error-text lookup all reuse it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPMailInvioBatch).NomeOggetto
        ' Reset before any early exit so a failure here is not mistaken for the previous call's
        ' result; NumeroErrore stays 0 when the connection cannot be opened.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Leaves at once because nothing else can run without an open connection; only the
            ' error flag and the provider's message are set.
            Exit Sub
        End Try

        Dim Comando As SqlCommand

        ' Probes sysobjects for a dbo object with this name before calling it. quotename brackets
        ' the name and escapes closing brackets, and object_id yields NULL for an unknown name, so
        ' no row matches. A name over 128 characters makes quotename return NULL, which ends the
        ' same way.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + quotename(@NomeOggetto))"

        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        ' The name is bound as a parameter rather than concatenated, so its text cannot change the
        ' probe query.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' No row means the object is absent from this database. The flag is set and the
                ' resource message is used in place of the SQL error the call itself would raise.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the procedure, because
                ' by default a connection allows only one open reader.
                .Close()
            End With
        End If
        If Not ErroreFunzione_internal Then
            Try
                ' With CommandType.StoredProcedure the name is sent as a procedure call and
                ' parameters are matched by name, so the order of the Add calls below does not
                ' matter.
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                ' @Ritorno receives the procedure's result code; the mapping further down treats
                ' only positive values as success.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output NVarChar needs an explicit Size; with the default of 0, SqlClient
                ' rejects the command when it executes. 4000 is the largest non-max NVarChar
                ' length.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SwTestaDirittiEsecuzione


                Try
                    ' Any server or transport error ends here with code 1001 and the raw exception
                    ' text. The code-to-text translation below is skipped for this case.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A NULL @Ritorno comes back as DBNull, which CInt cannot convert; the
                        ' catch maps that case to -1.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' Takes the procedure's own message. If it is DBNull, CStr throws and the
                        ' text becomes empty.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only strictly positive codes count as success; 0, negatives and any other
                    ' value set the error flag. Example: @Ritorno 3 clears the flag, while
                    ' @Ritorno 0 sets it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For -1 and -2 the text read from @StringaErrore is kept. Every other code,
                    ' success codes included, is replaced by the description
                    ' StringaDescrizioneErrore35 gives for this procedure and code. Example:
                    ' @Ritorno 5 leaves the flag False, and the message becomes the text for code
                    ' 5.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If
        ' Reached on every path after a successful Open, including a failed probe or a failed
        ' execute, so the connection is released each time.
        Connessione.Close()

    End Sub
    ''' <summary>
    ''' Same steps as SPMailInvioBatch350, plus a TipoMessaggiDaEliminare code telling the procedure
    ''' which kind of sent messages to delete.
    ''' </summary>
    Friend Sub SPMailPostaInviataElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                            ByVal SwTestaDirittiEsecuzione As Boolean,
                                            ByVal TipoMessaggiDaEliminare As TipoMessaggioPostaInviata)

        ' Fields are reset here as in the method above, so each call reports only its own outcome.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPMailPostaInviataElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        Dim Comando As SqlCommand

        ' Same existence probe. A missing object yields the resource message, and the delete
        ' procedure is never called.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + quotename(@NomeOggetto))"

        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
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
                ' Closed here so the single default reader slot is free for the procedure call
                ' below.
                .Close()
            End With
        End If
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
                ParametroSQL_internal.Value = 0
                ' @Ritorno and @StringaErrore are bound the same way in all three methods, because
                ' the shared result mapping reads both by name.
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
                ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

                ' The enum is sent as TinyInt, so its value must lie in 0–255. CByte throws
                ' OverflowException outside that range, and since this line is not inside a Try,
                ' the exception reaches the caller instead of the error fields.
                NomeParametroSQL_internal = "@TipoMessaggiDaEliminare"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = CByte(TipoMessaggiDaEliminare)


                Try
                    ' Errors raised by the delete arrive as exceptions and set code 1001 with the
                    ' server's message, untranslated.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' Same DBNull rule as above: a missing return code becomes -1, and the
                        ' procedure's own text is then kept.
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

                    ' The delete counts as done only on a positive code. The -1/-2 rule below then
                    ' decides whether the procedure's own text survives.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If
        ' Releases the connection on every path that got past Open.
        Connessione.Close()

    End Sub
    ''' <summary>
    ''' Sends the full template definition. TipoEvento, TipoInvio and TipoOggetto go as TinyInt
    ''' codes, the three SIDs as uniqueidentifier, and four switches as Bit. The TO, CC and CCN
    ''' addresses and the fallback subject, body, number format and date format go as NVarChar.
    ''' </summary>
    Friend Sub SPMailModelloMessaggioCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                                      ByVal SwTestaDirittiEsecuzione As Boolean,
                                                      ByVal TipoEvento As MailTipoEvento,
                                                      ByVal TipoInvio As MailTipoInvio,
                                                      ByVal TipoOggetto As TipoOggettoChiamata,
                                                      ByVal SIDOrganizzazione As Guid,
                                                      ByVal SIDFornitore As Guid,
                                                      ByVal SIDContratto As Guid,
                                                      ByVal SwDisattivato As Boolean,
                                                      ByVal SwSovrascriviInferiori As Boolean,
                                                      ByVal SwNonInviare As Boolean,
                                                      ByVal InviaMessaggioComeHTML As Boolean,
                                                      ByVal IndirizzoTO As String,
                                                      ByVal IndirizzoCC As String,
                                                      ByVal IndirizzoCCN As String,
                                                      ByVal TestoFallBackOggetto As String,
                                                      ByVal TestoFallBackCorpo As String,
                                                      ByVal StringaFallBackFormatoNumerico As String,
                                                      ByVal StringaFallBackFormatoData As String)

        ' Resolved from the schema map under CodiceOggetto35.SPMailModelloMessaggioCreaOModifica
        ' and reused by the probe, the call and the error lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPMailModelloMessaggioCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        Dim Comando As SqlCommand

        ' Same existence probe as in the other methods; without a matching row, none of the
        ' parameters below are built.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + quotename(@NomeOggetto))"

        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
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
        If Not ErroreFunzione_internal Then
            Try
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                ' Built only after the probe's reader is closed, so this command can run on the
                ' same connection.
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
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

                ' Like TipoMessaggiDaEliminare, each of these three enums must have a value within
                ' 0–255, or CByte throws before anything is sent.
                NomeParametroSQL_internal = "@TipoEvento"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = CByte(TipoEvento)

                NomeParametroSQL_internal = "@TipoInvio"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = CByte(TipoInvio)

                NomeParametroSQL_internal = "@TipoOggetto"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = CByte(TipoOggetto)

                ' Each SID is sent as a uniqueidentifier. Guid is a value type, so these
                ' parameters always carry a value and are never null.
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDFornitore

                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDContratto

                ' The four switches map to Bit, so True is sent as 1 and False as 0.
                NomeParametroSQL_internal = "@SwDisattivato"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SwDisattivato

                NomeParametroSQL_internal = "@SwSovrascriviInferiori"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SwSovrascriviInferiori

                NomeParametroSQL_internal = "@SwNonInviare"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SwNonInviare

                NomeParametroSQL_internal = "@InviaMessaggioComeHTML"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = InviaMessaggioComeHTML

                ' These string inputs have no explicit Size, so SqlClient sizes each one from its
                ' value. A Nothing string leaves Value null, which SqlClient does not send; the
                ' procedure's default for that parameter then applies, or execution fails into the
                ' 1001 branch.
                NomeParametroSQL_internal = "@IndirizzoTO"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = IndirizzoTO

                NomeParametroSQL_internal = "@IndirizzoCC"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = IndirizzoCC

                NomeParametroSQL_internal = "@IndirizzoCCN"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = IndirizzoCCN

                ' The fallback subject and body follow the same sizing and Nothing rules as the
                ' addresses above.
                NomeParametroSQL_internal = "@TestoFallBackOggetto"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = TestoFallBackOggetto

                NomeParametroSQL_internal = "@TestoFallBackCorpo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = TestoFallBackCorpo


                ' The fallback number and date format strings are passed unchanged; any check on
                ' them happens inside the procedure.
                NomeParametroSQL_internal = "@StringaFallBackFormatoNumerico"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = StringaFallBackFormatoNumerico

                NomeParametroSQL_internal = "@StringaFallBackFormatoData"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = StringaFallBackFormatoData

                Try
                    ' Any error the create-or-modify procedure raises surfaces here as an
                    ' exception and becomes code 1001 with the server's text.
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
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A template change counts as successful only on a positive code. Example:
                    ' @Ritorno 1 clears the flag, while @Ritorno -2 sets it and keeps the
                    ' procedure's own message.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If
        ' Releases the connection whether the template call succeeded, failed, or was skipped
        ' after the probe.
        Connessione.Close()

    End Sub

End Class

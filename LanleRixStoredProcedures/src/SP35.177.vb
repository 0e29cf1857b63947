' Wraps SQL Server stored procedures so that each call opens its own connection, checks that the
' named object exists in the dbo schema through Sysobjects, runs it and closes the connection.
' Each method gets its procedure name from Schema_internal.OggettoDataBase, keyed by a
' CodiceOggetto35 value. Results come back through class-level fields rather than return values,
' mainly ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, and the next
' call overwrites them, so callers must read them first. The three Sub methods pass a rights-check
' flag and an organisation identifier, then read back a status code and a message. The code is
' turned into a description through FunzioniComuni35.StringaDescrizioneErrore35. The two Function
' methods send day- and month-derived integers and return True only when the procedure's output
' equals a value derived from the current year.
Partial Public Class SP35
    Friend Sub SPReplicaOrganizzazioneCambiaTicketServerLavorazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)

        ' The looked-up name serves three purposes: it is the object checked in Sysobjects, the
        ' stored procedure's command text, and the key passed to the error-description lookup at
        ' the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReplicaOrganizzazioneCambiaTicketServerLavorazione).NomeOggetto

        ' The status fields are reset on entry because other methods of the class share them.
        ' StringaErrore_internal is not cleared here, so it changes only on the paths below.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' SWErrore records only a failed Open; it defaults to False and gates the whole database
        ' section.
        Dim SWErrore As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        'imposto la connessione al database
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'eseguo la connessione al database
        Try
            ' If Open throws, the exception text is kept and every database step is skipped; the
            ' Else branch at the end then sets ErroreFunzione_internal.
            Connessione.Open()
        Catch ex As Exception
            SWErrore = True
            StringaErrore_internal = ex.Message
        End Try

        If SWErrore = False Then
            'verifico la disponibilità della procedura
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id resolves the bracketed dbo name, so Sysobjects returns a row only when
            ' that object exists. A missing procedure gives an empty reader, not an exception.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name] and sent as a parameter value, so object_id
            ' receives one quoted identifier even if the name holds spaces or dots.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            'eseguo la Query
            Try
                ' The reader is kept in a class-level field. It must be closed before the same
                ' connection runs the next command, which is why Close follows the row check.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'se ho un errore esco subito
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters and no column is read. An empty result
                    ' sets the not-available resource message and skips execution entirely.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    .Close()
                End With
            End If

            'istanzio il comando da eseguire
            If ErroreFunzione_internal = False Then
                Try
                    ' Comando is reused: the stored procedure command replaces the Sysobjects
                    ' query command on the same open connection.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'creo i parametri
                If ErroreFunzione_internal = False Then
                    ' Parameter names, SQL types and directions must match the procedure's
                    ' signature. @Ritorno and @StringaErrore are outputs, primed with 0 and an
                    ' empty string before the call.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit size; 4000 caps how much message text
                    ' the procedure can hand back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The rights-check flag and the organisation identifier are passed straight
                    ' through from the caller without validation.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'eseguo la procedura
                    Try
                        ' If execution throws, NumeroErrore_internal becomes 1001 and the
                        ' exception text is kept. The output-reading block is then skipped, so
                        ' 1001 never goes through the description lookup.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    'verifico il ritorno della procedura
                    If ErroreFunzione_internal = False Then
                        Try
                            ' A null or non-numeric @Ritorno makes CInt throw and records -1. The
                            ' following @StringaErrore read then overwrites that exception text,
                            ' unless it fails too and leaves an empty string.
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

                        ' Only a positive return code counts as success; zero and every negative
                        ' code mark failure. Example: @Ritorno = 3 clears the error flag, while 0
                        ' or -2 sets it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For -1 and -2 the text from @StringaErrore is kept; any other code,
                        ' success codes included, replaces it with the description for that code.
                        ' Example: a return of 3 yields the description of code 3, while -2 keeps
                        ' the procedure's own message.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Control reaches this Close on every path where Open succeeded, whatever failed
            ' inside.
            Connessione.Close()
        Else
            ' Open failed, so the flag is set here. The message was stored in the Catch above, and
            ' NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' This method takes the same steps under the same status rules as
    ''' SPReplicaOrganizzazioneCambiaTicketServerLavorazione350. Only the CodiceOggetto35 key, and
    ''' so the procedure called, differs.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaHardwareServerModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReplicaOrganizzazioneCambiaHardwareServerModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SWErrore As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        'imposto la connessione al database
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'eseguo la connessione al database
        Try
            Connessione.Open()
        Catch ex As Exception
            SWErrore = True
            StringaErrore_internal = ex.Message
        End Try

        If SWErrore = False Then
            'verifico la disponibilità della procedura
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The existence check uses the dbo-qualified, bracketed name, just as the procedure
            ' call below uses the bare name.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            'eseguo la Query
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'se ho un errore esco subito
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed here, before the stored procedure runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            'istanzio il comando da eseguire
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'creo i parametri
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

                    'eseguo la procedura
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' The value 1001 marks an exception during execution and stays as the
                        ' final code, because the translation step below is skipped.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    'verifico il ritorno della procedura
                    If ErroreFunzione_internal = False Then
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

                        ' A positive @Ritorno means success. Zero or a negative value, including
                        ' -1 from an unreadable output, marks failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own message; every other code is
                        ' replaced by its description.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' The connection opened above is closed on all inner paths, success or failure.
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' This method follows the same sequence and status rules as the two methods above, keyed by
    ''' CodiceOggetto35.SPReplicaOrganizzazioneCambiaStatus.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaStatus350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReplicaOrganizzazioneCambiaStatus).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SWErrore As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        'imposto la connessione al database
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'eseguo la connessione al database
        Try
            Connessione.Open()
        Catch ex As Exception
            SWErrore = True
            StringaErrore_internal = ex.Message
        End Try

        If SWErrore = False Then
            'verifico la disponibilità della procedura
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' No row for this name means the procedure is absent from the connected database, and
            ' the method stops with the not-available message.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            'eseguo la Query
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'se ho un errore esco subito
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader is closed whether or not a row was found, so the connection is
                    ' free for the procedure call.
                    .Close()
                End With
            End If

            'istanzio il comando da eseguire
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'creo i parametri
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

                    'eseguo la procedura
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' Execution exceptions report 1001 with the exception text, and the
                        ' outputs are not read.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    'verifico il ritorno della procedura
                    If ErroreFunzione_internal = False Then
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

                        ' Success follows only from a positive @Ritorno.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' This Close runs only when Open succeeded.
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    Friend Function LX003_LicenzaLanleRixWeb350(ByVal NomeServer As String, ByVal NomeDataBase As String) As Boolean

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX003).NomeOggetto

        Dim ParametroNow As Integer
        Dim ParametroRitorno As Integer
        Dim SWErrore As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        ' Both inputs come from today's date, using the same multiplier with different divisors.
        ' Example: with Day = 15 and Month = 3, ParametroNow is (15 * MOLTIPLICATORE) Mod
        ' DIVISORE1 and ParametroRitorno starts as (3 * MOLTIPLICATORE) Mod DIVISORE2.
        ParametroNow = (Date.Today.Day * MOLTIPLICATORE) Mod DIVISORE1
        ' ParametroRitorno first holds the month input and later the procedure's output; the month
        ' value is replaced only when execution succeeds.
        ParametroRitorno = (Date.Today.Month * MOLTIPLICATORE) Mod DIVISORE2

        ' NumeroErrore_internal is not reset in this method, so it keeps whatever an earlier call
        ' left there.
        ErroreFunzione_internal = False

        'imposto la connessione al database
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'eseguo la connessione al database
        Try
            Connessione.Open()
        Catch ex As Exception
            SWErrore = True
            StringaErrore_internal = ex.Message
        End Try

        If SWErrore = False Then
            'verifico la disponibilità della procedura
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            'eseguo la Query
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'se ho un errore esco subito
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    .Close()
                End With
            End If

            'istanzio il comando da eseguire
            If ErroreFunzione_internal = False Then
                'istanzio il comando da eseguire
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'creo i parametri
                If ErroreFunzione_internal = False Then
                    ' @I_P01 and @I_P02 are inputs and @O_P03 is the only output; their names must
                    ' match the procedure's parameters.
                    NomeParametroSQL_internal = "@I_P01"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    Comando.Parameters(NomeParametroSQL_internal).Value = ParametroNow
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    Comando.Parameters(NomeParametroSQL_internal).Value = ParametroRitorno
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' @O_P03 gets no initial value and is read only after a successful execution.
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'eseguo la funzione
                    Try
                        ' No return-code translation happens here; an exception only sets the
                        ' error flag and message.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    'verifico il ritorno della funzione
                    If ErroreFunzione_internal = False Then
                        ' The output overwrites the month input held in ParametroRitorno, so the
                        ' comparison below tests the procedure's answer rather than the value
                        ' sent.
                        ParametroRitorno = CType(Comando.Parameters("@O_P03").Value, Integer)
                    End If
                End If
            End If

            ' The connection opened above is closed on every path that reached it.
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If

        ' Any failure, including a missing procedure or a failed Open, replaces the value with -1
        ' before the comparison.
        If ErroreFunzione_internal = True Then
            ParametroRitorno = -1
        End If

        ' Date.Today is read again here, so the expected value uses the year at this moment.
        ' Example: with Year = Y the procedure must have returned (Y * MOLTIPLICATORE) Mod
        ' DIVISORECORRETTO.
        If ParametroRitorno = ((Date.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
            LX003_LicenzaLanleRixWeb350 = True
        Else
            LX003_LicenzaLanleRixWeb350 = False
        End If

    End Function

    ''' <summary>
    ''' Same check as LX003_LicenzaLanleRixWeb350, run against the LX004 object. Both share the same
    ''' constants, so the two procedures must produce the same year-derived value.
    ''' </summary>
    Friend Function LX004_LicenzaLanleRixCon350(ByVal NomeServer As String, ByVal NomeDataBase As String) As Boolean

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX004).NomeOggetto

        Dim ParametroNow As Integer
        Dim ParametroRitorno As Integer
        Dim SWErrore As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        ' The inputs are built the same way as in LX003_LicenzaLanleRixWeb350, so for the same day
        ' both procedures receive identical values.
        ParametroNow = (Date.Today.Day * MOLTIPLICATORE) Mod DIVISORE1
        ParametroRitorno = (Date.Today.Month * MOLTIPLICATORE) Mod DIVISORE2

        ' Only the error flag is reset here; NumeroErrore_internal keeps its earlier value.
        ErroreFunzione_internal = False

        'imposto la connessione al database
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'eseguo la connessione al database
        Try
            Connessione.Open()
        Catch ex As Exception
            SWErrore = True
            StringaErrore_internal = ex.Message
        End Try

        If SWErrore = False Then
            'verifico la disponibilità della procedura
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' This checks the LX004 object name in the dbo schema before any attempt to call it.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            'eseguo la Query
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            'se ho un errore esco subito
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader is closed before the procedure runs, because the connection is
                    ' shared.
                    .Close()
                End With
            End If

            'istanzio il comando da eseguire
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'creo i parametri
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@I_P01"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The day-derived value goes in @I_P01 and the month-derived value in @I_P02,
                    ' in the same order as LX003_LicenzaLanleRixWeb350.
                    Comando.Parameters(NomeParametroSQL_internal).Value = ParametroNow
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    Comando.Parameters(NomeParametroSQL_internal).Value = ParametroRitorno
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'eseguo la funzione
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    'verifico il ritorno della funzione
                    If ErroreFunzione_internal = False Then
                        ' On success the procedure's answer replaces the month input in
                        ' ParametroRitorno.
                        ParametroRitorno = CType(Comando.Parameters("@O_P03").Value, Integer)
                    End If
                End If
            End If

            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If

        If ErroreFunzione_internal = True Then
            ' After any failure the compared value becomes -1.
            ParametroRitorno = -1
        End If

        ' The expected value is recomputed from the current year. A True result needs a successful
        ' call whose output matches it exactly.
        If ParametroRitorno = ((Date.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
            LX004_LicenzaLanleRixCon350 = True
        Else
            LX004_LicenzaLanleRixCon350 = False
        End If

    End Function

#Region " Private "

#End Region

End Class

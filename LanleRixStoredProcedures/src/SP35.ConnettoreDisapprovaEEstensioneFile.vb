' Calls four stored procedures on SQL Server and reports the outcome through class fields instead
' of return values. Two of them take a connector GUID, an object GUID and notes, one takes a Short
' size, and one takes an extension string, icon bytes and notes. Every method runs the same
' sequence: resolve the procedure name from the schema, open a new connection, confirm the
' procedure exists under dbo, bind the @Ritorno and @StringaErrore outputs plus its own inputs,
' execute, then map the outputs to ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal. Those fields, and the working fields for SQL text, reader and
' parameters, are shared by every method and overwritten on each call, so calls on one instance
' must not overlap and callers read the results immediately afterwards.
Imports System.Data.SqlClient
Imports LanleRix.Schema.v350

Partial Public Class SP35
    'Variabili Private


    '********************************************************************************************
    'SPConnettoreDisapprovaAggiornamentoOggettoHardware
    '
    '********************************************************************************************
    Friend Sub SPConnettoreDisapprovaAggiornamentoOggettoHardware350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal GUIDConnettore As System.Guid, ByVal GUIDOggetto As System.Guid, ByVal NoteApprovazione As String)

        ' The procedure name comes from the schema table keyed by the object code. It is kept in
        ' the shared NomeComando_internal because it is used three times: bracketed for the
        ' existence check, as the command text for execution, and as the key for the
        ' error-description lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreDisapprovaAggiornamentoOggettoHardware).NomeOggetto

        'Inizializzazione per avere un comportamento predefinito.
        ErroreFunzione_internal = False
        ' StringaErrore_internal is not cleared here, but every path below assigns it before the
        ' method returns, so a caller never sees text left over from a previous call.
        NumeroErrore_internal = 0

        'CREO LA CONNESSIONE
        Dim ConnTmp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' The same command variable is reused: first for the sysobjects query, then for the stored
        ' procedure call.
        Dim ComandoTmp As SqlCommand

        'Apro la connessione
        Try
            ' Opening is the only step that can leave the method early. Nothing else has run yet,
            ' so there is no reader or command to tidy.
            ConnTmp.Open()
        Catch ex As Exception

            ' On a connection failure NumeroErrore_internal stays at the 0 set above. Callers must
            ' therefore rely on ErroreFunzione_internal, not on the number, to detect this case.
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message

            ' The connection never opened, so skipping the Close at the end of the method is
            ' harmless.
            Exit Sub

        End Try

        'Controllo esistenza comando
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, and no sysobjects row matches NULL. An
        ' absent procedure therefore yields an empty result rather than an error, which is what
        ' the HasRows test below depends on.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        'Creo il comando con la stringa sql
        ComandoTmp = New SqlCommand(StringaSQL_internal, ConnTmp)
        ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema
        ' regardless of the login's default schema. It is sent as a parameter, not concatenated
        ' into the query text.
        ComandoTmp.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        'Eseguo il comando e recupero i dati di ritorno

        Try
            ' The reader is kept in a shared field and must be closed before the stored procedure
            ' runs on this same connection. A SqlConnection without multiple active result sets
            ' allows only one open reader at a time.
            TabellaSQL_internal = ComandoTmp.ExecuteReader()
        Catch ex As Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message

        End Try

        ' If ExecuteReader threw, the reader field was not assigned by this call, so it must not
        ' be inspected. The flag set in the Catch skips this whole block.
        If Not ErroreFunzione_internal Then

            With TabellaSQL_internal

                ' Any row means the object exists, and its columns are never read. No rows means
                ' this database does not contain the procedure, and that is reported with a
                ' resource message instead of letting the call fail later.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else

                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                End If

                ' Closing here is required before the second command executes (see the note on the
                ' reader above).
                .Close()
            End With

        End If

        'Eseguo il comando
        If Not ErroreFunzione_internal Then

            ' The existence check above is the only gate before execution. If it set the error
            ' flag, this block and the connection work inside it are skipped, and only Close runs.
            Try
                'Creo il comando con la stringa sql
                ComandoTmp = New SqlCommand(NomeComando_internal, ConnTmp)
                'Indico che è una stored procedure
                ComandoTmp.CommandType = CommandType.StoredProcedure

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try
            If Not ErroreFunzione_internal Then

                ' @Ritorno is bound as a named Output parameter, not as the procedure's RETURN
                ' value. The procedure must therefore declare an @Ritorno OUTPUT parameter. The
                ' preset 0 is also sent in, because Output parameters are passed in both
                ' directions.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' SqlClient requires an explicit Size for variable-length output parameters. 4000
                ' is the largest non-MAX nvarchar length, so longer text from the procedure would
                ' be truncated to this size.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Parameters of a StoredProcedure command are matched by name, so the order they
                ' are added in does not have to follow the procedure's declaration order. A True
                ' value is sent as bit 1.
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Guid maps directly to uniqueidentifier. Guid.Empty is sent as the all-zero
                ' value, not as NULL.
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = GUIDConnettore

                NomeParametroSQL_internal = "@GUIDOggetto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = GUIDOggetto

                NomeParametroSQL_internal = "@NoteApprovazione"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is set, so SqlClient infers it from the string. If NoteApprovazione is
                ' Nothing, the parameter value is null rather than DBNull.Value, and SqlClient
                ' sends it as not supplied.
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = NoteApprovazione

                Try
                    ' ExecuteNonQuery is used because only the output parameters matter. Any rows
                    ' the procedure might select are discarded.
                    ComandoTmp.ExecuteNonQuery()

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    ' 1001 is set locally for an exception raised during execution. Because the
                    ' error flag is now True, the output-reading block below is skipped, and the
                    ' exception message, not a description lookup, is what the caller receives.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' Value is an Object converted implicitly to Integer. A NULL output
                        ' arrives as DBNull, the conversion throws, and the Catch records -1 with
                        ' the exception text.
                        NumeroErrore_internal = ComandoTmp.Parameters.Item("@Ritorno").Value
                    Catch ex As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message

                    End Try

                    Try
                        ' This read runs even after the previous Catch. The procedure's own text,
                        ' or an empty string when the value is NULL and the conversion throws,
                        ' replaces the message stored just before.
                        StringaErrore_internal = ComandoTmp.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try


                    ' Only a positive @Ritorno counts as success. For example, 3 clears the flag,
                    ' while 0 or -2 set it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' -1 (also produced locally when @Ritorno could not be read) and -2 keep the
                    ' text from @StringaErrore. Every other value is replaced by the description
                    ' looked up from the procedure name and number. For example, @Ritorno 5 gives
                    ' success plus the looked-up text, and -2 gives failure with the procedure's
                    ' own message.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        'Chiudo la connessione
        ConnTmp.Close()

    End Sub





    '********************************************************************************************
    'SPConnettoreDisapprovaAggiornamentoPostazione
    '
    '********************************************************************************************
    Friend Sub SPConnettoreDisapprovaAggiornamentoPostazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal GUIDConnettore As System.Guid, ByVal GUIDOggetto As System.Guid, ByVal NoteApprovazione As String)

        ' Same sequence as the previous method, resolving a different schema entry. The input
        ' parameters have identical names and types, so changes to the shared pattern must be made
        ' in both places.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreDisapprovaAggiornamentoPostazione).NomeOggetto

        'Inizializzazione per avere un comportamento predefinito.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'CREO LA CONNESSIONE
        Dim ConnTmp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoTmp As SqlCommand

        'Apro la connessione
        Try
            ConnTmp.Open()
        Catch ex As Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message

            ' Exit here means the later Close is never reached, and there is nothing open to
            ' close.
            Exit Sub

        End Try

        'Controllo esistenza comando
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        'Creo il comando con la stringa sql
        ComandoTmp = New SqlCommand(StringaSQL_internal, ConnTmp)
        ' The existence check is repeated on every call, not cached, so each call reflects the
        ' current state of the target database.
        ComandoTmp.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        'Eseguo il comando e recupero i dati di ritorno

        Try
            TabellaSQL_internal = ComandoTmp.ExecuteReader()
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
                    ' When the procedure is missing, NumeroErrore_internal stays 0 and only the
                    ' flag and resource text report it.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                End If

                .Close()
            End With

        End If

        'Eseguo il comando
        If Not ErroreFunzione_internal Then

            Try
                'Creo il comando con la stringa sql
                ComandoTmp = New SqlCommand(NomeComando_internal, ConnTmp)
                'Indico che è una stored procedure
                ComandoTmp.CommandType = CommandType.StoredProcedure

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try
            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' @Ritorno starts at 0, which would be read back as failure (0 is not positive) if
                ' the procedure never assigned it.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = GUIDConnettore

                NomeParametroSQL_internal = "@GUIDOggetto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = GUIDOggetto

                NomeParametroSQL_internal = "@NoteApprovazione"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The notes are sent as nvarchar, so Unicode text is preserved. This differs from
                ' the varchar parameters used by the extension procedure further down.
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = NoteApprovazione

                Try
                    ComandoTmp.ExecuteNonQuery()

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    ' An execution exception yields 1001 with the raw exception message. The
                    ' description lookup below is not applied to it.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        NumeroErrore_internal = ComandoTmp.Parameters.Item("@Ritorno").Value
                    Catch ex As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message

                    End Try

                    Try
                        StringaErrore_internal = ComandoTmp.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try


                    ' Success is decided only by the sign of @Ritorno. The text in @StringaErrore
                    ' does not affect the flag.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' The lookup uses NomeComando_internal, so the descriptions are per
                        ' procedure. The same number may map to different text for each of these
                        ' methods.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        'Chiudo la connessione
        ConnTmp.Close()

    End Sub





    '********************************************************************************************
    'SPImpostaDimensioneMassimaAllegato
    '
    '********************************************************************************************
    Friend Sub SPImpostaDimensioneMassimaAllegato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal DimensioneMassimaAllegato As Short)

        ' Same sequence as the methods above, with a single Short input in place of the GUID and
        ' notes inputs.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPImpostaDimensioneMassimaAllegato).NomeOggetto

        'Inizializzazione per avere un comportamento predefinito.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'CREO LA CONNESSIONE
        Dim ConnTmp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoTmp As SqlCommand

        'Apro la connessione
        Try
            ConnTmp.Open()
        Catch ex As Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message

            ' Leaves with the connection failure recorded and NumeroErrore_internal still 0.
            Exit Sub

        End Try

        'Controllo esistenza comando
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        'Creo il comando con la stringa sql
        ComandoTmp = New SqlCommand(StringaSQL_internal, ConnTmp)
        ' Same dbo-qualified existence check. A name that object_id cannot resolve counts as an
        ' unavailable procedure.
        ComandoTmp.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        'Eseguo il comando e recupero i dati di ritorno

        Try
            TabellaSQL_internal = ComandoTmp.ExecuteReader()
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
                    ' The resource text distinguishes a missing procedure from a failed call,
                    ' since NumeroErrore_internal is not changed on this path.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                End If

                .Close()
            End With

        End If

        'Eseguo il comando
        If Not ErroreFunzione_internal Then

            Try
                'Creo il comando con la stringa sql
                ComandoTmp = New SqlCommand(NomeComando_internal, ConnTmp)
                'Indico che è una stored procedure
                ComandoTmp.CommandType = CommandType.StoredProcedure

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try
            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The 0 sent in is overwritten by the procedure's value after execution, provided
                ' the procedure assigns it.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@DimensioneMassimaAllegato"
                ' Short maps exactly onto smallint (-32768 to 32767), so every value of the
                ' parameter fits without conversion. Whether negative or zero sizes are accepted
                ' is decided by the procedure's @Ritorno.
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = DimensioneMassimaAllegato

                Try
                    ComandoTmp.ExecuteNonQuery()

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    ' Exception during execution: flag True, number 1001, and the text taken from
                    ' the exception.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' A NULL @Ritorno ends up as -1 through the failed implicit conversion.
                        NumeroErrore_internal = ComandoTmp.Parameters.Item("@Ritorno").Value
                    Catch ex As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message

                    End Try

                    Try
                        StringaErrore_internal = ComandoTmp.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try


                    ' A positive return means the size was accepted. Zero or negative keeps the
                    ' error flag set.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' For values other than -1 and -2, the text the procedure returned is
                        ' discarded in favour of the description looked up for this procedure and
                        ' number.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        'Chiudo la connessione
        ConnTmp.Close()

    End Sub





    '********************************************************************************************
    'SPEstensioneFileCreaOModifica
    '
    '********************************************************************************************
    Friend Sub SPEstensioneFileCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Estensione As String, ByVal Icona() As Byte, ByVal NoteEstensione As String)

        ' Same sequence as the methods above, with three inputs: the extension, an icon byte array
        ' and notes.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEstensioneFileCreaOModifica).NomeOggetto

        'Inizializzazione per avere un comportamento predefinito.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'CREO LA CONNESSIONE
        Dim ConnTmp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoTmp As SqlCommand

        'Apro la connessione
        Try
            ConnTmp.Open()
        Catch ex As Exception

            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message

            ' Early return on connection failure; none of the inputs are sent.
            Exit Sub

        End Try

        'Controllo esistenza comando
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        'Creo il comando con la stringa sql
        ComandoTmp = New SqlCommand(StringaSQL_internal, ConnTmp)
        ' Existence check for the extension procedure, identical in form to the other methods.
        ComandoTmp.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        'Eseguo il comando e recupero i dati di ritorno

        Try
            TabellaSQL_internal = ComandoTmp.ExecuteReader()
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
                    ' Reported when the target database has no such procedure under dbo.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                End If

                .Close()
            End With

        End If

        'Eseguo il comando
        If Not ErroreFunzione_internal Then

            Try
                'Creo il comando con la stringa sql
                ComandoTmp = New SqlCommand(NomeComando_internal, ConnTmp)
                'Indico che è una stored procedure
                ComandoTmp.CommandType = CommandType.StoredProcedure

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try
            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@EstensioneFile"
                ' Sent as varchar, not nvarchar. SqlClient converts the string to the server's
                ' code page, so characters outside it may not be preserved. No Size is set, so the
                ' length follows the value.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = Estensione

                NomeParametroSQL_internal = "@Icona"
                ' A Byte array maps to the legacy image type. An empty array sends zero bytes,
                ' while Nothing leaves the value null, which SqlClient treats as not supplied.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = Icona

                NomeParametroSQL_internal = "@NoteEstensione"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ' Also varchar, so the same code-page conversion as for the extension applies to
                ' the notes.
                ParametroSQL_internal = ComandoTmp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoTmp.Parameters.Item(NomeParametroSQL_internal).Value = NoteEstensione

                Try
                    ' One call both creates and modifies. Which of the two happens is decided
                    ' inside the procedure, and the code here only sees the outcome through
                    ' @Ritorno.
                    ComandoTmp.ExecuteNonQuery()

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    NumeroErrore_internal = 1001
                    ' The raw exception message is kept, and NumeroErrore_internal 1001 marks this
                    ' path for callers.
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' Read from the named Output parameter, not from a RETURN value. A NULL
                        ' arrives as DBNull and lands in the Catch.
                        NumeroErrore_internal = ComandoTmp.Parameters.Item("@Ritorno").Value
                    Catch ex As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message

                    End Try

                    Try
                        ' If this read fails, the empty string replaces whatever text was recorded
                        ' by the previous Catch.
                        StringaErrore_internal = ComandoTmp.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try


                    ' Positive means the extension was stored. Zero or negative means the
                    ' procedure refused or failed.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' For example, @Ritorno 1 sets success and takes the description looked up
                        ' for this procedure and 1, while -1 keeps the text from @StringaErrore.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        'Chiudo la connessione
        ConnTmp.Close()

    End Sub



End Class

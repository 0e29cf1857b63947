' Runs four SQL Server stored procedures, chosen by CodiceOggetto35 codes. Each takes an
' organization SID and a document SID, and depending on the procedure also a supplier SID, a
' document name, or a link flag with image bytes. Every method resolves the procedure name from
' Schema_internal, opens its own connection and confirms through sysobjects that the procedure
' exists under dbo. It then runs the procedure with two output parameters added ahead of its
' inputs. No value is returned: results land in the shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, so a caller must read them after one call and
' before the next on the same instance.
Imports System.Data.SqlClient


Partial Public Class SP35

    '*********************************************** MODIFICA NOME DOCUMENTO FORNITORE ***********************************************************
    '*********************************************************************************************************************************

    Friend Sub SPDocumentoFornitoreModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        ' The procedure name comes from the schema lookup by code and is kept in
        ' NomeComando_internal, because both the existence check and the final message translation
        ' use it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoFornitoreModificaNome).NomeOggetto
        ' The flag and code are reset first so that a result left by an earlier call on this
        ' instance cannot leak into this one; StringaErrore_internal is not reset here, but every
        ' path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' CONNESSIONE A SQLSERVER
        Dim MyConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' If the connection cannot be opened, the method returns at once with
            ' ErroreFunzione_internal True and the exception text while NumeroErrore_internal
            ' stays 0; nothing else runs.
            MyConnection.Open
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' VERIFICA ED OTTIENI PRELIMINARI
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id yields NULL for a name that does not exist, so the query returns no rows
        ' instead of failing, and the presence of a row is what tells whether the procedure is
        ' deployed in this database.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Comando As New SqlCommand(StringaSQL_internal, MyConnection)
        ' The name is wrapped as [dbo].[name], so object_id looks it up in the dbo schema; for
        ' example a schema name X becomes [dbo].[X].
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' A missing procedure is reported with the resource text rather than an exception,
                ' and NumeroErrore_internal stays 0, which sets it apart from the 1001 used for a
                ' failed call.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the procedure runs on the same connection,
                ' since SqlClient allows one open reader per connection unless multiple active
                ' result sets are enabled.
                .Close
            End With
        End If

        If Not ErroreFunzione_internal Then

            ' COSTRUZIONE COMANDO
            Try
                ' The same Comando variable is reused for the call itself. With
                ' CommandType.StoredProcedure the command text is just the procedure name and
                ' parameters are bound by name, so the order of the Add calls below does not
                ' matter.
                Comando = New SqlCommand(NomeComando_internal, MyConnection)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' PARAMETRI VALORE DI RITORNO
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno is a named output parameter, not the procedure's RETURN value; the 0
                ' sent in is what comes back if the procedure never assigns it, and 0 is later
                ' treated as failure.
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size so SqlClient has room
                ' for the returned text; 4000 characters is the limit set here.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRI  VALORI DI CHIAMATA
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' This procedure also receives the supplier SID, which the organization-level
                ' rename further down does not send.
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitore

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                ' VarChar sends the name as non-Unicode text; no Size is set, so SqlClient derives
                ' it from the string's length at execution.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                ' ESECUZIONE COMANDO
                Try
                    ' Any exception from the call, including a SQL error raised by the procedure,
                    ' becomes code 1001 with the exception text. The output parameters are then
                    ' not read, so 1001 never passes through the message translation.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' RISULTATI  DEI PARAMETRI
                    Try
                        ' CType on DBNull throws, so a NULL @Ritorno lands in the catch and
                        ' becomes -1. The message set there is replaced by the next step either
                        ' way, leaving the @StringaErrore text or an empty string.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' A NULL @StringaErrore also fails the conversion and leaves an empty
                        ' string.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success: for example @Ritorno = 1 clears the
                    ' error flag, while 0, -1 or any negative value sets it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Codes -1 and -2 keep the raw text gathered above. Every other code, success
                    ' or failure, replaces it with the description StringaDescrizioneErrore35
                    ' gives for this procedure and code, so a 1 yields its mapped text rather than
                    ' the procedure's own string.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                End If

            End If

        End If

        ' CHIUSURA DELLA CONNESSIONE
        MyConnection.Close

    End Sub

    '*********************************************** CREA O MODIFICA DOCUMENTO ***********************************************************
    '*********************************************************************************************************************************

    Friend Sub SPDocumentoOrganizzazioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())

        ' Resolves the create-or-update procedure; the steps that follow mirror the supplier
        ' rename above, differing in the procedure code and in the parameters sent.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoOrganizzazioneCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' CONNESSIONE A SQLSERVER
        Dim MyConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' Each method opens and closes its own connection, so no connection is held by the
            ' instance between calls.
            MyConnection.Open
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' VERIFICA ED OTTIENI PRELIMINARI
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Comando As New SqlCommand(StringaSQL_internal, MyConnection)
        ' The existence check runs before every call, so a database lacking this procedure yields
        ' the resource message instead of a SQL exception from the call itself.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' If this query itself throws, the With block below is skipped because the error flag
            ' is already set, and the reader is never touched.
            TabellaSQL_internal = Comando.ExecuteReader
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
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close
            End With
        End If

        If Not ErroreFunzione_internal Then

            ' COSTRUZIONE COMANDO
            Try
                Comando = New SqlCommand(NomeComando_internal, MyConnection)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' PARAMETRI VALORE DI RITORNO
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The Direction must be Output for both of these, otherwise the values the
                ' procedure assigns would not be copied back into the parameters after
                ' ExecuteNonQuery.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRI  VALORI DI CHIAMATA
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The link flag is sent as a bit alongside the image bytes; both go on every call,
                ' and how they are combined is decided by the procedure, not here.
                Comando.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                ' SqlDbType.Image carries the byte array as binary data; with no Size set, the
                ' full array length is sent.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                ' ESECUZIONE COMANDO
                Try
                    ' A failure here sets 1001 as in the other methods; otherwise the outcome is
                    ' decided entirely by the @Ritorno value the procedure hands back.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' RISULTATI  DEI PARAMETRI
                    Try
                        ' Same conversion rule: a NULL or non-integer result becomes -1 and marks
                        ' the call as failed.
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

                    ' For example @Ritorno = -3 leaves ErroreFunzione_internal True and, not being
                    ' -1 or -2, still gets a translated message.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                End If

            End If

        End If

        ' CHIUSURA DELLA CONNESSIONE
        MyConnection.Close

    End Sub

    '*********************************************** ELIMINA DOCUMENTO ***********************************************************
    '*********************************************************************************************************************************

    Friend Sub SPDocumentoOrganizzazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDDocumento As Guid)

        ' Resolves the delete procedure, which receives only the rights flag and the two SIDs.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoOrganizzazioneElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' CONNESSIONE A SQLSERVER
        Dim MyConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            MyConnection.Open
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' VERIFICA ED OTTIENI PRELIMINARI
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Comando As New SqlCommand(StringaSQL_internal, MyConnection)
        ' Brackets are added here, so the schema entry must be a plain procedure name without its
        ' own brackets or schema prefix, or the lookup finds nothing and the procedure is reported
        ' as unavailable.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader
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
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed whether or not a row was found, so the connection is free
                ' before either the call or the final close.
                .Close
            End With
        End If

        If Not ErroreFunzione_internal Then

            ' COSTRUZIONE COMANDO
            Try
                Comando = New SqlCommand(NomeComando_internal, MyConnection)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' PARAMETRI VALORE DI RITORNO
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' Initial values on output parameters are also sent to the server, so @Ritorno
                ' starts at 0 and @StringaErrore empty inside the procedure.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRI  VALORI DI CHIAMATA
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No name or content is passed: the document is identified solely by the
                ' organization and document SIDs.
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                ' ESECUZIONE COMANDO
                Try
                    ' An exception from the delete, such as an error raised on the server,
                    ' surfaces as 1001 rather than as a procedure code.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' RISULTATI  DEI PARAMETRI
                    Try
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

                    ' Success needs a positive code, so a delete that reports 0 counts as a
                    ' failure even though no exception occurred.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' And evaluates both comparisons here, which has no side effect because both
                    ' are plain integer tests.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                End If

            End If

        End If

        ' CHIUSURA DELLA CONNESSIONE
        MyConnection.Close

    End Sub

    '*********************************************** MODIFICA NOME DOCUMENTO ***********************************************************
    '*********************************************************************************************************************************

    Friend Sub SPDocumentoOrganizzazioneModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        ' Resolves the organization-level rename procedure, which takes a document name but no
        ' supplier SID.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoOrganizzazioneModificaNome).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' CONNESSIONE A SQLSERVER
        Dim MyConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            MyConnection.Open
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Exit Sub skips the final Close; the connection never opened, so there is nothing to
            ' close.
            Exit Sub
        End Try

        ' VERIFICA ED OTTIENI PRELIMINARI
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim Comando As New SqlCommand(StringaSQL_internal, MyConnection)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader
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
                    ' When the procedure is absent, this resource text is what the caller sees,
                    ' and the rest of the method is skipped down to the close.
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close
            End With
        End If

        If Not ErroreFunzione_internal Then

            ' COSTRUZIONE COMANDO
            Try
                Comando = New SqlCommand(NomeComando_internal, MyConnection)
                ' If construction throws, no parameters are added and the command is not run; the
                ' error text is the exception message.
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' PARAMETRI VALORE DI RITORNO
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

                ' PARAMETRI  VALORI DI CHIAMATA
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Whatever string the caller passes, empty included, is sent as is; any rule on
                ' length or content is enforced by the procedure, not by this method.
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                ' ESECUZIONE COMANDO
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' RISULTATI  DEI PARAMETRI
                    Try
                        ' The outputs are read only after ExecuteNonQuery returns, because
                        ' SqlClient fills output parameter values once the call completes.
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

                    ' The flag and code are all the caller gets: ErroreFunzione_internal False
                    ' with a positive NumeroErrore_internal means success by this method's rule.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For example a code of 2 becomes ErroreFunzione_internal False with the text
                    ' StringaDescrizioneErrore35 maps for this procedure and code 2, discarding
                    ' whatever @StringaErrore held.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                End If

            End If

        End If

        ' CHIUSURA DELLA CONNESSIONE
        MyConnection.Close

    End Sub

End Class

' Calls four SQL Server stored procedures, each through the same steps. First it resolves the
' procedure name from Schema_internal using a CodiceOggetto35 code. It then opens a new connection
' from StringaConnessione and checks in sysobjects that the procedure exists under dbo. Finally it
' binds @Ritorno and @StringaErrore as output parameters, adds the method's inputs and runs the
' procedure. Nothing is returned: every outcome is left in ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal for the caller to read afterwards. The command
' name, SQL text, reader and parameter fields are shared too, so two calls on the same object must
' not overlap or each overwrites the other's state.
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlParameter
Imports System.Data.SqlDbType

Partial Public Class SP35

#Region "Dichiarazione Variabili"
    'Relative allo schema del database
    'Relative al comando sql
    'Comando SQL per l'apertura delle tabelle
#End Region

#Region "Da compilare Subroutine"

    ''' <summary>
    ''' Runs the procedure mapped to SPDocumentoPubblicoServizioEnterpriseModificaNome. The document
    ''' is addressed by organization, service group, enterprise service and document identifiers,
    ''' and the procedure receives NomeDocumento. Its steps match
    ''' SPDocumentoPostazioneModificaNome350 except for the procedure code and the two service
    ''' identifiers in place of SIDPostazione.
    ''' </summary>
    Friend Sub SPDocumentoPubblicoServizioEnterpriseModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoDiServizi As Guid, ByVal SIDServizioEnterprise As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        ' The name is looked up by code rather than written as a literal, and it is kept in a
        ' field because both the existence check and the final StringaDescrizioneErrore35 lookup
        ' use it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPubblicoServizioEnterpriseModificaNome).NomeOggetto

        ' Both flags are reset before anything can fail, so values left by an earlier call never
        ' leak into this one. StringaErrore_internal is not reset here, but every later path
        ' assigns it: the Open message, the reader message, an empty string, or the resource text.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call opens its own connection and closes it only at the end of the successful-open
        ' branch. If Open throws, ErroreApertura skips all remaining work.
        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreApertura As Boolean
        Try
            ConnessioneSql.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not ErroreApertura Then

            ' Existence check: object_id yields NULL when no dbo object has this name, so the
            ' query returns no rows. The method then stops with a readable message instead of
            ' failing when it tries to execute.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal = StringaSQL_internal + " where id = object_id(N'[dbo].[" + NomeComando_internal + "]')"
            Dim ComandoSql As New SqlCommand(StringaSQL_internal, ConnessioneSql)
            Try
                TabellaSQL_internal = ComandoSql.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            ' Only reached if the SELECT itself ran; otherwise TabellaSQL_internal is not touched
            ' and the reader message stays in StringaErrore_internal.
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any returned row counts as proof that the procedure exists; none of its
                    ' columns are read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure below. SqlConnection allows one open reader at a time without
                    ' MARS, so the next execute would otherwise throw.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' ComandoSql is replaced by a stored-procedure command on the same open
                    ' connection, and the earlier SELECT command is simply dropped.
                    ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                    ComandoSql.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' @Ritorno brings the procedure's status code back. Because it is an output,
                    ' the initial 0 is only what is sent in; the value read after execution
                    ' decides success.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Int
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' An output string parameter needs an explicit Size or SqlClient rejects it.
                    ' 4000 is the largest fixed NVarChar size, so the procedure can return up to
                    ' 4000 characters of text.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = NVarChar
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The inputs follow. SqlClient binds stored-procedure parameters by name, so
                    ' each string here must match a parameter of the procedure exactly, while the
                    ' order of the Add calls does not matter.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Bit
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDGruppoDiServizi"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDGruppoDiServizi

                    NomeParametroSQL_internal = "@SIDServizioEnterprise"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDServizioEnterprise

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' With no Size set, SqlClient sizes this VarChar parameter from the string
                    ' value. VarChar is non-Unicode, so the text is converted to the database code
                    ' page.
                    TipoParametroSQL_internal = VarChar
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    Try
                        ' Any exception from the call itself, including a SQL error raised inside
                        ' the procedure, gives NumeroErrore 1001 with the exception message. The
                        ' output parameters are then never read.
                        ComandoSql.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' A NULL @Ritorno makes the Integer cast throw, which sets
                            ' NumeroErrore to -1 and the flag below to error.
                            NumeroErrore_internal = CType(ComandoSql.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        Try
                            ' This read runs after @Ritorno, so it replaces any cast message set
                            ' just above. A NULL output string makes the cast throw and leaves an
                            ' empty string.
                            StringaErrore_internal = CType(ComandoSql.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A positive status means success; zero or negative means failure.
                        ' Example: @Ritorno 1 gives ErroreFunzione False, while 0 gives True, as
                        ' does the -1 produced by a failed cast.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For -1 and -2 the text from @StringaErrore, or the empty string, is
                        ' kept. Every other number, successes included, is replaced by
                        ' StringaDescrizioneErrore35's text for this procedure; for example,
                        ' @Ritorno 3 yields the description for code 3 of NomeComando_internal.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If

            End If
            'Fine Controllo su procedura possibile
            ConnessioneSql.Close()
        Else
            ' A failed Open leaves NumeroErrore_internal at 0 and the Open message in
            ' StringaErrore_internal; no connection was opened, so none is closed.
            ErroreFunzione_internal = True
        End If
        'Connessione Aperta
    End Sub


    ''' <summary>
    ''' Runs the procedure mapped to SPDocumentoPostazioneCreaOModifica for one organization,
    ''' postazione and document, sending the name, the IsLink bit and the document bytes. With eight
    ''' inputs it carries the most data of the four methods.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        ' Same lookup as the other methods, but with this method's own code; NomeComando_internal
        ' is overwritten on every call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPostazioneCreaOModifica).NomeOggetto

        ' NumeroErrore_internal stays 0 on every path that ends before the procedure runs, so
        ' callers tell those failures apart from procedure codes by ErroreFunzione_internal plus a
        ' zero number.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' If the server or database name is wrong, Open fails here and nothing below runs.
        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreApertura As Boolean
        Try
            ConnessioneSql.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not ErroreApertura Then

            ' The procedure name is placed inside brackets in the SQL text, so a name without the
            ' dbo schema gives an empty result and the resource message.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal = StringaSQL_internal + " where id = object_id(N'[dbo].[" + NomeComando_internal + "]')"
            Dim ComandoSql As New SqlCommand(StringaSQL_internal, ConnessioneSql)
            Try
                TabellaSQL_internal = ComandoSql.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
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
                    ' The reader is closed on both the found and not-found paths, so the
                    ' connection is free for the procedure call.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The command text is the bare procedure name; CommandType.StoredProcedure
                    ' makes SqlClient call it and pass the collection as named parameters.
                    ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                    ComandoSql.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The two output parameters are added first, matching the other three methods,
                    ' and are read back by name after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Int
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Same 4000-character output buffer as the other methods; text longer than
                    ' this cannot come back through this parameter.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = NVarChar
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Bit
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@NomeDocumento"
                    TipoParametroSQL_internal = VarChar
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    ' IsLink goes as a Bit, so True and False arrive as 1 and 0.
                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = Bit
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = IsLink

                    ' The byte array is sent as the Image type, whose size comes from the array
                    ' length. A Nothing array leaves the parameter value null, which SqlClient
                    ' treats as not supplied rather than as SQL NULL.
                    NomeParametroSQL_internal = "@ImageDocumento"
                    TipoParametroSQL_internal = Image
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                    Try
                        ' Large byte arrays travel in this single call, so any failure, including
                        ' a timeout, is reported here as 1001.
                        ComandoSql.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' Only reached when execution succeeded; the outputs are read back by
                            ' name from the parameters collection.
                            NumeroErrore_internal = CType(ComandoSql.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(ComandoSql.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' The same positive-means-success rule as the other methods applies to
                        ' this procedure's status codes.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Unless the status is -1 or -2, the procedure's own @StringaErrore text
                        ' is discarded in favour of the described code.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If

            End If
            'Fine Controllo su procedura possibile
            ConnessioneSql.Close()
        Else
            ' The Open exception message already sits in StringaErrore_internal; this branch only
            ' raises the error flag.
            ErroreFunzione_internal = True
        End If
        'Connessione Aperta
    End Sub


    ''' <summary>
    ''' Runs the procedure mapped to SPDocumentoPostazioneElimina with only the execution-rights bit
    ''' and the organization, postazione and document identifiers. With four inputs it has the
    ''' fewest of the four methods.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid, ByVal SIDDocumento As Guid)

        ' The code selects the elimination procedure; if that entry is missing from sysobjects the
        ' call ends with the version message and nothing is changed.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPostazioneElimina).NomeOggetto

        ' Resetting here means a failed earlier call cannot make this one look failed before it
        ' runs.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection is local to this call, so no connection state is shared between calls,
        ' unlike the result fields.
        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreApertura As Boolean
        Try
            ConnessioneSql.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not ErroreApertura Then

            ' The existence query is rebuilt from scratch on each call because StringaSQL_internal
            ' is shared by all four methods.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal = StringaSQL_internal + " where id = object_id(N'[dbo].[" + NomeComando_internal + "]')"
            Dim ComandoSql As New SqlCommand(StringaSQL_internal, ConnessioneSql)
            Try
                TabellaSQL_internal = ComandoSql.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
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
                    ' Closing the reader frees the connection for the stored-procedure command.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' Creating the command and setting its type rarely fails, but any exception
                    ' here is kept as the message and skips parameter binding.
                    ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                    ComandoSql.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Status and message outputs come first, as in the other methods, so the
                    ' result handling below reads the same names.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Int
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = NVarChar
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Bit
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' No name is passed here; the identifiers alone select what the procedure acts
                    ' on.
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    Try
                        ' A SQL error raised by the procedure surfaces as an exception here and
                        ' becomes NumeroErrore 1001.
                        ComandoSql.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' The returned status decides the flag below; a NULL status becomes
                            ' -1.
                            NumeroErrore_internal = CType(ComandoSql.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        Try
                            ' The message output is read even when the status cast failed, and it
                            ' overwrites that cast message.
                            StringaErrore_internal = CType(ComandoSql.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Example: a status of 2 gives success, a status of 0 gives failure, and
                        ' both then take their text from StringaDescrizioneErrore35.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Only -1 and -2 keep the raw message; all other codes get the looked-up
                        ' description.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If

            End If
            'Fine Controllo su procedura possibile
            ConnessioneSql.Close()
        Else
            ' Nothing was opened, so the method ends with the error flag raised and no database
            ' access.
            ErroreFunzione_internal = True
        End If
        'Connessione Aperta
    End Sub


    ''' <summary>
    ''' Runs the procedure mapped to SPDocumentoPostazioneModificaNome. Its inputs are those of
    ''' SPDocumentoPostazioneElimina350 plus NomeDocumento, and it is otherwise laid out like the
    ''' other three methods.
    ''' </summary>
    Friend Sub SPDocumentoPostazioneModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        ' This code selects the rename procedure for a postazione document; a missing entry ends
        ' the call at the existence check.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPostazioneModificaNome).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call pays for its own connection open and close; no connection is kept between
        ' calls.
        Dim ConnessioneSql As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreApertura As Boolean
        Try
            ConnessioneSql.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not ErroreApertura Then

            ' The existence check runs on every call, so a database missing this procedure reports
            ' the resource message instead of a SQL exception.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal = StringaSQL_internal + " where id = object_id(N'[dbo].[" + NomeComando_internal + "]')"
            Dim ComandoSql As New SqlCommand(StringaSQL_internal, ConnessioneSql)
            Try
                TabellaSQL_internal = ComandoSql.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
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
                    ' As in the other methods, the reader is closed before the connection runs
                    ' another command.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The stored-procedure command reuses the connection the check used, so a
                    ' connection that opened once serves both queries.
                    ComandoSql = New SqlCommand(NomeComando_internal, ConnessioneSql)
                    ComandoSql.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The status output starts at 0 and is overwritten by the procedure's value
                    ' after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = Int
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = NVarChar
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = Bit
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = UniqueIdentifier
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    ' The new name is the only non-identifier input; like the first method, it is
                    ' sent as VarChar sized from the value.
                    NomeParametroSQL_internal = "@NomeDocumento"
                    TipoParametroSQL_internal = VarChar
                    ParametroSQL_internal = ComandoSql.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSql.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    Try
                        ' Any failure of the call is reported as 1001 with the exception message,
                        ' and the outputs are skipped.
                        ComandoSql.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' A NULL status cannot be cast to Integer and becomes -1 here.
                            NumeroErrore_internal = CType(ComandoSql.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(ComandoSql.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Zero or negative status marks the call as failed; positive marks it as
                        ' succeeded.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            ' The final message comes from StringaDescrizioneErrore35 unless the
                            ' status is -1 or -2.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If

            End If
            'Fine Controllo su procedura possibile
            ConnessioneSql.Close()
        Else
            ' A failed Open leaves the error flag set and NumeroErrore_internal at 0.
            ErroreFunzione_internal = True
        End If
        'Connessione Aperta
    End Sub

#End Region

End Class

' Wraps four stored procedures: deleting or renaming a document tied to a site, and
' creating-or-updating or deleting a document tied to a building. Every method follows the same
' path. It resolves the procedure name from Schema_internal by a CodiceOggetto35 code, opens a
' connection built by StringaConnessione, and checks sysobjects that the dbo procedure exists. It
' then calls the procedure with two output parameters followed by its inputs. Results are not
' returned; they are left in the shared fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which each call overwrites, so a caller reads them after one call and
' before the next on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Runs the site-document delete procedure for one organization, site and document, passing
    ''' SwTestaDirittiEsecuzione through as a bit; the caller learns the outcome only from the
    ''' shared error fields, and a positive return code is the one outcome counted as success.
    ''' </summary>
    Friend Sub SPDocumentoSitoElimina350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, SIDSito As System.Guid, SIDDocumento As System.Guid)
        Dim Connessione As SqlConnection
        ' Errore is a local flag used only for the connection-open step; it starts False and, when
        ' set, sends control to the final Else, which copies the failure into
        ' ErroreFunzione_internal.
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        ' The name is resolved first because three steps need it: the existence check, the command
        ' text of the call itself, and StringaDescrizioneErrore35, which picks the message for a
        ' return code per procedure.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoSitoElimina).NomeOggetto

        ' Both result fields are reset so values from an earlier call do not leak into this one;
        ' StringaErrore_internal is not reset here, but every path below writes it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Opening is guarded so that a bad server or database name becomes text in
        ' StringaErrore_internal instead of an exception reaching the caller.
        Connessione = New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()

        Catch ex As Exception

            Errore = True
            StringaErrore_internal = ex.Message

        End Try

        ' When the open fails, NumeroErrore_internal stays 0 and only the flag and message are
        ' set, in the Else branch at the end of the method.
        If Errore = False Then

            ' object_id returns NULL for a name that does not exist, and comparing id to NULL
            ' matches no rows, so an empty result means the procedure is absent from this
            ' database.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[...] so object_id resolves it in the dbo schema even
            ' if it contains characters that need quoting, and it goes in as a parameter rather
            ' than into the query text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")

            Try

                TabellaSQL_internal = Comando.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    ' HasRows serves only as an existence test; no column of the sysobjects row is
                    ' read.
                    If .HasRows = True Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True
                        ' A missing procedure gives the resource message and leaves
                        ' NumeroErrore_internal at 0, distinct from 1001 when the call throws and
                        ' -1 when the return code cannot be read.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader has to be closed before the procedure runs on the same
                    ' connection, because SqlClient allows one open reader per connection unless
                    ' multiple active result sets are enabled.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try

                    ' A new SqlCommand replaces the sysobjects one, so the @NomeOggetto parameter
                    ' does not carry over into the procedure call.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then

                    ' The two output parameters carry the procedure's verdict: @Ritorno the
                    ' numeric code and @StringaErrore its text, and both are read back only if the
                    ' call completes without an exception.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' A variable-length output parameter needs an explicit Size; 4000 is the
                    ' largest number of characters of the procedure's message that can come back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione	[bit]
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so the
                    ' order of these Add calls does not have to follow the procedure's
                    ' declaration, but every name must match it exactly.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDOrganizzazione"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDSito 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDSito"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDSito

                    '@SIDDocumento 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDDocumento"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    Try
                        ' Any exception from the call, including an error raised inside the
                        ' procedure, becomes code 1001 with the exception text, and the output
                        ' parameters are then not read.
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        Try

                            ' If @Ritorno cannot be converted to an integer, the code becomes -1
                            ' and the conversion message is stored.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)

                        Catch ex As Exception

                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        Try

                            ' The procedure's own text overwrites StringaErrore_internal here,
                            ' including any message left by a failed @Ritorno read; if the value
                            ' cannot be converted to a string it becomes empty.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)


                        Catch ex As Exception

                            StringaErrore_internal = ""

                        End Try

                        ' Only a positive code is success: for example a return of 1 clears the
                        ' flag, while 0 or -3 sets it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For every code other than -1 and -2 the text is replaced by the
                        ' description for this procedure and code, so the procedure's own
                        ' @StringaErrore survives only for those two; a return of 1 gets the
                        ' looked-up text even though it is a success, while -2 keeps what the
                        ' procedure sent.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Close is reached on every path where the open succeeded, because each step above
            ' catches its own exceptions instead of leaving the method.
            Connessione.Close()

        Else
            ' Only a failed open reaches here; the message was already stored by the Catch of
            ' Connessione.Open.
            ErroreFunzione_internal = True
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Renames a site's document; the flow and result rules match the site delete, with
    ''' NomeDocumento added as one more input.
    ''' </summary>
    Friend Sub SPDocumentoSitoModificaNome350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, SIDSito As System.Guid, SIDDocumento As System.Guid, NomeDocumento As String)
        Dim Connessione As SqlConnection
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        ' The rename code selects a different procedure, so both the existence check and the error
        ' descriptions below use that procedure's name.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoSitoModificaNome).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()

        Catch ex As Exception

            Errore = True
            StringaErrore_internal = ex.Message

        End Try

        If Errore = False Then


            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The check targets the rename procedure, so a database that lacks it ends with the
            ' resource message and no call is attempted.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")

            Try

                TabellaSQL_internal = Comando.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    If .HasRows = True Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Closing here frees the connection for the rename call that follows.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try

                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The same 4000-character limit applies to the text the rename procedure sends
                    ' back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione	[bit]
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDOrganizzazione"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDSito 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDSito"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDSito

                    '@SIDDocumento 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDDocumento"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    '@NomeDocumento [varchar]
                    NomeParametroSQL_internal = "@NomeDocumento"

                    ' NomeDocumento goes as non-Unicode varchar with no Size set, so SqlClient
                    ' takes the length from the value; this differs from the nvarchar used for
                    ' @StringaErrore.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    Try
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' A failure here keeps code 1001 and the exception text; the later
                        ' description lookup is skipped because the whole read-back block depends
                        ' on the flag being False.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        Try

                            ' The rename's result code drives everything that follows; a return of
                            ' 2, for instance, counts as success and then gets the description
                            ' registered for code 2.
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

                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ' A return of 0 counts as failure even when @StringaErrore came back
                            ' empty.
                            ErroreFunzione_internal = True
                        End If

                        ' The exclusions are checked after the success test, so they change only
                        ' the message, never the flag.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' The connection is closed but not disposed; no Using block wraps it.
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Creates or updates a document on a building, sending its name, a link flag and its content
    ''' as a byte array; the existence check and result handling are the same as for the site
    ''' procedures.
    ''' </summary>
    Friend Sub SPDocumentoBuildingCreaOModifica350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, SIDBuilding As System.Guid, SIDDocumento As System.Guid, NomeDocumento As String, IsLink As Boolean, ImageDocumento As Byte())
        Dim Connessione As SqlConnection
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        ' The procedure resolved here serves both creating and updating; the method itself does
        ' not decide between them.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoBuildingCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()

        Catch ex As Exception

            Errore = True
            StringaErrore_internal = ex.Message

        End Try

        If Errore = False Then


            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")

            Try

                ' The existence check runs on every call, one extra round trip before each upload.
                TabellaSQL_internal = Comando.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    If .HasRows = True Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed before the upload runs on this connection.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try

                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione	[bit]
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDOrganizzazione"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDBuilding 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDBuilding"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The building identifier takes the place the site identifier holds in the
                    ' site procedures.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDBuilding

                    '@SIDDocumento 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDDocumento"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    '@NomeDocumento [varchar]
                    NomeParametroSQL_internal = "@NomeDocumento"

                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    '@IsLink [bit]
                    NomeParametroSQL_internal = "@IsLink"

                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' IsLink is passed through unchanged as a bit; nothing here checks it against
                    ' ImageDocumento.
                    Comando.Parameters(NomeParametroSQL_internal).Value = IsLink

                    '@ImageDocumento [image]
                    NomeParametroSQL_internal = "@ImageDocumento"

                    ' The content goes as SqlDbType.Image, a variable-length binary type; with no
                    ' Size set, the length comes from the array passed in.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ImageDocumento


                    Try
                        ' The whole byte array travels in this single call, so the command's
                        ' default timeout covers the entire upload.
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' A failed upload, for example a timeout on large content, is reported as
                        ' 1001 with the exception text.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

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

                        ' As in the other procedures, a positive code such as 1 is success, and 0
                        ' or a negative code is failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            ' A successful create or update also ends with the looked-up
                            ' description as its text, not an empty string.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Close runs on this path whether the upload succeeded or not.
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Deletes a building's document; it mirrors the site delete, with SIDBuilding in place of
    ''' SIDSito.
    ''' </summary>
    Friend Sub SPDocumentoBuildingElimina350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As System.Guid, SIDBuilding As System.Guid, SIDDocumento As System.Guid)
        Dim Connessione As SqlConnection
        Dim Errore As Boolean
        Dim Comando As SqlCommand

        ' The building delete procedure is resolved separately from the site one, so the two can
        ' be present or absent independently in a database.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoBuildingElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()

        Catch ex As Exception

            Errore = True
            StringaErrore_internal = ex.Message

        End Try

        If Errore = False Then


            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' An absent building delete procedure stops the method here with the resource message
            ' and code 0.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")

            Try

                TabellaSQL_internal = Comando.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    If .HasRows = True Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed before the delete procedure runs on this connection.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal = False Then

                Try

                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then

                    ' The output parameters are declared exactly as in the other three methods, so
                    ' all four report results in the same shape.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '@SwTestaDirittiEsecuzione	[bit]
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '@SIDOrganizzazione	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDOrganizzazione"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '@SIDBuilding 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDBuilding"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The building identifier fills the place the site identifier holds in the
                    ' site delete.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDBuilding

                    '@SIDDocumento 	[uniqueidentifier]
                    NomeParametroSQL_internal = "@SIDDocumento"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    Try
                        ' Execution failures are mapped to 1001 here as well.
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        Try

                            ' A code that cannot be read becomes -1, which also keeps the
                            ' procedure's own text because -1 is excluded from the description
                            ' lookup.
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

                        ' For example a return of 1 means the delete succeeded, while 0 or a
                        ' negative value marks failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            ' The description depends on both the procedure name and the code, so
                            ' the same code can map to different text than in the other
                            ' procedures.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Every path that opened the connection ends here.
            Connessione.Close()

        Else
            ' Only a failed open reaches here, with NumeroErrore_internal still 0 from the reset
            ' at the start.
            ErroreFunzione_internal = True
        End If

        Exit Sub

    End Sub

End Class

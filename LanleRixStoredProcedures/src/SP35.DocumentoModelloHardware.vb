' Wraps four stored procedures behind Friend methods of the partial class SP35: one deletes a file
' extension, and three create-or-modify, delete or rename a document tied to a hardware model.
' Every method runs the same sequence: it resolves the procedure name from Schema_internal by a
' CodiceOggetto35 code, opens a connection built by StringaConnessione, checks sysobjects that the
' procedure exists, then calls it with @Ritorno and @StringaErrore outputs ahead of its inputs.
' Nothing is returned. The outcome lands in the shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, so a caller must read them before the next
' call on the same instance overwrites them.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

    ''' <summary>
    ''' Calls the procedure registered under CodiceOggetto35.SPEstensioneFileElimina, passing the
    ''' rights-check flag and the extension. Success or failure is read afterwards from
    ''' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal.
    ''' </summary>
    Friend Sub SPEstensioneFileElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Estensione As String)
        Dim ConnessioneSQL As SqlConnection

        Dim ComandoSQL As SqlCommand

        Dim Errori As Boolean

        ' The resolved name drives three later steps: the sysobjects lookup, the procedure call
        ' and the StringaDescrizioneErrore35 lookup. A wrong code here therefore surfaces as "not
        ' available" rather than as an exception.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEstensioneFileElimina).NomeOggetto
        ' Flag and number are reset because they are shared fields, so a previous call's result
        ' must not leak. StringaErrore_internal is not reset here, because every path below
        ' assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' ***** Connessione al database master
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' Only the Open step is tracked by the local Errori. Every later step reports through
        ' ErroreFunzione_internal instead.
        Try
            With ConnessioneSQL
                .Open()
            End With
            Errori = False
        Catch Eccezione As Exception
            Errori = True
            StringaErrore_internal = Eccezione.Message
        End Try
        ' The whole database path, including the final Close, is skipped when Open failed, since
        ' the connection never opened.
        If Errori = False Then
            ' ***** Verifica di esistenza del comando SQL
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the WHERE matches no row. A missing
            ' procedure gives an empty result rather than an exception. For example, a resolved
            ' name X becomes the lookup value [dbo].[X].
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is bracketed and schema-qualified with dbo, and it is passed as a parameter
            ' rather than concatenated into the query text.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If the query itself throws, ErroreFunzione_internal goes True and both the
                ' HasRows test and the procedure call are skipped.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Eccezione As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column of the sysobjects row is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' With no row, the caller gets a fixed resource message, and
                        ' NumeroErrore_internal stays 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command. Without multiple active
                    ' result sets a connection allows only one open reader, so ExecuteNonQuery
                    ' would otherwise fail.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                ' ***** Esecuzione del comando SQL
                Try
                    ' The same variable is reused for the real call. With StoredProcedure as
                    ' CommandType, the text is taken as the procedure name and parameters bind by
                    ' their names.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Eccezione As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' ***** Parametri
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size or ADO.NET refuses
                    ' to execute. 4000 is the largest non-MAX nvarchar, so longer text from the
                    ' procedure comes back truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The value is set through a lookup by name, which reaches the same parameter
                    ' just returned into ParametroSQL_internal.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@EstensioneFile"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No size is set, so ADO.NET sizes this VarChar input from the string's
                    ' length.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Estensione
                    Try
                        ' Any execution exception maps to the fixed code 1001 with the exception
                        ' text. Because the block below is then skipped, that text is not replaced
                        ' by a StringaDescrizioneErrore35 description.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Eccezione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' CInt throws if the output came back as DBNull or cannot be
                            ' converted, and that case is marked -1.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch Eccezione As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            ' @StringaErrore is read after @Ritorno, so its text replaces any
                            ' message stored by the conversion failure just above. An unreadable
                            ' value leaves an empty string.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch Eccezione As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Positive codes mean success and zero or negative mean failure. For
                        ' example, @Ritorno = 3 gives ErroreFunzione_internal False, while 0 or -5
                        ' gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Only -1 and -2 keep the raw text from the procedure or the conversion.
                        ' Every other code, success ones included, is turned into a message by
                        ' StringaDescrizioneErrore35 from the procedure name and the number. For
                        ' example, 3 yields that function's text for the pair (name, 3).
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' ***** Disconnessione dal database master
            ConnessioneSQL.Close()
        Else
            ' On connection failure NumeroErrore_internal stays 0, which distinguishes it from the
            ' 1001 execution failure.
            ErroreFunzione_internal = True
            ' ***** StringaErrore_internal già caricata durante la Try-Catch di connessione
        End If
    End Sub

    ''' <summary>
    ''' Calls the create-or-modify procedure for a document under a hardware model. It identifies
    ''' the document by organization, hardware type, producer, model and document GUIDs, and sends
    ''' its name, the IsLink flag and its bytes. The result is reported through the same shared
    ''' fields as the other methods.
    ''' </summary>
    Friend Sub SPDocumentoModelloHardwareCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)
        Dim ConnessioneSQL As SqlConnection

        Dim ComandoSQL As SqlCommand

        Dim Errori As Boolean

        ' Only the CodiceOggetto35 code differs from the other methods' setup. Connection,
        ' existence check and result handling match line for line.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoModelloHardwareCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' ***** Connessione al database master
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            With ConnessioneSQL
                .Open()
            End With
            Errori = False
        Catch Eccezione As Exception
            Errori = True
            StringaErrore_internal = Eccezione.Message
        End Try
        ' The connection opened above is closed only inside this branch, after the procedure call
        ' or after any earlier failure in it.
        If Errori = False Then
            ' ***** Verifica di esistenza del comando SQL
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' If the lookup shows no row, the installed database lacks this procedure and the
            ' create call is never attempted.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Eccezione As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the stored procedure command created
                    ' next.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                ' ***** Esecuzione del comando SQL
                Try
                    ' Building the command seldom fails, but a failure is still routed into the
                    ' shared error fields instead of escaping the method.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Eccezione As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' ***** Parametri
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same 4000-character cap as the other methods, so any error text the
                    ' procedure writes beyond it is cut.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' Each GUID is sent as UniqueIdentifier, keeping its 16-byte value without a
                    ' string conversion.
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware

                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardware

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' VarChar, not NVarChar, so the document name travels as non-Unicode text
                    ' under the server's code page.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A .NET Boolean maps to the bit value 1 for True and 0 for False.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

                    NomeParametroSQL_internal = "@ImageDocumento"
                    ' The byte array goes as an Image parameter. With no Size set, the array's
                    ' full length is sent.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento
                    Try
                        ' Exceptions here, such as a server-side rejection of the data, become
                        ' code 1001 with the exception message.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Eccezione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' After a normal return, the status code and not the lack of an
                            ' exception decides ErroreFunzione_internal below.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch Eccezione As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch Eccezione As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' For example, @Ritorno = 1 marks success, and its message still comes
                        ' from StringaDescrizioneErrore35 because 1 is neither -1 nor -2.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' With @Ritorno = -2, failure is flagged and the text written into
                        ' @StringaErrore by the procedure is kept as it is.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' ***** Disconnessione dal database master
            ConnessioneSQL.Close()
        Else
            ' StringaErrore_internal already holds the Open exception text from the Catch above.
            ErroreFunzione_internal = True
            ' ***** StringaErrore_internal già caricata durante la Try-Catch di connessione
        End If
    End Sub

    ''' <summary>
    ''' Calls the delete procedure for one hardware-model document, identified by the same five
    ''' GUIDs the create call uses. No name, flag or content is sent.
    ''' </summary>
    Friend Sub SPDocumentoModelloHardwareElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid, ByVal SIDDocumento As Guid)
        Dim ConnessioneSQL As SqlConnection

        Dim ComandoSQL As SqlCommand

        Dim Errori As Boolean

        ' Resolved from the CodiceOggetto35 entry for document deletion. The same name is used for
        ' the existence check and for the error description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoModelloHardwareElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' ***** Connessione al database master
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            With ConnessioneSQL
                .Open()
            End With
            ' Errori stays False only when Open completed, and that gates every database step
            ' below.
            Errori = False
        Catch Eccezione As Exception
            Errori = True
            StringaErrore_internal = Eccezione.Message
        End Try
        If Errori = False Then
            ' ***** Verifica di esistenza del comando SQL
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The check runs on every call, adding one round trip before the delete.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Eccezione As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Reported with NumeroErrore_internal still 0 from the reset above.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Must happen before the stored procedure command runs on this same
                    ' connection.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                ' ***** Esecuzione del comando SQL
                Try
                    ' From here on, the procedure name alone is the command text.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Eccezione As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' ***** Parametri
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' Output direction is what lets the procedure's value be read back after
                    ' ExecuteNonQuery.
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

                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware

                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardware

                    ' The last input, so the delete procedure receives exactly the rights-check
                    ' flag and five GUID parameters.
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
                    Try
                        ' No rows are read back; the outcome comes only from the two output
                        ' parameters or from an exception.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Eccezione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch Eccezione As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch Eccezione As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A delete is treated as succeeded only when the procedure returned a
                        ' positive code.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Codes other than -1 and -2, including 1001 if the procedure itself
                        ' returned it, are looked up by StringaDescrizioneErrore35.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' ***** Disconnessione dal database master
            ConnessioneSQL.Close()
        Else
            ' Connection failure is flagged here because the block above, which would set the
            ' flag, was skipped.
            ErroreFunzione_internal = True
            ' ***** StringaErrore_internal già caricata durante la Try-Catch di connessione
        End If
    End Sub

    ''' <summary>
    ''' Calls the rename procedure for a hardware-model document. It sends the five identifying
    ''' GUIDs and the new name, without content or link flag, and leaves the outcome in the shared
    ''' fields.
    ''' </summary>
    Friend Sub SPDocumentoModelloHardwareModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)
        Dim ConnessioneSQL As SqlConnection

        Dim ComandoSQL As SqlCommand

        Dim Errori As Boolean

        ' Uses the rename entry of CodiceOggetto35; everything else in the setup matches the other
        ' methods.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoModelloHardwareModificaNome).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' ***** Connessione al database master
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            With ConnessioneSQL
                .Open()
            End With
            Errori = False
        Catch Eccezione As Exception
            Errori = True
            StringaErrore_internal = Eccezione.Message
        End Try
        If Errori = False Then
            ' ***** Verifica di esistenza del comando SQL
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The bracketed dbo-qualified name must match how object_id resolves the procedure, or
            ' the rename is reported as unavailable.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Eccezione As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            ' Skipped when the sysobjects query threw, since then TabellaSQL_internal was not
            ' assigned by this call.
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
                ' ***** Esecuzione del comando SQL
                Try
                    ' A new command replaces the lookup command, whose reader was closed above.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Eccezione As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' ***** Parametri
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
                    ' The output's empty initial value is overwritten by whatever the procedure
                    ' assigns to @StringaErrore.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware

                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware

                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardware

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' The new name is VarChar like in the create call, so both paths send names
                    ' with the same non-Unicode type.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
                    Try
                        ' A failure here leaves NumeroErrore_internal at 1001, and the exception
                        ' text is kept untranslated.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Eccezione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch Eccezione As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch Eccezione As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' For example, @Ritorno = 0 after a normal return still counts as failure,
                        ' because only values above zero succeed.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For example, @Ritorno = -1 keeps the procedure's own text, while
                        ' @Ritorno = 0 gets the StringaDescrizioneErrore35 text for code 0.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' ***** Disconnessione dal database master
            ConnessioneSQL.Close()
        Else
            ' As in the other methods, the Open exception text remains the error message and no
            ' procedure is called.
            ErroreFunzione_internal = True
            ' ***** StringaErrore_internal già caricata durante la Try-Catch di connessione
        End If
    End Sub

End Class

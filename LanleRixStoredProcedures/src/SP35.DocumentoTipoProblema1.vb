' Calls SQL Server stored procedures that create or modify, delete, or rename a document record
' keyed by organization, TipoProblema1 and document GUIDs, plus one that creates or modifies such
' a record under a TipoProblema2 as well. Each method follows the same sequence: it resolves the
' procedure name from Schema_internal by its CodiceOggetto35 code, opens its own SqlConnection,
' confirms through Sysobjects that the procedure exists, and then calls it with two output
' parameters followed by the caller's values. No method returns a value; each writes
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which the caller must
' read straight after the call because the next call on the same instance overwrites them. The
' command name, SQL text, reader and parameter fields are also class fields that every call
' reuses.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Variabili rentador della Classe SP35"

#End Region

    Friend Sub SPDocumentoTipoProblema1CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        ' The procedure name comes from the schema lookup rather than a literal, so the existence
        ' check and the call below both use whatever name Schema_internal maps to this code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema1CreaOModifica).NomeOggetto

        '*
        '* Inizializzazione delle Variabili di Ritorno alla Funzione chiamante
        '*
        ErroreFunzione_internal = False
        ' Both result fields are reset first so that values from an earlier call cannot leak into
        ' this one. StringaErrore_internal is not reset here; every path below assigns it before
        ' the method ends.
        NumeroErrore_internal = 0

        '*
        '* Controllo correttezza della stringa di connessione passata come parametro
        '*
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        ' This is a local flag, kept apart from ErroreFunzione_internal, that records only whether
        ' Open failed.
        Dim Errore As Boolean

        ' If Open throws, the exception message becomes the error text. NumeroErrore_internal
        ' stays at 0, which lets a caller tell a connection failure from a procedure failure.
        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            Errore = True
            StringaErrore_internal = e.Message
        End Try
        ' Leaving here skips the Close at the end. That is harmless because the connection never
        ' reached the open state.
        If Errore = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        '**
        '**
        '** Controllo esistenze Stored Procedure
        '**
        '**
        '*
        '* Prepara Stringa SQL di ricerca esistenza Stored Procedure
        '*
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, so the query yields no rows when nothing by
        ' that name exists. Any object type with the name matches, not only stored procedures.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The name is wrapped as [dbo].[name] and passed as a parameter. For a name such as SPX
        ' the lookup text becomes [dbo].[SPX], which pins the check to the dbo schema.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        '*
        '* Esegue Comando SQL
        '*
        Try
            ' If ExecuteReader throws, TabellaSQL_internal keeps whatever reader an earlier call
            ' left in it. The If below skips that stale reader because the error flag is already
            ' set.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch e As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message
        End Try

        '*
        '* Controllo Comando SQL
        '*
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' HasRows only tells whether a matching row exists; no column of Sysobjects is
                ' read.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' A missing procedure is reported through a resource string and leaves
                    ' NumeroErrore_internal at 0, the same code as a failed connection.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the next command runs on this connection,
                ' because a connection without multiple active result sets allows only one open
                ' reader at a time.
                .Close()
            End With
        End If

        ' From here on, every step runs only while ErroreFunzione_internal is still False, so the
        ' first failure stops all later steps but still reaches the Close at the end.
        If ErroreFunzione_internal = False Then

            '**
            '**
            '** Inserisce o modifica
            '**
            '**
            Try
                ' ComandoSQL is reused for the procedure call. The Sysobjects command object is
                ' simply replaced, and its parameters do not carry over.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try

            ' The two output parameters are added before the inputs. SqlClient binds
            ' stored-procedure parameters by name, so this order only has to match the names the
            ' procedure declares.
            If ErroreFunzione_internal = False Then

                '*
                '* Parametro Ritorno
                '*
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' ParametroSQL_internal keeps the parameter returned by Add so that its value and
                ' direction can be set without a second lookup by name.
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' This is an output parameter, not the procedure's RETURN value, so the procedure
                ' must assign @Ritorno itself for the code below to see it.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro StringaErrore
                '*
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Variable-length output parameters need an explicit Size. Text longer than 4000
                ' characters coming back from the procedure is cut at that length.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro SwTestaDirittiEsecuzione
                '*
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Input parameters are set through a lookup by name in the collection, which
                ' reaches the same parameter just held in ParametroSQL_internal.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '*
                '* Parametro SIDOrganizzazione
                '*
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                '*
                '* Parametro SIDTipoProblema1
                '*
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                '*
                '* Parametro SIDDocumento
                '*
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                '*
                '* Parametro NomeDocumento
                '*
                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is given, so SqlClient sizes the VarChar from the string passed in.
                ' Characters outside the database code page may not survive the non-Unicode type.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                '*
                '* Parametro IsLink
                '*
                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

                '*
                '* Parametro ImageDocumento
                '*
                NomeParametroSQL_internal = "@ImageDocumento"
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The byte array is passed as is. A Nothing array is not turned into DBNull.Value
                ' here, and SqlClient handles a null Value differently from an explicit SQL NULL.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                '*
                '* Esegue Comando SQL
                '*
                Try
                    ' The procedure's result set, if any, is discarded; only the output parameters
                    ' are used afterwards.
                    ComandoSQL.ExecuteNonQuery()
                Catch e As Exception
                    ErroreFunzione_internal = True
                    ' Any exception during execution, from a timeout to a server error, is
                    ' reported as code 1001 with the exception text. The success test below is
                    ' skipped, so 1001 stays paired with ErroreFunzione_internal = True.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message
                End Try

                ' This block is reached only when the procedure ran without throwing. The outcome
                ' then depends entirely on the value the procedure put in @Ritorno.
                If ErroreFunzione_internal = False Then

                    '*
                    '* Return Value
                    '*
                    Try
                        ' The output value is converted to Integer on assignment. If that
                        ' conversion fails, for example because the procedure left @Ritorno unset
                        ' (DBNull), the catch records -1.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch e As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message
                    End Try
                    Try
                        ' This read runs even after @Ritorno failed. With -1, the exception text
                        ' set just above is replaced by the procedure's @StringaErrore value, or
                        ' by an empty string if this read fails too.
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch e As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Success means a strictly positive code. For example, @Ritorno = 2 gives
                    ' ErroreFunzione_internal = False, while 0, -1 or -2 all give True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Only for -1 and -2 does the text from @StringaErrore (or from the failed
                    ' read) survive. Every other code, including positive success codes such as 2,
                    ' is replaced by the description StringaDescrizioneErrore35 builds from the
                    ' procedure name and the code.
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If
        ' This Close is reached on every path except a failed Open, including a failed existence
        ' check and a failed execution.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Deletes the record identified by organization, TipoProblema1 and document GUIDs through the
    ''' delete procedure. The connection handling, existence check, output parameters and result
    ''' rules are the same as in SPDocumentoTipoProblema1CreaOModifica350; only the input parameters
    ''' differ.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema1Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDDocumento As Guid)

        ' This uses the delete code, so the Sysobjects check below tests the existence of the
        ' delete procedure, not the create-or-modify one.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema1Elimina).NomeOggetto

        '*
        '* Inizializzazione delle Variabili di Ritorno alla Funzione chiamante
        '*
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*
        '* Controllo correttezza della stringa di connessione passata come parametro
        '*
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Dim Errore As Boolean

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            Errore = True
            StringaErrore_internal = e.Message
        End Try
        If Errore = True Then
            ErroreFunzione_internal = True
            ' As in the create-or-modify method, a failed Open leaves ErroreFunzione_internal
            ' True, NumeroErrore_internal 0 and the exception message as the text.
            Exit Sub
        End If

        '**
        '**
        '** Controllo esistenze Stored Procedure
        '**
        '**
        '*
        '* Prepara Stringa SQL di ricerca esistenza Stored Procedure
        '*
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The same [dbo].[name] wrapping is applied to the delete procedure's name before the
        ' lookup.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        '*
        '* Esegue Comando SQL
        '*
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch e As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message
        End Try

        '*
        '* Controllo Comando SQL
        '*
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed here before ComandoSQL is rebuilt for the procedure call on
                ' the same connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            '**
            '**
            '** Elimina
            '**
            '**
            Try
                ' CommandType.StoredProcedure makes NomeComando_internal a bare procedure name
                ' rather than SQL text, so the name must not carry parameters or an EXEC prefix.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try

            If ErroreFunzione_internal = False Then

                '*
                '* Parametro Ritorno
                '*
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' The @Ritorno and @StringaErrore pair must be declared by the delete procedure
                ' too, because the reads below look both up by name.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro StringaErrore
                '*
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro SwTestaDirittiEsecuzione
                '*
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '*
                '* Parametro SIDOrganizzazione
                '*
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                '*
                '* Parametro SIDTipoProblema1
                '*
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                '*
                '* Parametro SIDDocumento
                '*
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Only the three GUID keys and the rights switch are sent. A deletion needs no
                ' name, flag or image data.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                '*
                '* Esegue Comando SQL
                '*
                Try
                    ' Whether a missing row counts as an error is decided by the procedure through
                    ' @Ritorno, not by the rows-affected count, which is ignored here.
                    ComandoSQL.ExecuteNonQuery()
                Catch e As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message
                End Try

                If ErroreFunzione_internal = False Then

                    '*
                    '* Return Value
                    '*
                    Try
                        ' The same conversion applies as before: a code that cannot be converted,
                        ' or that the procedure left unset, becomes -1.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch e As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message
                    End Try
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch e As Exception
                        StringaErrore_internal = ""
                    End Try
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' As elsewhere, only -1 and -2 keep the procedure's own text. Any other code
                    ' is described by StringaDescrizioneErrore35 using the delete procedure's
                    ' name.
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If
        ' The connection is closed whether the deletion succeeded or not; the outcome stays in the
        ' shared result fields.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Changes only the stored name of an existing document through the rename procedure, sending
    ''' the same keys as the delete method plus the new name. The check, the call and the result
    ''' rules match the other methods.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema1ModificaNome350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        ' This selects the rename procedure's code. Reusing the create-or-modify code here would
        ' send parameters that do not match that procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema1ModificaNome).NomeOggetto

        '*
        '* Inizializzazione delle Variabili di Ritorno alla Funzione chiamante
        '*
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*
        '* Controllo correttezza della stringa di connessione passata come parametro
        '*
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Dim Errore As Boolean

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            Errore = True
            StringaErrore_internal = e.Message
        End Try
        If Errore = True Then
            ErroreFunzione_internal = True
            ' This early exit leaves the previous NomeComando_internal already overwritten with
            ' the rename procedure's name, which the error-description lookup below would
            ' otherwise use.
            Exit Sub
        End If

        '**
        '**
        '** Controllo esistenze Stored Procedure
        '**
        '**
        '*
        '* Prepara Stringa SQL di ricerca esistenza Stored Procedure
        '*
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The existence check runs on every call, before any parameter is built, so a database
        ' without this procedure reports the resource message instead of an execution error.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        '*
        '* Esegue Comando SQL
        '*
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch e As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message
        End Try

        '*
        '* Controllo Comando SQL
        '*
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader here is needed even when no rows were found, because the
                ' rename command below uses the same connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            '**
            '**
            '** Inserisce o modifica
            '**
            '**
            Try
                ' The existing comment above this block says insert or modify, but the command
                ' built here is the rename procedure chosen at the top of the method.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try

            If ErroreFunzione_internal = False Then

                '*
                '* Parametro Ritorno
                '*
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro StringaErrore
                '*
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro SwTestaDirittiEsecuzione
                '*
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '*
                '* Parametro SIDOrganizzazione
                '*
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                '*
                '* Parametro SIDTipoProblema1
                '*
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                '*
                '* Parametro SIDDocumento
                '*
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                '*
                '* Parametro NomeDocumento
                '*
                NomeParametroSQL_internal = "@NomeDocumento"
                ' As in the create-or-modify method, the new name is sent as VarChar sized from
                ' the value, so an empty string sends a zero-length name rather than NULL.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                '*
                '* Esegue Comando SQL
                '*
                Try
                    ' A failure here yields code 1001 and the exception text, just as in the other
                    ' methods.
                    ComandoSQL.ExecuteNonQuery()
                Catch e As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message
                End Try

                If ErroreFunzione_internal = False Then

                    '*
                    '* Return Value
                    '*
                    Try
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch e As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message
                    End Try
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch e As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' A rename counts as successful only for a positive @Ritorno, so a procedure
                    ' that returns 0 for "nothing changed" is reported as an error.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' The code used for the description is the one read from @Ritorno. If that
                    ' read failed, the value is -1 and the description lookup is skipped.
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If
        ' The connection is released here; the method keeps nothing open between calls.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Creates or modifies a document under a TipoProblema2 record. It sends SIDTipoProblema1 and
    ''' SIDTipoProblema2 together with the same document fields as
    ''' SPDocumentoTipoProblema1CreaOModifica350, and it checks, calls and reports results the same
    ''' way.
    ''' </summary>
    Friend Sub SPDocumentoTipoProblema2CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        ' The TipoProblema2 procedure code is resolved here. The existence check therefore fails
        ' with the resource message on databases that have only the TipoProblema1 procedures.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoTipoProblema2CreaOModifica).NomeOggetto

        '*
        '* Inizializzazione delle Variabili di Ritorno alla Funzione chiamante
        '*
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*
        '* Controllo correttezza della stringa di connessione passata come parametro
        '*
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Dim Errore As Boolean

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            Errore = True
            StringaErrore_internal = e.Message
        End Try
        If Errore = True Then
            ErroreFunzione_internal = True
            ' A failed Open exits before the existence check, so no Sysobjects query runs on an
            ' unusable connection.
            Exit Sub
        End If

        '**
        '**
        '** Controllo esistenze Stored Procedure
        '**
        '**
        '*
        '* Prepara Stringa SQL di ricerca esistenza Stored Procedure
        '*
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The lookup is parameterized, so the procedure name reaches object_id as data and not as
        ' part of the SQL text.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        '*
        '* Esegue Comando SQL
        '*
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch e As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message
        End Try

        '*
        '* Controllo Comando SQL
        '*
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' This reader, left in the shared TabellaSQL_internal field, is closed before the
                ' next command runs; a later call replaces the field rather than reusing it.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            '**
            '**
            '** Inserisce o modifica
            '**
            '**
            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try

            If ErroreFunzione_internal = False Then

                '*
                '* Parametro Ritorno
                '*
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro StringaErrore
                '*
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '*
                '* Parametro SwTestaDirittiEsecuzione
                '*
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '*
                '* Parametro SIDOrganizzazione
                '*
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                '*
                '* Parametro SIDTipoProblema1
                '*
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                '*
                '* Parametro SIDTipoProblema2
                '*
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                ' The extra key follows SIDTipoProblema1. Both are sent, so the procedure receives
                ' the parent TipoProblema1 as well as the TipoProblema2 it identifies.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                '*
                '* Parametro SIDDocumento
                '*
                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                '*
                '* Parametro NomeDocumento
                '*
                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                '*
                '* Parametro IsLink
                '*
                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

                '*
                '* Parametro ImageDocumento
                '*
                NomeParametroSQL_internal = "@ImageDocumento"
                ' The bytes are typed as Image, the legacy large binary type, so the whole array
                ' is sent in one parameter with no chunking.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                '*
                '* Esegue Comando SQL
                '*
                Try
                    ' If the procedure raises an error, SqlClient throws here and the output
                    ' parameters are never read; code 1001 and the server message are reported
                    ' instead.
                    ComandoSQL.ExecuteNonQuery()
                Catch e As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message
                End Try

                If ErroreFunzione_internal = False Then

                    '*
                    '* Return Value
                    '*
                    Try
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch e As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message
                    End Try
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch e As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' For example, @Ritorno = 1 gives ErroreFunzione_internal = False, while -2
                    ' gives True and keeps the text from @StringaErrore.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        ' The description is keyed by this method's procedure name, so the same
                        ' numeric code can describe different outcomes for different procedures.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If
        ' This is the final step on every path that opened the connection, leaving only the three
        ' result fields for the caller to inspect.
        ConnessioneSQL.Close()

    End Sub

End Class

' Creates or updates a document attached to a call through one stored procedure, in three variants
' that share the same flow and differ only in how the outcome is reported. Each variant opens a
' connection and checks in sysobjects that the procedure, whose name comes from the schema table,
' exists under dbo. It then binds the call keys, document name, link flag and document bytes and
' executes the procedure. Nothing is returned: results travel through the class-level fields
' ErroreFunzione, NumeroErrore and StringaErrore, which each variant resets, so callers read them
' right after the call. The 300 variant translates the @Ritorno code locally, 302 also reads a
' server message from @StringaErrore, and 303 passes the code to StringaDescrizioneErrore30.
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.StoredProcedures.Schema30
Imports LanleRix.StoredProcedures.CodiciOggetto30
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Documento"


    ''' <summary>
    ''' Crea o modifica un documento per una chiamata
    ''' </summary>
    ''' <param name="Server">Nome dell'istanza del SQL server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">Identificativo universale dell'organizzazione</param>
    ''' <param name="AnnoRiferimento">Anno al quale la chiamata fa riferimento</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="SIDDocumento">Identificativo universale del documento</param>
    ''' <param name="NomeDocumento">Nome del documento</param>
    Friend Sub SPDocumentoChiamataCreaOModifica300(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal AnnoRiferimento As Short, _
                                                ByVal NumeroChiamata As Integer, _
                                                ByVal SIDDocumento As Guid, _
                                                ByVal NomeDocumento As String, _
                                                ByVal IsLink As Boolean, _
                                                ByVal ImageDocumento As Byte())
        ' Outcome contract: ErroreFunzione is True on any failure and StringaErrore holds the
        ' message. NumeroErrore is 0 after a connection, lookup or command-construction failure,
        ' 1001 when execution throws, and otherwise the value of @Ritorno, where only a positive
        ' code counts as success.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim ConnessioneFallita As Boolean

        ' The procedure name is read from the schema table by object code rather than written into
        ' the method, and the same name serves both for the existence check and as the command
        ' text.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataCreaOModifica).NomeOggetto
        ' Resets the shared result fields so a previous call's outcome cannot leak into this one;
        ' StringaErrore is not reset, but every path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ' A failed Open is recorded instead of thrown; ConnessioneFallita then skips all database
        ' work, and the final Else marks the call as failed, with the exception text already in
        ' StringaErrore.
        Try
            Connessione.Open()
        Catch ex As Exception
            ConnessioneFallita = True
            StringaErrore = ex.Message
        End Try

        If ConnessioneFallita = False Then

            ' Checks that the procedure exists before calling it, so a database without it yields
            ' a readable message instead of a SQL exception. In T-SQL the name is wrapped as
            ' [dbo].[name], so Foo is looked up as [dbo].[Foo]; object_id gives NULL for an
            ' unknown object and the query then returns no rows.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando)
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            ' Only a reader that opened successfully is inspected; when ExecuteReader threw,
            ' TabellaSQL is left alone.
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only the presence of a row matters; none of its columns are read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because a SqlConnection without multiple active result sets
                    ' allows only one open reader at a time.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    ' Comando is reused and the lookup command is simply replaced by the procedure
                    ' call on the same open connection.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is filled by the procedure with its result code; with Output
                    ' direction the 0 assigned here is not sent, and the value read back after
                    ' execution drives both ErroreFunzione and the message.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' With CommandType.StoredProcedure, parameters are matched by name, so their
                    ' order here need not follow the procedure signature, but each name must exist
                    ' on the procedure.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    ' AnnoRiferimento is a Short, which matches SmallInt, so any value the caller
                    ' can pass fits the parameter.
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    ' VarChar is non-Unicode and no Size is set, so the provider sizes the
                    ' parameter from the string; characters outside the database code page may not
                    ' survive.
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink

                    ' The whole byte array is bound as SqlDbType.Image with no size limit; a
                    ' Nothing array is assigned as is, not converted to DBNull.Value.
                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

                    Try
                        ' Any exception during execution, including errors raised by SQL Server or
                        ' a timeout, is reported with code 1001 and the exception text, and
                        ' @Ritorno is then not read.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 is positive, so callers must rely on ErroreFunzione, not on the
                        ' sign of NumeroErrore, to see this failure.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' Worked example: @Ritorno 1 gives ErroreFunzione False and the created
                        ' message, and 2 gives the modified message. A value of 0 sets
                        ' ErroreFunzione True, falls to Case Else and yields the unspecified-error
                        ' text followed by the procedure name and [0].
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In this variant -1 and -2 both map to the generic execution-error text,
                        ' and -3 to -9 map to specific refusals such as -9 for a duplicate name.
                        ' Any unlisted code gets the unspecified-error text, so a positive code
                        ' such as 3 reports success with that text.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select

                    End If

                End If

            End If

            ' The caught failures above only set flags and fall through to this Close, so the
            ' connection is released after them too.
            Connessione.Close()

        Else

            ' NumeroErrore stays 0 here, which separates a connection failure from an execution
            ' exception (1001), although a missing procedure also leaves 0.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Crea o modifica un documento per una chiamata, restituisce messaggio errore
    ''' </summary>
    ''' <param name="Server">Nome dell'istanza del SQL server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">Identificativo universale dell'organizzazione</param>
    ''' <param name="AnnoRiferimento">Anno al quale la chiamata fa riferimento</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="SIDDocumento">Identificativo universale del documento</param>
    ''' <param name="NomeDocumento">Nome del documento</param>
    Friend Sub SPDocumentoChiamataCreaOModifica302(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal AnnoRiferimento As Short, _
                                                ByVal NumeroChiamata As Integer, _
                                                ByVal SIDDocumento As Guid, _
                                                ByVal NomeDocumento As String, _
                                                ByVal IsLink As Boolean, _
                                                ByVal ImageDocumento As Byte())
        ' Same flow as the 300 variant, but the procedure also returns its own message in
        ' @StringaErrore, and the codes below -2 are numbered differently; the messages below
        ' assume this numbering.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim ConnessioneFallita As Boolean

        ' The procedure name comes from the same schema entry as in the 300 variant, so the choice
        ' of variant decides how the result is read, not which procedure runs.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ConnessioneFallita = True
            StringaErrore = ex.Message
        End Try

        If ConnessioneFallita = False Then

            ' The existence check matches the 300 variant: no row means the procedure is absent
            ' and nothing else is executed.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando)
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that follows.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' An output NVarChar parameter needs an explicit Size, otherwise ADO.NET
                    ' rejects the command; 4000 is the largest non-max NVarChar length, and a
                    ' longer server message is cut to it.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink

                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

                    ' If execution throws, neither output parameter is read, so StringaErrore
                    ' carries the exception text rather than the server message.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        ' The output can come back as DBNull when the procedure sets no message;
                        ' CStr then throws and the catch turns that into an empty string.
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Success needs a positive code; 0 and every negative code set
                        ' ErroreFunzione True, including -1 and -2, which keep the server text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The empty branches for -2 and -1 keep the server message just read, and
                        ' every other code replaces it with a local resource. Compared with the
                        ' 300 variant the codes are shifted: here -9 means the document does not
                        ' exist, whereas in 300 it means a duplicate name, and -4 signals a
                        ' database update in progress.
                        Select Case NumeroErrore
                            Case -2
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Example: @Ritorno -11 sets ErroreFunzione True and replaces the
                            ' server message with the unspecified-error text, the procedure name
                            ' and [-11].
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select

                    End If

                End If

            End If

            ' As in the 300 variant, the caught failures above fall through to this Close.
            Connessione.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Crea o modifica un documento per una chiamata
    ''' </summary>
    ''' <param name="Server">Nome dell'istanza del SQL server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">Identificativo universale dell'organizzazione</param>
    ''' <param name="AnnoRiferimento">Anno al quale la chiamata fa riferimento</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="SIDDocumento">Identificativo universale del documento</param>
    ''' <param name="NomeDocumento">Nome del documento</param>
    Friend Sub SPDocumentoChiamataCreaOModifica303(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal AnnoRiferimento As Short, _
                                                ByVal NumeroChiamata As Integer, _
                                                ByVal SIDDocumento As Guid, _
                                                ByVal NomeDocumento As String, _
                                                ByVal IsLink As Boolean, _
                                                ByVal ImageDocumento As Byte())
        ' Same parameters and flow as the 302 variant; only the translation of the result code
        ' differs, because it is delegated to StringaDescrizioneErrore30.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim ConnessioneFallita As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ConnessioneFallita = True
            StringaErrore = ex.Message
        End Try

        If ConnessioneFallita = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando)
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure call, for the same single-reader
                    ' reason as in the other variants.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The output message parameter is declared exactly as in the 302 variant, so
                    ' the same procedure signature serves both.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink

                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

                    Try
                        ' Failure handling matches the other variants: code 1001 plus the
                        ' exception text, with both output parameters left unread.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        ' As in the 302 variant, a DBNull message becomes an empty string instead
                        ' of an error.
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2 the server message is kept. Any other code, success
                        ' included, is cast to CodiciErrore30 and replaced by the text
                        ' StringaDescrizioneErrore30 returns for this procedure. CType to an enum
                        ' succeeds even for a value the enum does not define, so every code
                        ' reaches the function. Example: @Ritorno 1 gives ErroreFunzione False and
                        ' the text for code 1, while -1 gives ErroreFunzione True and keeps the
                        ' server text.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' As in the other variants, the connection is closed after the caught failures as well
            ' as after success.
            Connessione.Close()

        Else

            ' A failed Open ends here with NumeroErrore 0 and the Open exception text in
            ' StringaErrore.
            ErroreFunzione = True

        End If

    End Sub

#End Region
End Class

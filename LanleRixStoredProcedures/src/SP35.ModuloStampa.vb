' Runs four SQL Server stored procedures that delete, or create or modify, a print form and its
' pages, each Sub opening its own connection and following the same fixed sequence. Each Sub looks
' up the procedure name through Schema_internal and opens a connection built by
' StringaConnessione. It then confirms through sysobjects that the procedure exists under dbo,
' builds a StoredProcedure command with the @Ritorno and @StringaErrore output parameters plus its
' own arguments, and executes it. Results are left in class-level fields shared by all four Subs
' (ErroreFunzione_internal, NumeroErrore_internal, StringaErrore_internal), so a caller must read
' them after each call and before the next call overwrites them; only
' SPModuloStampaPaginaCreaOModifica350 also hands a value back through a ByRef argument. Every
' step runs only while ErroreFunzione_internal is still False, so the first failure skips the rest
' and its message is what remains in StringaErrore_internal.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.Schema35
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

#Region "Dichiarazione Variabili rentador"

#End Region


#Region "Stored Procedures Public: MODULO_STAMPA_PAGINA"

    ''' <summary>
    ''' Elimina una pagine del modulo di stampa
    ''' </summary>
    Friend Sub SPModuloStampaPaginaElimina350(NomeServer As String, _
                                              NomeDataBase As String, _
                                              SwTestaDirittiEsecuzione As Boolean, _
                                              SIDOrganizzazione As Guid, _
                                              SIDModuloStampa As Guid, _
                                              SIDPagina As Guid)

        ' The procedure name comes from the schema table keyed by a CodiceOggetto35 value and is
        ' reused three times below: for the existence check, as the command text and for the error
        ' description lookup. This keeps the three consistent.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModuloStampaPaginaElimina).NomeOggetto
        ' The error fields are shared with the other Subs of the class, so they are reset first. A
        ' True flag left by an earlier call would otherwise make every gated step below skip.
        ErroreFunzione_internal = False
        ' NumeroErrore stays 0 when the call fails before the procedure runs (connection,
        ' existence check, command creation). It becomes 1001 when execution throws, and otherwise
        ' is taken from @Ritorno or set to -1.
        NumeroErrore_internal = 0

        ' The connection is local to this call; nothing of it is kept in the class after the Sub
        ' ends.
        Dim oConn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try

            ' If Open throws (server unreachable, database missing, login refused), only the flag
            ' and the exception text are set. The whole block below is then skipped, including the
            ' Close, since nothing was opened.
            oConn.Open()

        Catch e As Exception

            ' Sottolineo l`errore critico
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message

        End Try

        If Not ErroreFunzione_internal Then

            ' Checks that the procedure exists before calling it. object_id returns NULL for an
            ' unknown name, so the query yields a row only when an object with that dbo name is
            ' present.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Dim oCmd As New SqlCommand(StringaSQL_internal, oConn)
            ' The name goes in as a query parameter, not spliced into the SQL text. The brackets
            ' make object_id read it as one identifier in the dbo schema.
            oCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            '            ***** APERTURA DEL CURSORE
            Try

                ' The reader is held in the class field TabellaSQL_internal. It must be closed
                ' before this connection runs another command, because a SqlConnection without
                ' MARS allows only one open reader.
                TabellaSQL_internal = oCmd.ExecuteReader()

            Catch e As Exception

                ' Sottolineo l`errore critico
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message

            End Try

            If Not ErroreFunzione_internal Then

                '                ***** LETTURA TABELLA VALIDI
                With TabellaSQL_internal

                    ' Only the presence of a row matters; no column is read. When the procedure is
                    ' missing, the text comes from the resource
                    ' Procedura_non_disponibile_per_questa_versione and NumeroErrore stays 0.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ' Sottolineo l`errore critico
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed on both branches, so the same connection is free to
                    ' execute the stored procedure next; with the reader still open,
                    ' ExecuteNonQuery would throw.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then

                '        ***** INIZIALIZZAZIONE DELL'OGGETTO COMMAND

                Try

                    ' oCmd is reused: the existence-check command is replaced by one whose text is
                    ' only the procedure name. CommandType.StoredProcedure makes SqlClient send
                    ' the parameters to the procedure by name.
                    oCmd = New SqlCommand(NomeComando_internal, oConn)
                    oCmd.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message

                End Try

            End If

            If Not ErroreFunzione_internal Then

                ' dim e` la definizione del parametro
                ' direction specifica la direzione

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '    @Ritorno				INT								= 0	OUTPUT	,
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' Parameters are bound by name, so the order of the Add calls does not matter.
                ' @Ritorno carries the procedure's result code back, and its sign decides success
                ' further down.
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@StringaErrore			NVARCHAR(4000)					= ''	OUTPUT	,
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The Size is required because SqlClient rejects a variable-length output
                ' parameter whose size is 0. 4000 matches the NVARCHAR(4000) declared by the
                ' procedure, so the longest message it can return fits.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SwTestaDirittiEsecuzione 	BIT								= 1			,
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The caller's flag is always sent, so the procedure's own default of 1 for this
                ' parameter never comes into play from this code.
                oCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDOrganizzazione	 		UNIQUEIDENTIFIER									,
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDModuloStampa		 	UNIQUEIDENTIFIER									,
                NomeParametroSQL_internal = "@SIDModuloStampa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDModuloStampa
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @SIDPagina              UNIQUEIDENTIFIER        ,
                NomeParametroSQL_internal = "@SIDPagina"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The page is identified together with its organization and form; all three Guids
                ' are passed unchanged.
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDPagina
                ' Parametro di sola lettura

            End If

            If Not ErroreFunzione_internal Then

                '        ***** ESECUZIONE DELL'OGGETTO COMMAND

                Try

                    ' ExecuteNonQuery is enough because only output parameters are read back. An
                    ' error raised inside the procedure surfaces here as an exception:
                    ' NumeroErrore becomes 1001, the exception text is kept, and the decoding
                    ' below is skipped.
                    oCmd.ExecuteNonQuery()

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message

                End Try

                '        ***** DECODIFICA DEI PARAMETRI DI RITORNO
                If Not ErroreFunzione_internal Then

                    ' Analisi dell`errore di ritorno della stored procedure
                    Try

                        ' The output value arrives as Object; CInt throws when it cannot be
                        ' converted, for example on DBNull, and the catch then records -1.
                        NumeroErrore_internal = CInt(oCmd.Parameters.Item("@Ritorno").Value)

                    Catch e As Exception

                        ' This message does not survive: the @StringaErrore read just below
                        ' replaces it with the procedure's text, or with an empty string if that
                        ' read also fails.
                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message

                    End Try

                    Try

                        ' CStr throws on DBNull, so a NULL @StringaErrore leaves an empty string
                        ' rather than an exception.
                        StringaErrore_internal = CStr(oCmd.Parameters.Item("@StringaErrore").Value)

                    Catch e As Exception

                        StringaErrore_internal = ""

                    End Try

                    ' Only a positive code counts as success. For example, @Ritorno 1 gives
                    ' ErroreFunzione False, while 0, -1, -2 or any other negative value gives
                    ' True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code except -1 and -2, the procedure's text is replaced by the
                    ' description that StringaDescrizioneErrore35 finds for this procedure name
                    ' and the code cast to CodiciErrore35; this happens for success codes too.
                    ' With -1 or -2, the text read from @StringaErrore, or the empty string, is
                    ' kept.
                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then

                        ' La variabile NomeComando e` valorizzata a livello generale della stored procedure.
                        ' Permette di testare automaticamente il nome della stored procedure rispetto al 
                        ' sistema di variabili tabella.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                             CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' Chiusura della connessione
            oConn.Close()

        End If

    End Sub


    ''' <summary>
    ''' Crea o modifica una pagina del modulo di stampa
    ''' </summary>
    Friend Sub SPModuloStampaPaginaCreaOModifica350(NomeServer As String, _
                                                    NomeDataBase As String, _
                                                    SwTestaDirittiEsecuzione As Boolean, _
                                                    SIDOrganizzazione As Guid, _
                                                    SIDModuloStampa As Guid, _
                                                    ByRef SIDPagina As Guid, _
                                                    DescrizionePagina As String)

        ' Creates or updates one page of a form, using the same steps as
        ' SPModuloStampaPaginaElimina350. SIDPagina is passed in as @I_SIDPagina and replaced by
        ' the procedure's @O_SIDPagina when that is not NULL.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModuloStampaPaginaCreaOModifica).NomeOggetto

        ' The same shared error fields as in the other Subs are reset here, for the same reason: a
        ' flag left over from a previous call would block every gated step.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection is opened and checked exactly as in SPModuloStampaPaginaElimina350. Only
        ' the procedure name and the parameter list differ.
        Dim oConn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try

            ' An Open failure leaves SIDPagina untouched, because the ByRef assignment happens
            ' only after a successful execution.
            oConn.Open()

        Catch e As Exception

            ' Sottolineo l`errore critico
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message

        End Try

        If Not ErroreFunzione_internal Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Dim oCmd As New SqlCommand(StringaSQL_internal, oConn)
            ' The existence query uses the name just resolved for
            ' SPModuloStampaPaginaCreaOModifica, so a database without that procedure stops here.
            oCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            '            ***** APERTURA DEL CURSORE
            Try

                TabellaSQL_internal = oCmd.ExecuteReader()

            Catch e As Exception

                ' Sottolineo l`errore critico
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message

            End Try

            If Not ErroreFunzione_internal Then

                '                ***** LETTURA TABELLA VALIDI
                With TabellaSQL_internal

                    ' When no row is found, the command is never built, the resource message is
                    ' left in StringaErrore, and SIDPagina keeps the caller's value.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ' Sottolineo l`errore critico
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed before the stored-procedure command reuses the same
                    ' connection.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then

                '        ***** INIZIALIZZAZIONE DELL'OGGETTO COMMAND

                Try

                    oCmd = New SqlCommand(NomeComando_internal, oConn)
                    ' From here on the command text is only the procedure name; the parameters
                    ' below carry all the data.
                    oCmd.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message

                End Try

            End If

            If Not ErroreFunzione_internal Then

                ' dim e` la definizione del parametro
                ' direction specifica la direzione

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '    @Ritorno				INT								= 0	OUTPUT	,
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The result code is read back after execution; a positive value means success, as
                ' in the other Subs.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@StringaErrore			NVARCHAR(4000)					= ''	OUTPUT	,
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The same 4000 size as in the other Subs, needed for a variable-length output
                ' parameter.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SwTestaDirittiEsecuzione 	BIT								= 1			,
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDOrganizzazione	 		UNIQUEIDENTIFIER									,
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDModuloStampa		 	UNIQUEIDENTIFIER									,
                NomeParametroSQL_internal = "@SIDModuloStampa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDModuloStampa
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @I_SIDPagina            UNIQUEIDENTIFIER        ,
                NomeParametroSQL_internal = "@I_SIDPagina"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The Guid passed in by the caller is sent as input. The value the procedure
                ' settles on comes back separately through @O_SIDPagina, so input and output never
                ' share one parameter.
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDPagina

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @O_SIDPagina            UNIQUEIDENTIFIER        ,
                NomeParametroSQL_internal = "@O_SIDPagina"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The parameter is output-only, so no Value is set. UniqueIdentifier has a fixed
                ' length, so no Size is needed either.
                oCmd.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                ' Parametro di uscita

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @DescrizionePagina           VARCHAR              ,
                NomeParametroSQL_internal = "@DescrizionePagina"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is given; for an input parameter SqlClient takes the length from the
                ' string value that is sent.
                oCmd.Parameters(NomeParametroSQL_internal).Value = DescrizionePagina

            End If

            If Not ErroreFunzione_internal Then

                '        ***** ESECUZIONE DELL'OGGETTO COMMAND

                Try

                    ' As in the other Subs, an exception here sets NumeroErrore to 1001 and skips
                    ' every read below, including the one that would update SIDPagina.
                    oCmd.ExecuteNonQuery()

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message

                End Try

                '        ***** DECODIFICA DEI PARAMETRI DI RITORNO
                If Not ErroreFunzione_internal Then

                    ' Analisi dell`errore di ritorno della stored procedure
                    Try

                        ' A value that cannot be converted gives -1 here, but the SIDPagina read
                        ' below still runs, because each output read has its own Try.
                        NumeroErrore_internal = CInt(oCmd.Parameters.Item("@Ritorno").Value)

                    Catch e As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message

                    End Try
                    ' SIDPagina is ByRef. After an execution without exception it takes
                    ' @O_SIDPagina, even when @Ritorno reports an error. A NULL output value makes
                    ' the cast throw; SIDPagina then keeps the value passed in.
                    Try

                        SIDPagina = CType(oCmd.Parameters("@O_SIDPagina").Value, Guid)

                    Catch e As Exception

                    End Try

                    Try

                        ' This read runs after the SIDPagina read. Its outcome does not affect
                        ' SIDPagina, only the text left in StringaErrore.
                        StringaErrore_internal = CStr(oCmd.Parameters.Item("@StringaErrore").Value)

                    Catch e As Exception

                        StringaErrore_internal = ""

                    End Try

                    ' Success is judged only by @Ritorno. For example, @Ritorno 0 flags an error
                    ' even though SIDPagina may already have been replaced above.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' The lookup text replaces the procedure's own message, except for -1 and -2,
                    ' exactly as in SPModuloStampaPaginaElimina350.
                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then

                        ' La variabile NomeComando e` valorizzata a livello generale della stored procedure.
                        ' Permette di testare automaticamente il nome della stored procedure rispetto al 
                        ' sistema di variabili tabella.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                             CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' Chiusura della connessione
            oConn.Close()

        End If

    End Sub


#End Region


#Region "Stored Procedures Public: MODULO_STAMPA"

    ''' <summary>
    ''' Elimina un modulo di stampa
    ''' </summary>
    Friend Sub SPModuloStampaElimina350(NomeServer As String, _
                                        NomeDataBase As String, _
                                        SwTestaDirittiEsecuzione As Boolean, _
                                        SIDOrganizzazione As Guid, _
                                        SIDModuloStampa As Guid)

        ' The name resolved here is used for the existence check, the call itself and the
        ' description lookup for SPModuloStampaElimina.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModuloStampaElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A fresh connection is built for this call; none is shared with the page Subs.
        Dim oConn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try

            oConn.Open()

        Catch e As Exception

            ' Sottolineo l`errore critico
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message

        End Try

        If Not ErroreFunzione_internal Then

            ' The same sysobjects check as above; only the resolved procedure name differs.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Dim oCmd As New SqlCommand(StringaSQL_internal, oConn)
            oCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            '            ***** APERTURA DEL CURSORE
            Try

                TabellaSQL_internal = oCmd.ExecuteReader()

            Catch e As Exception

                ' Sottolineo l`errore critico
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message

            End Try

            If Not ErroreFunzione_internal Then

                '                ***** LETTURA TABELLA VALIDI
                With TabellaSQL_internal

                    ' A missing procedure stops the Sub here with the resource message and
                    ' NumeroErrore 0.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ' Sottolineo l`errore critico
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then

                '        ***** INIZIALIZZAZIONE DELL'OGGETTO COMMAND

                Try

                    ' The command is rebuilt for the stored procedure once the check reader has
                    ' been closed.
                    oCmd = New SqlCommand(NomeComando_internal, oConn)
                    oCmd.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message

                End Try

            End If

            If Not ErroreFunzione_internal Then

                ' dim e` la definizione del parametro
                ' direction specifica la direzione

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '    @Ritorno				INT								= 0	OUTPUT	,
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@StringaErrore			NVARCHAR(4000)					= ''	OUTPUT	,
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SwTestaDirittiEsecuzione 	BIT								= 1			,
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDOrganizzazione	 		UNIQUEIDENTIFIER									,
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDModuloStampa		 	UNIQUEIDENTIFIER									,
                NomeParametroSQL_internal = "@SIDModuloStampa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The form is identified only by organization and form Guid; unlike the page Subs,
                ' no page identifier is sent.
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDModuloStampa
                ' Parametro di sola lettura

            End If

            If Not ErroreFunzione_internal Then

                '        ***** ESECUZIONE DELL'OGGETTO COMMAND

                Try

                    ' A failure here gives NumeroErrore 1001 with the exception text, and the
                    ' output parameters are not read.
                    oCmd.ExecuteNonQuery()

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message

                End Try

                '        ***** DECODIFICA DEI PARAMETRI DI RITORNO
                If Not ErroreFunzione_internal Then

                    ' Analisi dell`errore di ritorno della stored procedure
                    Try

                        ' -1 here marks an unreadable result code, which later keeps the
                        ' procedure's own text instead of the lookup description.
                        NumeroErrore_internal = CInt(oCmd.Parameters.Item("@Ritorno").Value)

                    Catch e As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message

                    End Try

                    Try

                        StringaErrore_internal = CStr(oCmd.Parameters.Item("@StringaErrore").Value)

                    Catch e As Exception

                        StringaErrore_internal = ""

                    End Try

                    ' A positive code means success; zero or negative means failure.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Codes other than -1 and -2 get their description from
                    ' StringaDescrizioneErrore35 under the SPModuloStampaElimina name.
                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then

                        ' La variabile NomeComando e` valorizzata a livello generale della stored procedure.
                        ' Permette di testare automaticamente il nome della stored procedure rispetto al 
                        ' sistema di variabili tabella.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                             CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' Chiusura della connessione
            oConn.Close()

        End If

    End Sub


    ''' <summary>
    ''' Crea o modifica un modulo di stampa
    ''' </summary>
    Friend Sub SPModuloStampaCreaOModifica350(NomeServer As String, _
                                              NomeDataBase As String, _
                                              SwTestaDirittiEsecuzione As Boolean, _
                                              SIDOrganizzazione As Guid, _
                                              SIDModuloStampa As Guid, _
                                              DescrizioneModuloStampa As String, _
                                              TipoModulo As Int16, _
                                              PaginaWidth As Integer, _
                                              PaginaHeight As Integer)

        ' The name is resolved for SPModuloStampaCreaOModifica and reused for the existence check
        ' and the description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPModuloStampaCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        ' Both fields are reset so that no error from an earlier call on this class blocks the
        ' steps below.
        NumeroErrore_internal = 0

        Dim oConn As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try

            ' An Open failure sets the flag and message; no command is built and no form data is
            ' sent.
            oConn.Open()

        Catch e As Exception

            ' Sottolineo l`errore critico
            ErroreFunzione_internal = True
            StringaErrore_internal = e.Message

        End Try

        If Not ErroreFunzione_internal Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Dim oCmd As New SqlCommand(StringaSQL_internal, oConn)
            ' The procedure name is checked under dbo before any of the form values are bound.
            oCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            '            ***** APERTURA DEL CURSORE
            Try

                TabellaSQL_internal = oCmd.ExecuteReader()

            Catch e As Exception

                ' Sottolineo l`errore critico
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message

            End Try

            If Not ErroreFunzione_internal Then

                '                ***** LETTURA TABELLA VALIDI
                With TabellaSQL_internal

                    ' Without a matching row, the Sub stops with the resource message and the form
                    ' is neither created nor modified.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ' Sottolineo l`errore critico
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed so the same connection can execute the procedure that
                    ' follows.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then

                '        ***** INIZIALIZZAZIONE DELL'OGGETTO COMMAND

                Try

                    ' The same replacement of oCmd as in the other Subs; all data from here on
                    ' travels as named parameters.
                    oCmd = New SqlCommand(NomeComando_internal, oConn)
                    oCmd.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message

                End Try

            End If

            If Not ErroreFunzione_internal Then

                ' dim e` la definizione del parametro
                ' direction specifica la direzione

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '    @Ritorno				INT								= 0	OUTPUT	,
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@StringaErrore			NVARCHAR(4000)					= ''	OUTPUT	,
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' The same 4000-character output buffer for the procedure's message.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SwTestaDirittiEsecuzione 	BIT								= 1			,
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDOrganizzazione	 		UNIQUEIDENTIFIER									,
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '	@SIDModuloStampa		 	UNIQUEIDENTIFIER								=  0	,
                NomeParametroSQL_internal = "@SIDModuloStampa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The header above shows a default of 0 for this parameter, but the caller's Guid
                ' is always sent, so that default never applies from this code.
                oCmd.Parameters(NomeParametroSQL_internal).Value = SIDModuloStampa
                ' Parametro di sola lettura

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @DescrizioneModuloStampa           VARCHAR              ,
                NomeParametroSQL_internal = "@DescrizioneModuloStampa"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is set; SqlClient takes the input length from the description string.
                oCmd.Parameters(NomeParametroSQL_internal).Value = DescrizioneModuloStampa

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @TipoModulo           SMALLINT              ,
                NomeParametroSQL_internal = "@TipoModulo"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' TipoModulo is Int16 and SMALLINT has the same range, from -32768 to 32767, so
                ' every value the caller can pass fits.
                oCmd.Parameters(NomeParametroSQL_internal).Value = TipoModulo


                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @PaginaWidth           INT              ,
                NomeParametroSQL_internal = "@PaginaWidth"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Width and height are Integer values bound to INT, whose range is the same, and
                ' are passed through unchanged.
                oCmd.Parameters(NomeParametroSQL_internal).Value = PaginaWidth

                ' PARAMETRO SPECIFICO DELLA PROCEDURA
                '   @PaginaHeight           INT              ,
                NomeParametroSQL_internal = "@PaginaHeight"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = oCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Page height follows the same rule as the width: the caller's value is sent as it
                ' is.
                oCmd.Parameters(NomeParametroSQL_internal).Value = PaginaHeight


            End If

            If Not ErroreFunzione_internal Then

                '        ***** ESECUZIONE DELL'OGGETTO COMMAND

                Try

                    ' As in the other Subs, an exception gives NumeroErrore 1001 and the exception
                    ' text, and decoding is skipped.
                    oCmd.ExecuteNonQuery()

                Catch e As Exception

                    ' Sottolineo l`errore critico
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = e.Message

                End Try

                '        ***** DECODIFICA DEI PARAMETRI DI RITORNO
                If Not ErroreFunzione_internal Then

                    ' Analisi dell`errore di ritorno della stored procedure
                    Try

                        ' A DBNull or otherwise unconvertible result gives -1, and the procedure's
                        ' @StringaErrore text is then kept unchanged.
                        NumeroErrore_internal = CInt(oCmd.Parameters.Item("@Ritorno").Value)

                    Catch e As Exception

                        NumeroErrore_internal = -1
                        StringaErrore_internal = e.Message

                    End Try

                    Try

                        StringaErrore_internal = CStr(oCmd.Parameters.Item("@StringaErrore").Value)

                    Catch e As Exception

                        StringaErrore_internal = ""

                    End Try

                    ' For example, @Ritorno 2 leaves ErroreFunzione False, while @Ritorno -5 sets
                    ' it True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Except for -1 and -2, the final text comes from StringaDescrizioneErrore35
                    ' for SPModuloStampaCreaOModifica and the returned code.
                    If NumeroErrore_internal <> -1 And _
                       NumeroErrore_internal <> -2 Then

                        ' La variabile NomeComando e` valorizzata a livello generale della stored procedure.
                        ' Permette di testare automaticamente il nome della stored procedure rispetto al 
                        ' sistema di variabili tabella.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                             CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

            ' Chiusura della connessione
            oConn.Close()

        End If

    End Sub

#End Region


End Class

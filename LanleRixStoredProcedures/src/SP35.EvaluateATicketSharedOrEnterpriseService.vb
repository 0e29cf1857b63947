' Records an evaluation, a rating byte plus note text, for a ticket by calling a SQL Server stored
' procedure. Each of the three methods calls its own procedure, whose name is looked up in
' Schema_internal from a CodiceOggetto35 member. All three run the same sequence: open a
' connection, confirm through sysobjects that the procedure exists in the dbo schema, bind two
' output and seven input parameters, execute, then turn the returned code into
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Nothing is returned
' directly, so callers must read those fields after each call. The methods also write the shared
' fields NomeComando_internal, StringaSQL_internal, TabellaSQL_internal and the parameter scratch
' fields, so two calls running at once on one instance would overwrite each other's state.
Imports LanleRix.Organigramma.VB
Imports LanleRix.ToolKit.VB
Imports LanleRix.Versioni.VB

Partial Public Class SP35


#Region "Dichiarazione Variabili"

#End Region


#Region "SPEvaluateATicketSharedWithMe350"

    ''' <summary>
    ''' Calls the procedure registered under SPEvaluateATicketSharedWithMe and passes the
    ''' identifiers, reference year, ticket number, rating and notes through unchanged; the outcome
    ''' is left only in the three error fields.
    ''' </summary>
    Friend Sub SPEvaluateATicketSharedWithMe350(ByVal NomeServer As String,
                                      ByVal NomeDataBase As String,
                                      ByVal SwTestaDirittiEsecuzione As Boolean,
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDTipoChiamata As Guid,
                                      ByVal AnnoRiferimento As System.Int16,
                                      ByVal NumeroChiamata As Integer,
                                      ByVal Valutazione As Byte,
                                      ByVal NoteValutazione As String)


        ' The resolved name is used three times: in the existence check, as the stored procedure
        ' command text, and as the key for the error description lookup. It must therefore be the
        ' bare procedure name, because the check wraps it in brackets itself.
        Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketSharedWithMe).NomeOggetto


        'INIZIALIZZO IL PARAMETRO DI RITORNO PER DIRE CHE NON CI SONO STATI ERRORI

        Me.ErroreFunzione_internal = False
        ' Only the flag and the number are reset here; every path below overwrites
        ' StringaErrore_internal at least once, starting with the open attempt or the existence
        ' check.
        Me.NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the server and database names; one
        ' connection serves both the existence query and the procedure call.
        Dim SQLConnessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'PROVO AD APRIRE LA CONNESSIONE

        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ' On a failed open the method leaves at once with the exception text, and
            ' NumeroErrore_internal stays 0, the same number left when the procedure is missing.
            ' The connection never opened, so skipping the final Close is harmless.
            Me.ErroreFunzione_internal = True
            Me.StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        Dim SQLComandoSQL As System.Data.SqlClient.SqlCommand

        'CREO IL COMANDO PER VERIFICARE SE L'OGGETTO ESISTE
        Me.StringaSQL_internal = "Select * from Sysobjects"
        ' object_id yields NULL when no object has the given name, so the WHERE clause then
        ' matches no row.
        Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        SQLComandoSQL = New System.Data.SqlClient.SqlCommand(Me.StringaSQL_internal, SQLConnessione)
        ' The name becomes [dbo].[name], so only the dbo schema is searched; the parameter is
        ' declared as NVarChar with length 776.
        SQLComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Me.NomeComando_internal & "]"

        Try
            ' The reader is only tested with HasRows; none of the returned columns is read.
            Me.TabellaSQL_internal = SQLComandoSQL.ExecuteReader()
        Catch ex As Exception
            Me.ErroreFunzione_internal = True
            Me.StringaErrore_internal = ex.Message
        End Try

        'ESEGUO IL COMANDO E VERIFICO SE L'OGGETTO ESISTE (SE ESISTE LA TABELLA CONTERRA' UNA RIGA)

        If Me.ErroreFunzione_internal = False Then
            With Me.TabellaSQL_internal
                ' A row means the procedure exists in this database. With no row, the method stops
                ' with the resource message instead of letting the later call fail at execution.
                If .HasRows Then
                    Me.StringaErrore_internal = ""
                    Me.ErroreFunzione_internal = False
                Else
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed before the next command runs, because a
                ' SqlConnection without multiple active result sets rejects a new command while a
                ' reader is still open on it.
                .Close()
            End With
        End If

        'SE IL COMANDO O' STATO ESEGUITO CORRETTAMENTE IL PARAMETRO "EROREFUNZIONE" DEVE ESSERE = A FALSO.

        'ESEGUO L'EFFETTIVA ESECUZIONE DELL'ISTRUZIONE

        If Me.ErroreFunzione_internal = False Then

            'CREO IL COMANDO SQL

            Try
                ' The command variable is reused; this time the text is just the procedure name,
                ' and CommandType.StoredProcedure makes SqlClient call it by name with the bound
                ' parameters.
                SQLComandoSQL = New System.Data.SqlClient.SqlCommand(Me.NomeComando_internal, SQLConnessione)
                SQLComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try


            'SE NON CI SONO STATI ERRORI IMPOSTO I PARAMETRI E ESEGUO IL COMANDO

            If Me.ErroreFunzione_internal = False Then

                '@Ritorno
                Me.NomeParametroSQL_internal = "@Ritorno"
                Me.TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno carries the procedure's result code. Its value 0 is only a starting
                ' value, because an Output parameter receives whatever the procedure assigns.
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                Me.ParametroSQL_internal.Value = 0
                Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                '@StringaErrore
                Me.NomeParametroSQL_internal = "@StringaErrore"
                Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit size. 4000 is the largest
                ' non-max NVarChar length, so any longer text coming back from the procedure is
                ' cut to 4000 characters.
                Me.ParametroSQL_internal.Size = 4000
                Me.ParametroSQL_internal.Value = ""
                Me.ParametroSQL_internal.Direction = ParameterDirection.Output


                '@SwTestaDirittiEsecuzione
                Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                Me.TipoParametroSQL_internal = SqlDbType.Bit
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                ' Input values are set through the collection indexer by name, while the output
                ' parameters above were configured through ParametroSQL_internal; both reach the
                ' parameter just added.
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '@SIDOrganizzazione
                Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                '@SIDTipoChiamata
                Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata


                '@AnnoRiferimento
                Me.NomeParametroSQL_internal = "@AnnoRiferimento"
                Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                ' The Int16 argument matches SmallInt, so any year value the caller can pass fits
                ' the parameter type.
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                '@NumeroChiamata
                Me.NomeParametroSQL_internal = "@NumeroChiamata"
                Me.TipoParametroSQL_internal = SqlDbType.Int
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                '@Valutazione
                Me.NomeParametroSQL_internal = "@Valutazione"
                Me.TipoParametroSQL_internal = SqlDbType.TinyInt
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                ' Byte matches TinyInt, so any rating from 0 to 255 passes through; nothing in
                ' this method checks a narrower range.
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = Valutazione

                '@NoteValutazione
                Me.NomeParametroSQL_internal = "@NoteValutazione"
                Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                ' No size is given, so SqlClient infers the length from the string; this code does
                ' not turn a Nothing value into DBNull.
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteValutazione

                'ESEGUO IL COMANDO SQL
                Try
                    ' Errors the server raises arrive here as exceptions and are recorded as code
                    ' 1001 with the exception text. The flag is now True, so the output-reading
                    ' block below is skipped and that text stays as the final message.
                    SQLComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    'SI E' VERIFICATO UN ERRORE NELLA "Execute"
                    Me.ErroreFunzione_internal = True
                    Me.NumeroErrore_internal = 1001
                    Me.StringaErrore_internal = ex.Message
                End Try

                'RECUPERO I VALORI RESTITUITI DAL COMANDO

                If Me.ErroreFunzione_internal = False Then

                    '@Ritorno
                    Try
                        ' CInt throws if the returned value is DBNull or cannot be converted; the
                        ' code then becomes -1, which the checks below treat as a failure.
                        Me.NumeroErrore_internal = CInt(SQLComandoSQL.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        Me.NumeroErrore_internal = -1
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    '@StringaErrore
                    Try
                        ' This read runs after the one above, so its result replaces any exception
                        ' text set there. A DBNull output makes CStr throw, which leaves an empty
                        ' string.
                        Me.StringaErrore_internal = CStr(SQLComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        Me.StringaErrore_internal = ""
                    End Try


                    'ASSEGNO LO STATO DI ERRORE NELL'ESECUZIONE DELLA FUNZIONE
                    If Me.NumeroErrore_internal > 0 Then
                        ' Only a positive code counts as success. For example, @Ritorno 5 leaves
                        ' ErroreFunzione_internal False, while 0, -1 or -2 set it True.
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                    End If

                    'VERIFICO IL TIPO DI ERRORE
                    If Me.NumeroErrore_internal <> -1 And
                        Me.NumeroErrore_internal <> -2 Then
                        ' Every code other than -1 and -2, including positive codes, gets its
                        ' message from StringaDescrizioneErrore35, looked up by procedure name and
                        ' code. For -1 and -2 the @StringaErrore text, or the empty fallback, is
                        ' kept. For example, code 3 is looked up, while -2 keeps the procedure's
                        ' own string.
                        Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, Me.NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        'CHIUDO LA CONNESSIONE AL DATABASE
        SQLConnessione.Close()

    End Sub

#End Region


#Region "SPEvaluateATicketOnAnEnterpriseServiceImConnectedWith350"

    ''' <summary>
    ''' Runs the same sequence as the method above, with the procedure resolved from
    ''' CodiceOggetto35.SPEvaluateATicketOnAnEnterpriseServiceImConnectedWith; the flow and the
    ''' error mapping are duplicated, so a change to either has to be repeated in each of the three
    ''' methods.
    ''' </summary>
    Friend Sub SPEvaluateATicketOnAnEnterpriseServiceImConnectedWith350(ByVal NomeServer As String,
                                      ByVal NomeDataBase As String,
                                      ByVal SwTestaDirittiEsecuzione As Boolean,
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDTipoChiamata As Guid,
                                      ByVal AnnoRiferimento As System.Int16,
                                      ByVal NumeroChiamata As Integer,
                                      ByVal Valutazione As Byte,
                                      ByVal NoteValutazione As String)


        ' This name feeds the existence check, the stored procedure command and the error
        ' description lookup, so a wrong registry entry shows up as the resource message about the
        ' procedure being unavailable.
        Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAnEnterpriseServiceImConnectedWith).NomeOggetto


        'INIZIALIZZO IL PARAMETRO DI RITORNO PER DIRE CHE NON CI SONO STATI ERRORI

        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        Dim SQLConnessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'PROVO AD APRIRE LA CONNESSIONE

        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Me.ErroreFunzione_internal = True
            Me.StringaErrore_internal = ex.Message
            ' An open failure ends the method here with NumeroErrore_internal 0 and the exception
            ' text; there is no opened connection to close.
            Exit Sub
        End Try

        Dim SQLComandoSQL As System.Data.SqlClient.SqlCommand

        'CREO IL COMANDO PER VERIFICARE SE L'OGGETTO ESISTE
        Me.StringaSQL_internal = "Select * from Sysobjects"
        Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        SQLComandoSQL = New System.Data.SqlClient.SqlCommand(Me.StringaSQL_internal, SQLConnessione)
        ' The bracketed [dbo].[name] form limits the lookup to the dbo schema, so a procedure
        ' created under another schema counts as missing.
        SQLComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Me.NomeComando_internal & "]"

        Try
            Me.TabellaSQL_internal = SQLComandoSQL.ExecuteReader()
        Catch ex As Exception
            Me.ErroreFunzione_internal = True
            Me.StringaErrore_internal = ex.Message
        End Try

        'ESEGUO IL COMANDO E VERIFICO SE L'OGGETTO ESISTE (SE ESISTE LA TABELLA CONTERRA' UNA RIGA)

        If Me.ErroreFunzione_internal = False Then
            With Me.TabellaSQL_internal
                If .HasRows Then
                    Me.StringaErrore_internal = ""
                    Me.ErroreFunzione_internal = False
                Else
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the stored procedure command;
                ' leaving it open would make the next execution throw on a connection without
                ' multiple active result sets.
                .Close()
            End With
        End If

        'SE IL COMANDO O' STATO ESEGUITO CORRETTAMENTE IL PARAMETRO "EROREFUNZIONE" DEVE ESSERE = A FALSO.

        'ESEGUO L'EFFETTIVA ESECUZIONE DELL'ISTRUZIONE

        If Me.ErroreFunzione_internal = False Then

            'CREO IL COMANDO SQL

            Try
                SQLComandoSQL = New System.Data.SqlClient.SqlCommand(Me.NomeComando_internal, SQLConnessione)
                SQLComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try


            'SE NON CI SONO STATI ERRORI IMPOSTO I PARAMETRI E ESEGUO IL COMANDO

            If Me.ErroreFunzione_internal = False Then

                '@Ritorno
                Me.NomeParametroSQL_internal = "@Ritorno"
                Me.TipoParametroSQL_internal = SqlDbType.Int
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                ' The 0 placed in @Ritorno before execution is not what the caller sees; after a
                ' successful call it holds the value the procedure assigned.
                Me.ParametroSQL_internal.Value = 0
                Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                '@StringaErrore
                Me.NomeParametroSQL_internal = "@StringaErrore"
                Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                Me.ParametroSQL_internal.Size = 4000
                ' Without this size the output NVarChar parameter would be rejected at execution;
                ' 4000 also caps how much of the procedure's message comes back.
                Me.ParametroSQL_internal.Value = ""
                Me.ParametroSQL_internal.Direction = ParameterDirection.Output


                '@SwTestaDirittiEsecuzione
                Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                Me.TipoParametroSQL_internal = SqlDbType.Bit
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '@SIDOrganizzazione
                Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                '@SIDTipoChiamata
                Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata


                '@AnnoRiferimento
                Me.NomeParametroSQL_internal = "@AnnoRiferimento"
                Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                '@NumeroChiamata
                Me.NomeParametroSQL_internal = "@NumeroChiamata"
                Me.TipoParametroSQL_internal = SqlDbType.Int
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                '@Valutazione
                Me.NomeParametroSQL_internal = "@Valutazione"
                Me.TipoParametroSQL_internal = SqlDbType.TinyInt
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = Valutazione

                '@NoteValutazione
                Me.NomeParametroSQL_internal = "@NoteValutazione"
                Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteValutazione

                'ESEGUO IL COMANDO SQL
                Try
                    ' On an exception the code is fixed at 1001 and the retrieval block is
                    ' skipped, so neither output parameter is read on this path.
                    SQLComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    'SI E' VERIFICATO UN ERRORE NELLA "Execute"
                    Me.ErroreFunzione_internal = True
                    Me.NumeroErrore_internal = 1001
                    Me.StringaErrore_internal = ex.Message
                End Try

                'RECUPERO I VALORI RESTITUITI DAL COMANDO

                If Me.ErroreFunzione_internal = False Then

                    '@Ritorno
                    Try
                        ' A DBNull or unconvertible @Ritorno turns into -1 with the exception
                        ' text, though the @StringaErrore read that follows replaces that text.
                        Me.NumeroErrore_internal = CInt(SQLComandoSQL.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        Me.NumeroErrore_internal = -1
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    '@StringaErrore
                    Try
                        Me.StringaErrore_internal = CStr(SQLComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        Me.StringaErrore_internal = ""
                    End Try


                    'ASSEGNO LO STATO DI ERRORE NELL'ESECUZIONE DELLA FUNZIONE
                    If Me.NumeroErrore_internal > 0 Then
                        ' A return code of 1 or more means success; zero and every negative code,
                        ' including -1 from a failed conversion, mean failure.
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                    End If

                    'VERIFICO IL TIPO DI ERRORE
                    If Me.NumeroErrore_internal <> -1 And
                        Me.NumeroErrore_internal <> -2 Then
                        ' Apart from -1 and -2, the final message is rebuilt from the procedure
                        ' name and code, so text the procedure put in @StringaErrore is discarded
                        ' even on success.
                        Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, Me.NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        'CHIUDO LA CONNESSIONE AL DATABASE
        SQLConnessione.Close()

    End Sub

#End Region


#Region "SPEvaluateATicketOnAnEnterpriseServiceIOwn350"

    ''' <summary>
    ''' Identical in flow to the other two methods; only the procedure looked up through
    ''' CodiceOggetto35.SPEvaluateATicketOnAnEnterpriseServiceIOwn differs, and the caller reads the
    ''' outcome from the same three fields.
    ''' </summary>
    Friend Sub SPEvaluateATicketOnAnEnterpriseServiceIOwn350(ByVal NomeServer As String,
                                      ByVal NomeDataBase As String,
                                      ByVal SwTestaDirittiEsecuzione As Boolean,
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDTipoChiamata As Guid,
                                      ByVal AnnoRiferimento As System.Int16,
                                      ByVal NumeroChiamata As Integer,
                                      ByVal Valutazione As Byte,
                                      ByVal NoteValutazione As String)


        ' NomeComando_internal keeps this name after the call returns, since the field is only
        ' overwritten when another method runs.
        Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAnEnterpriseServiceIOwn).NomeOggetto


        'INIZIALIZZO IL PARAMETRO DI RITORNO PER DIRE CHE NON CI SONO STATI ERRORI

        Me.ErroreFunzione_internal = False
        Me.NumeroErrore_internal = 0

        Dim SQLConnessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'PROVO AD APRIRE LA CONNESSIONE

        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Me.ErroreFunzione_internal = True
            Me.StringaErrore_internal = ex.Message
            ' Leaving here skips both the existence check and the final Close; the flag is True
            ' and the message is the exception text from Open.
            Exit Sub
        End Try

        Dim SQLComandoSQL As System.Data.SqlClient.SqlCommand

        'CREO IL COMANDO PER VERIFICARE SE L'OGGETTO ESISTE
        Me.StringaSQL_internal = "Select * from Sysobjects"
        Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        SQLComandoSQL = New System.Data.SqlClient.SqlCommand(Me.StringaSQL_internal, SQLConnessione)
        SQLComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Me.NomeComando_internal & "]"

        Try
            ' If this query throws, the flag is set and every later block is skipped, so the
            ' method goes straight to closing the connection with the exception text as its
            ' message.
            Me.TabellaSQL_internal = SQLComandoSQL.ExecuteReader()
        Catch ex As Exception
            Me.ErroreFunzione_internal = True
            Me.StringaErrore_internal = ex.Message
        End Try

        'ESEGUO IL COMANDO E VERIFICO SE L'OGGETTO ESISTE (SE ESISTE LA TABELLA CONTERRA' UNA RIGA)

        If Me.ErroreFunzione_internal = False Then
            With Me.TabellaSQL_internal
                If .HasRows Then
                    Me.StringaErrore_internal = ""
                    Me.ErroreFunzione_internal = False
                Else
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed whether or not a row was found, so the connection is free
                ' for the stored procedure call in the next block.
                .Close()
            End With
        End If

        'SE IL COMANDO O' STATO ESEGUITO CORRETTAMENTE IL PARAMETRO "EROREFUNZIONE" DEVE ESSERE = A FALSO.

        'ESEGUO L'EFFETTIVA ESECUZIONE DELL'ISTRUZIONE

        If Me.ErroreFunzione_internal = False Then

            'CREO IL COMANDO SQL

            Try
                SQLComandoSQL = New System.Data.SqlClient.SqlCommand(Me.NomeComando_internal, SQLConnessione)
                ' Creating the command and setting its type rarely throw, but any exception here
                ' sets the flag, and the parameter binding and execution below are skipped.
                SQLComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try


            'SE NON CI SONO STATI ERRORI IMPOSTO I PARAMETRI E ESEGUO IL COMANDO

            If Me.ErroreFunzione_internal = False Then

                '@Ritorno
                Me.NomeParametroSQL_internal = "@Ritorno"
                Me.TipoParametroSQL_internal = SqlDbType.Int
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                Me.ParametroSQL_internal.Value = 0
                Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                '@StringaErrore
                Me.NomeParametroSQL_internal = "@StringaErrore"
                Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                Me.ParametroSQL_internal.Size = 4000
                Me.ParametroSQL_internal.Value = ""
                ' The output message parameter starts as an empty string and gets whatever the
                ' procedure assigns, up to 4000 characters.
                Me.ParametroSQL_internal.Direction = ParameterDirection.Output


                '@SwTestaDirittiEsecuzione
                Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                Me.TipoParametroSQL_internal = SqlDbType.Bit
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                '@SIDOrganizzazione
                Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                '@SIDTipoChiamata
                Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata


                '@AnnoRiferimento
                Me.NomeParametroSQL_internal = "@AnnoRiferimento"
                Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                '@NumeroChiamata
                Me.NomeParametroSQL_internal = "@NumeroChiamata"
                Me.TipoParametroSQL_internal = SqlDbType.Int
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                '@Valutazione
                Me.NomeParametroSQL_internal = "@Valutazione"
                Me.TipoParametroSQL_internal = SqlDbType.TinyInt
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = Valutazione

                '@NoteValutazione
                Me.NomeParametroSQL_internal = "@NoteValutazione"
                Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                Me.ParametroSQL_internal = SQLComandoSQL.Parameters.Add(NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                ' Notes are passed as given with the length inferred from the string; empty text
                ' and long text reach the procedure unchanged.
                SQLComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteValutazione

                'ESEGUO IL COMANDO SQL
                Try
                    SQLComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    'SI E' VERIFICATO UN ERRORE NELLA "Execute"
                    Me.ErroreFunzione_internal = True
                    ' Code 1001 marks a failed execution; it is positive, yet the flag stays True
                    ' because the success mapping below runs only when execution succeeded.
                    Me.NumeroErrore_internal = 1001
                    Me.StringaErrore_internal = ex.Message
                End Try

                'RECUPERO I VALORI RESTITUITI DAL COMANDO

                If Me.ErroreFunzione_internal = False Then

                    '@Ritorno
                    Try
                        Me.NumeroErrore_internal = CInt(SQLComandoSQL.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        Me.NumeroErrore_internal = -1
                        Me.StringaErrore_internal = ex.Message
                    End Try

                    '@StringaErrore
                    Try
                        Me.StringaErrore_internal = CStr(SQLComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        ' An unreadable @StringaErrore leaves an empty message, which survives
                        ' only when the code is -1 or -2, because other codes get a looked-up
                        ' description.
                        Me.StringaErrore_internal = ""
                    End Try


                    'ASSEGNO LO STATO DI ERRORE NELL'ESECUZIONE DELLA FUNZIONE
                    If Me.NumeroErrore_internal > 0 Then
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                    End If

                    'VERIFICO IL TIPO DI ERRORE
                    If Me.NumeroErrore_internal <> -1 And
                        Me.NumeroErrore_internal <> -2 Then
                        ' For example, a return code of 7 yields StringaDescrizioneErrore35 for
                        ' this procedure and 7, while -1, from either the procedure or a failed
                        ' conversion, keeps the raw text.
                        Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, Me.NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        'CHIUDO LA CONNESSIONE AL DATABASE
        SQLConnessione.Close()

    End Sub

#End Region


End Class

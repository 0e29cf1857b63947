' Calls stored procedures that set a hardware-locked flag for an organization, delete the elements
' of a print-form page, and create one element on such a page. Every method follows the same
' sequence. It looks up the procedure name through Schema.OggettoDataBase, opens its own
' SqlConnection from StringaConnessione, checks sysobjects that the procedure exists, binds the
' parameters, runs ExecuteNonQuery, and turns the @Ritorno code into ErroreFunzione plus a message
' in StringaErrore. Nothing is returned, so callers read NomeComando, ErroreFunzione, NumeroErrore
' and StringaErrore afterwards; each call overwrites them. Methods ending in 300 pick the message
' with a local Select Case, while those ending in 303 also read an @StringaErrore output and use
' FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPOrganizzazioneModuloStampaHardwareModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampaHardware As System.Guid, ByVal ModuloStampaHardwareBloccato As Boolean)

		' Created and opened per call, and closed at the end of the branch that runs only when
		' Open succeeded.
		Dim ConnessioneSQL As SqlConnection
		' A VB Boolean starts False, so this becomes True only when Open throws.
		Dim ErroreConnessione As Boolean

        ' The name comes from the schema table rather than a literal, so the existence check, the
        ' call itself and the fallback message all use the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModuloStampaHardwareModifica).NomeOggetto
        ' Reset so that results from an earlier call on the same instance don't carry into this
        ' one.
        ErroreFunzione = False
        ' Only the execution and return-code steps assign this, so it stays 0 when the connection
        ' or the existence check fails.
        NumeroErrore = 0

		'----------------------------------------------
		' Connessione al database
		'----------------------------------------------
		ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
		' Open can throw for an unreachable server, a missing database or bad credentials; each
		' case is caught the same way.
		Try
			ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ' The exception text is kept for the caller; ErroreFunzione is raised later, in the
            ' Else at the bottom, not here.
            StringaErrore = ex.Message
        End Try

        ' Every database step below is nested in this branch, so a failed Open skips them all,
        ' including the Close.
        If ErroreConnessione = False Then

            '----------------------------------------------
            ' Verifica che il comando esista in questa versione
            '----------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' object_id turns a schema-qualified name into an id, or NULL when no such object
            ' exists, so this query yields a row only if the procedure is present in the connected
            ' database.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is wrapped in the dbo schema and brackets and passed as a parameter, not
            ' spliced into the query text.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
			Try
				' A failure here, such as missing permission on sysobjects, sets ErroreFunzione,
				' which skips both the HasRows test and the procedure call.
				TabellaSQL = ComandoSQL.ExecuteReader
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try

			If ErroreFunzione = False Then
				With TabellaSQL
					' Existence is decided from HasRows alone; no column of the returned row is
					' read.
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						' The version message tells the caller that this database lacks the
						' procedure, as opposed to the procedure having failed.
						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the next command runs on the same connection,
                    ' because SqlClient allows only one open reader per connection unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
            End If

            '----------------------------------------------
            ' Dataset Tabella
            '----------------------------------------------
            If ErroreFunzione = False Then
                Try
                    ' The same variable is reused for the procedure call; with CommandType
                    ' StoredProcedure, the text is taken as the procedure name and the parameters
                    ' are bound by name.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                '----------------------------------------------
                ' Preparazione parametri di output e input
                '----------------------------------------------
                If ErroreFunzione = False Then

                    'Parametro di ritorno della stored
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' Declared as Output rather than ReturnValue, so the procedure must expose an
                    ' output parameter named exactly @Ritorno, which is read back after execution.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro che indica la stringa di errore generata dalla stored
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Variable-length output parameters need an explicit Size; with 4000, the text
                    ' read back is at most 4000 characters.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Setting the value through the collection by name reaches the same parameter
                    ' object that was just added.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    'Parametro SIDModuloStampaHardware
                    NomeParametroSQL = "@SIDModuloStampaHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDModuloStampaHardware

                    'Parametro ModuloStampaHardwareBloccato
                    NomeParametroSQL = "@ModuloStampaHardwareBloccato"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' True is sent as bit 1 and False as bit 0.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ModuloStampaHardwareBloccato

                    '----------------------------------------------
                    ' Esecuzione della stored
                    '----------------------------------------------
                    Try
                        ' A SQL error raised inside the procedure, a timeout or a parameter
                        ' mismatch all land in this Catch. It sets NumeroErrore to 1001 and keeps
                        ' the exception text, and the return-code step below is then skipped, so
                        ' that text reaches the caller unchanged.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    '----------------------------------------------
                    ' Controllo parametro di ritorno
                    '----------------------------------------------
                    If ErroreFunzione = False Then

                        'Recupero del parametro di ritorno della stored
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        'Recupero della stringa di errore generato dalla stored
                        Try
                            ' CStr throws on DBNull, which is what the parameter holds when the
                            ' procedure leaves it NULL; the Catch then falls back to an empty
                            ' string.
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        'Operazioni da eseguire in caso di successo
                        If NumeroErrore > 0 Then
                            ' Only a strictly positive code counts as success. For example, a
                            ' return of 0 or of -1 sets ErroreFunzione to True.
                            ErroreFunzione = False

                            'Operazioni da eseguire in caso di errore
                        Else
                            ' An error code here is still passed on to the message lookup below,
                            ' so the caller gets text for it.
                            ErroreFunzione = True
                        End If

                        '----------------------------------------------
                        ' Ricerca messaggio corrispondente
                        '----------------------------------------------
                        If NumeroErrore <> CInt(CodiciErrore30.ErroreEsecuzione) And NumeroErrore <> CInt(CodiciErrore30.ErroreAggiornamento) Then
                            ' For every code other than ErroreEsecuzione and ErroreAggiornamento,
                            ' the procedure's text is replaced by the shared description for this
                            ' command and code. For those two, the text read from @StringaErrore
                            ' is kept, so the server-side detail survives. CType to the enum
                            ' accepts any integer, including values with no named member.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If
                End If
            End If

            '----------------------------------------------
            ' Chiusura connessione al database
            '----------------------------------------------
            ConnessioneSQL.Close()

        Else
            ' A failed Open ends here with ErroreFunzione True, NumeroErrore 0 and StringaErrore
            ' holding the exception text.
            ErroreFunzione = True
        End If

	End Sub

	Friend Sub SPModuloStampaPaginaEliminaElementi300(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As System.Guid, ByVal SIDPagina As System.Guid)

		Dim ConnessioneSQL As SqlConnection
		Dim ErroreConnessione As Boolean

        ' The same schema code is used by the 303 variant, so both methods call a procedure of the
        ' same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaEliminaElementi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        '----------------------------------------------
        ' Connessione al database
        '----------------------------------------------
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' Same connection handling as the other methods: the exception text is kept, and
            ' ErroreFunzione is raised at the bottom.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            '----------------------------------------------
            ' Verifica che il comando esista in questa versione
            '----------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' The query yields a row only when object_id finds the dbo-qualified procedure.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The bracketed dbo name must match how the procedure is actually stored, or the check
            ' reports it as unavailable even when it exists under another schema.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' If this query throws, ErroreFunzione is set and the HasRows test is skipped.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Clearing StringaErrore here means that a failure while building the command
                    ' leaves only that exception's text.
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

            '----------------------------------------------
            ' Dataset Tabella
            '----------------------------------------------
            If ErroreFunzione = False Then
                Try
                    ' Building the command seldom throws, but any failure here skips parameter
                    ' binding and execution while the connection is still closed below.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                '----------------------------------------------
                ' Preparazione parametri di output e input
                '----------------------------------------------
                If ErroreFunzione = False Then

                    'Parametro di ritorno della stored
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' This variant declares no @StringaErrore, so the procedure it targets must
                    ' not require one.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDModuloStampa
                    NomeParametroSQL = "@SIDModuloStampa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The two identifiers select the page within the print form whose elements are
                    ' removed.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                    'Parametro SIDPagina
                    NomeParametroSQL = "@SIDPagina"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDPagina

                    '----------------------------------------------
                    ' Esecuzione della stored
                    '----------------------------------------------
                    Try
                        ' On an exception, the Catch sets NumeroErrore to 1001 and the Select
                        ' below is skipped, so StringaErrore keeps the exception text.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        ' The exception message, not a resource string, is what the caller sees
                        ' for this path.
                        StringaErrore = ex.Message
                    End Try

                    '----------------------------------------------
                    ' Controllo parametro di ritorno
                    '----------------------------------------------
                    If ErroreFunzione = False Then

                        'Recupero del parametro di ritorno della stored
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        'Operazioni da eseguire in caso di successo
                        If NumeroErrore > 0 Then
                            ' As in the other methods, only a code greater than zero clears the
                            ' error flag; the message below is chosen independently of this flag.
                            ErroreFunzione = False

                        Else
                            'Operazioni da eseguire in caso di errore
                            ErroreFunzione = True
                        End If


                        '----------------------------------------------
                        ' Ricerca messaggio corrispondente
                        '----------------------------------------------
                        Select Case NumeroErrore
                            ' Every branch of this Select assigns StringaErrore, so even a success
                            ' leaves a non-empty message, and callers must test ErroreFunzione
                            ' rather than the message.
                            Case CInt(CodiciErrore30.OperazioneRiuscita)
                                StringaErrore = My.Resources.Oggetti_eliminati_correttamente
                            ' A generic execution failure reported by the procedure itself, as
                            ' opposed to an exception caught in this method.
                            Case CInt(CodiciErrore30.ErroreEsecuzione)
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' This code is specific to deletion: the procedure reports that it
                            ' could not reset the page's Z order.
                            Case CInt(CodiciErrore30.ErroreAzzeramentoOrdine)
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_azzeramento_dell_ordine_Z_nella_pagina_specificata
                            ' The procedure can refuse the operation under the license check and
                            ' report it with this code.
                            Case CInt(CodiciErrore30.ErroreLicenza)
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any code not listed, including 0 or a negative value that matches no
                            ' named case, falls through to the generic message.
                            Case Else
                                ' The command name and raw code are appended for diagnosis. For
                                ' example, with command P and an unlisted code of 7, the text is
                                ' the unspecified-error resource followed by " (P [7])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            '----------------------------------------------
            ' Chiusura connessione al database
            '----------------------------------------------
            ConnessioneSQL.Close()

        Else
            ' The connection failed, so nothing was run and the exception text set earlier is left
            ' in StringaErrore.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPModuloStampaPaginaEliminaElementi303(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As System.Guid, ByVal SIDPagina As System.Guid)

		Dim ConnessioneSQL As SqlConnection
		Dim ErroreConnessione As Boolean

        ' Resolves to the same procedure name as the 300 variant, so which of the two methods is
        ' called decides only whether @StringaErrore is bound.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaEliminaElementi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

		'----------------------------------------------
		' Connessione al database
		'----------------------------------------------
		ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			' Same connection handling as the other methods.
			ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            '----------------------------------------------
            ' Verifica che il comando esista in questa versione
            '----------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The dbo-qualified, bracketed name is passed as a parameter to object_id.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
			Try
				TabellaSQL = ComandoSQL.ExecuteReader
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try

			If ErroreFunzione = False Then
				With TabellaSQL
					' A row means the procedure exists; no row gives the version message instead
					' of calling it.
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader here is needed before the procedure runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            '----------------------------------------------
            ' Dataset Tabella
            '----------------------------------------------
            If ErroreFunzione = False Then
                Try
                    ' The existence query is replaced by the procedure call on the same open
                    ' connection.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                '----------------------------------------------
                ' Preparazione parametri di output e input
                '----------------------------------------------
                If ErroreFunzione = False Then

                    'Parametro di ritorno della stored
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro che indica la stringa di errore generata dalla stored
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The 4000-character size sets the upper bound on the procedure's message that
                    ' can reach the caller.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDModuloStampa
                    NomeParametroSQL = "@SIDModuloStampa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The print-form identifier is bound first, then the page, matching the 300
                    ' variant's parameters plus the two outputs.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                    'Parametro SIDPagina
                    NomeParametroSQL = "@SIDPagina"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDPagina

                    '----------------------------------------------
                    ' Esecuzione della stored
                    '----------------------------------------------
                    Try
                        ' The 1001 set in the Catch is left unmapped, because the message lookup
                        ' runs only when execution succeeded.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    '----------------------------------------------
                    ' Controllo parametro di ritorno
                    '----------------------------------------------
                    If ErroreFunzione = False Then

                        'Recupero del parametro di ritorno della stored
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        'Recupero della stringa di errore generato dalla stored
                        Try
                            ' The procedure's text is read before the success test, so for codes
                            ' the lookup below skips it is what the caller sees.
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        'Operazioni da eseguire in caso di successo
                        If NumeroErrore > 0 Then
                            ' A positive code is the only success; the message is still looked up
                            ' below.
                            ErroreFunzione = False

                            'Operazioni da eseguire in caso di errore
                        Else
                            ' Zero and negative codes mark failure, and the lookup below still
                            ' supplies a message for them.
                            ErroreFunzione = True
                        End If

                        '----------------------------------------------
                        ' Ricerca messaggio corrispondente
                        '----------------------------------------------
                        If NumeroErrore <> CInt(CodiciErrore30.ErroreEsecuzione) And NumeroErrore <> CInt(CodiciErrore30.ErroreAggiornamento) Then
                            ' Only ErroreEsecuzione and ErroreAggiornamento keep the procedure's
                            ' own text; every other code gets the shared description for this
                            ' command.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If
                End If
            End If

            '----------------------------------------------
            ' Chiusura connessione al database
            '----------------------------------------------
            ConnessioneSQL.Close()

        Else
            ' Open failed, so only ErroreFunzione and the exception text are set, and NumeroErrore
            ' stays 0.
            ErroreFunzione = True
        End If

    End Sub

	''' <summary>
	''' Creates one element on a page of a print form through the procedure registered under
	''' SPModuloStampaPaginaCreaElemento, using the 300 protocol. It passes position, size, resize
	''' flags, image bytes, font, colours, alignment, format string, row count and border as
	''' individual typed parameters.
	''' </summary>
	Friend Sub SPModuloStampaPaginaCreaElemento300(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As System.Guid, ByVal SIDPagina As System.Guid, ByVal CodiceElemento As Short, ByVal ElementoTop As Integer, ByVal ElementoLeft As Integer, ByVal ElementoWidth As Integer, ByVal ElementoHeight As Integer, ByVal ResizableNS As Boolean, ByVal ResizableWE As Boolean, ByVal ImageElemento As Byte(), ByVal FontName As String, ByVal FontSize As Byte, ByVal ForeColor As Integer, ByVal ForeColorTransparent As Boolean, ByVal BackColor As Integer, ByVal BackColorTransparent As Boolean, ByVal FontBold As Boolean, ByVal FontItalic As Boolean, ByVal FontUnderline As Boolean, ByVal FontHorizontalAlignment As Byte, ByVal FontVerticalAlignment As Byte, ByVal FontFormatString As String, ByVal RigheElemento As Byte, ByVal Border As Boolean)

		Dim ConnessioneSQL As SqlConnection
		Dim ErroreConnessione As Boolean

        ' The procedure name is looked up once and reused for the existence check, the call and
        ' the fallback message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaCreaElemento).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        '----------------------------------------------
        ' Connessione al database
        '----------------------------------------------
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' A failed Open skips every step below and leaves the exception text in StringaErrore.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            '----------------------------------------------
            ' Verifica che il comando esista in questa versione
            '----------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' The row exists only when the dbo-qualified procedure is found.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The bracketed name is passed as a parameter, like the existence checks in the other
            ' methods.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' If this query throws, ErroreFunzione is set and nothing further runs before the
                ' connection closes.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' HasRows is the only test; the sysobjects columns are not read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is released before the long parameter list is bound and the
                    ' procedure runs.
                    .Close()
                End With
            End If

            '----------------------------------------------
            ' Dataset Tabella
            '----------------------------------------------
            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ' From here, the command text is the procedure name rather than the sysobjects
                    ' query.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                '----------------------------------------------
                ' Preparazione parametri di output e input
                '----------------------------------------------
                If ErroreFunzione = False Then

                    'Parametro di ritorno della stored
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' The creation result code is read from this output after execution.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDModuloStampa
                    NomeParametroSQL = "@SIDModuloStampa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                    'Parametro SIDPagina
                    NomeParametroSQL = "@SIDPagina"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDPagina

                    'Parametro CodiceElemento
                    NomeParametroSQL = "@CodiceElemento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Short maps to smallint, so CodiceElemento already has the column's range and
                    ' needs no conversion.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CodiceElemento

                    'Parametro ElementoTop
                    NomeParametroSQL = "@ElementoTop"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Position and size are passed as plain integers with no range check here; any
                    ' limits are left to the procedure.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ElementoTop

                    'Parametro ElementoLeft
                    NomeParametroSQL = "@ElementoLeft"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ElementoLeft

                    'Parametro ElementoWidth
                    NomeParametroSQL = "@ElementoWidth"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ElementoWidth

                    'Parametro ElementoHeight
                    NomeParametroSQL = "@ElementoHeight"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ElementoHeight

                    'Parametro ResizableNS
                    NomeParametroSQL = "@ResizableNS"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The two resize flags are sent as separate bits, one per direction as their
                    ' names state.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ResizableNS

                    'Parametro ResizableWE
                    NomeParametroSQL = "@ResizableWE"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ResizableWE

                    'Parametro ImageElemento
                    NomeParametroSQL = "@ImageElemento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The whole byte array is sent as image data. A Nothing array is not converted
                    ' to DBNull here, so what the server receives then depends on SqlClient's
                    ' handling of a null Value.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ImageElemento

                    'Parametro FontName
                    NomeParametroSQL = "@FontName"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Sent as non-Unicode varchar with no Size set, so the length comes from the
                    ' value, unlike the nvarchar message parameter of the 303 variants.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontName

                    'Parametro FontSize
                    NomeParametroSQL = "@FontSize"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Byte and tinyint share the range 0 to 255, so any FontSize value fits
                    ' without overflow.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontSize

                    'Parametro ForeColor
                    NomeParametroSQL = "@ForeColor"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Colours are passed as raw integers, with a separate transparency bit for
                    ' each one, so a colour value and its transparency are stored independently.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ForeColor

                    'Parametro ForeColorTransparent
                    NomeParametroSQL = "@ForeColorTransparent"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ForeColorTransparent

                    'Parametro BackColor
                    NomeParametroSQL = "@BackColor"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = BackColor

                    'Parametro BackColorTransparent
                    NomeParametroSQL = "@BackColorTransparent"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = BackColorTransparent

                    'Parametro FontBold
                    NomeParametroSQL = "@FontBold"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontBold

                    'Parametro FontItalic
                    NomeParametroSQL = "@FontItalic"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontItalic

                    'Parametro FontUnderline
                    NomeParametroSQL = "@FontUnderline"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontUnderline

                    'Parametro FontHorizontalAlignment
                    NomeParametroSQL = "@FontHorizontalAlignment"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The two alignments are tinyint codes; their meaning is not interpreted in
                    ' this method.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontHorizontalAlignment

                    'Parametro FontVerticalAlignment
                    NomeParametroSQL = "@FontVerticalAlignment"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontVerticalAlignment

                    'Parametro FontFormatString
                    NomeParametroSQL = "@FontFormatString"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Also plain varchar with no Size; a Nothing string is passed unchanged, like
                    ' the image bytes.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = FontFormatString

                    'Parametro RigheElemento
                    NomeParametroSQL = "@RigheElemento"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Byte again, so the row count is limited to 0 to 255 by its type.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RigheElemento

                    'Parametro Border
                    NomeParametroSQL = "@Border"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Border

                    '----------------------------------------------
                    ' Esecuzione della stored
                    '----------------------------------------------
                    Try
                        ' Any server-side error, including a type or length mismatch on one of the
                        ' many parameters, is caught here with code 1001, and the Select below is
                        ' skipped.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    '----------------------------------------------
                    ' Controllo parametro di ritorno
                    '----------------------------------------------
                    If ErroreFunzione = False Then

                        'Recupero del parametro di ritorno della stored
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        'Operazioni da eseguire in caso di successo
                        If NumeroErrore > 0 Then
                            ' A positive return is the only success; the Select below assigns a
                            ' message in either case.
                            ErroreFunzione = False

                        Else
                            'Operazioni da eseguire in caso di errore
                            ErroreFunzione = True
                        End If


                        '----------------------------------------------
                        ' Ricerca messaggio corrispondente
                        '----------------------------------------------
                        Select Case NumeroErrore
                            ' The Select also lists the update outcomes, so a return of
                            ' AggiornamentoRiuscito yields the modified-object message, and
                            ' ErroreAggiornamento shares the text used for ErroreEsecuzione.
                            Case CInt(CodiciErrore30.CreazioneRiuscita)
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case CInt(CodiciErrore30.ErroreEsecuzione)
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case CInt(CodiciErrore30.AggiornamentoRiuscito)
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case CInt(CodiciErrore30.ErroreAggiornamento)
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case CInt(CodiciErrore30.ErroreAggiornamentoOrdine)
                                ' This code is specific to creation: the procedure could not
                                ' update the page's Z order.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_aggiornamento_dell_ordine_Z_nella_pagina_specificata
                            Case CInt(CodiciErrore30.ErroreLegameTraOggetti)
                                ' The procedure reports that the page or print form named by the
                                ' identifiers does not exist.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case CInt(CodiciErrore30.ErroreLicenza)
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' For an unlisted code, the command name and raw code are appended
                                ' in the same format as the deletion variant.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            '----------------------------------------------
            ' Chiusura connessione al database
            '----------------------------------------------
            ConnessioneSQL.Close()

        Else
            ' Reached only when Open threw; ErroreFunzione is set and StringaErrore keeps the
            ' exception text.
            ErroreFunzione = True
        End If

    End Sub

    End Class

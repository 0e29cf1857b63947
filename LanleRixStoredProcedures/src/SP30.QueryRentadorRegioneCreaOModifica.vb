' Each method runs one stored procedure against the database picked by Server and DataBase. Every
' method follows the same order: look up the procedure name, open a connection, confirm the
' procedure exists in sysobjects, bind an output @Ritorno plus typed inputs, execute, then turn
' the returned code into a status. Results come back only through the shared members
' ErroreFunzione, NumeroErrore and StringaErrore, so callers must read them after the call
' returns. The 300 variants map codes to resource messages themselves. The 303 variants also read
' an @StringaErrore output and, except for -1 and -2, hand message text to
' FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30
    Friend Sub SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica300(ByVal Server As String, ByVal DataBase As String, _
    ByVal MacroOrganizzazione As System.Guid, ByVal Organizzazione As System.Guid)

        ' Tracks only the Open step and starts False, so the early exit below happens before any
        ' command touches the connection.
        Dim ErroreConnessione As Boolean
        'Definizione nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica).NomeOggetto
        ' Resetting here keeps a previous call's status from leaking into this one, because every
        ' later step is gated on ErroreFunzione.
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection is only built here; opening it is deferred to the Try below so a failure
        ' can be recorded instead of thrown.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        'Apertura connessione
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' On this path NumeroErrore stays 0. A zero code with ErroreFunzione True therefore means
        ' the call failed before execution, or the procedure itself returned 0.
        If ErroreConnessione Then
            'Connessione fallita
            ErroreFunzione = True
            ' Leaving without Close is acceptable here because Open did not succeed.
            Exit Sub
        End If
        'Verifica se la stored procedure e' disponibile allo stato attuale
        StringaSQL = "Select * from Sysobjects"
        ' object_id returns NULL for a name that does not exist, so no sysobjects row matches and
        ' the reader comes back empty. For example, a NomeComando of X is looked up as [dbo].[X].
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ' The bracketed name travels as a parameter value rather than being spliced into the SQL
        ' text.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        'Verifica se esiste il comando come previsto
        If Not ErroreFunzione Then
            With TabellaSQL
                ' Only the presence of a row matters; no column of the matched sysobjects row is
                ' read.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the stored procedure runs on this same
                ' connection, since SqlConnection allows one open reader at a time unless multiple
                ' active result sets are enabled.
                .Close()
            End With
        End If
        'Definizione schema stored procedure
        If Not ErroreFunzione Then
            Try
                ' Reusing ComandoSQL drops the lookup command. With CommandType.StoredProcedure
                ' the text is just the procedure name, and parameters are passed by name.
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            'Definizione e valorizzazione parametri fissi
            If Not ErroreFunzione Then
                With ComandoSQL
                    ' @Ritorno carries the procedure's status code back; it is read after
                    ' ExecuteNonQuery and drives everything that follows.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' These names must match the procedure's own parameter names, because
                    ' stored-procedure calls bind parameters by name rather than by position.
                    NomeParametroSQL = "@SIDMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = MacroOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Organizzazione
                End With
                'Esecuzione stored Procedure
                Try
                    ' Output parameter values become readable only after this call completes.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 marks a client-side exception, keeping it apart from the codes the
                    ' procedure returns. When this happens the code mapping below is skipped and
                    ' StringaErrore holds the exception text.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    'Acquisizione valori parametri dopo il comando
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    ' Sign rule: a positive code means success, while zero or a negative code
                    ' means failure.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For example, -5 selects the "object to include does not exist" message.
                    ' Codes 1 and 2 leave StringaErrore at the empty value set by the existence
                    ' check. A positive code such as 3 keeps ErroreFunzione False but still falls
                    ' into Case Else.
                    Select Case NumeroErrore
                        Case 1
                            'Riuscita
                        Case 2
                            'Riuscita
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' Appends the procedure name and code to the generic message, e.g.
                            ' Proc and -7 give the generic text followed by " (Proc [-7])".
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        'Chiusura connessione al database
        ConnessioneSQL.Close()
    End Sub

    Friend Sub SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica303(ByVal Server As String, ByVal DataBase As String, _
    ByVal MacroOrganizzazione As System.Guid, ByVal Organizzazione As System.Guid)

        'Definizione nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection lives only for this call and is closed at the end of every path that
        ' opened it.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        'Apertura connessione
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' As in the 300 variant, NumeroErrore stays 0 when the connection fails, and StringaErrore
        ' holds the exception message.
        If ErroreConnessione Then
            'Connessione fallita
            ErroreFunzione = True
            Exit Sub
        End If
        'Verifica se la stored procedure e' disponibile allo stato attuale
        StringaSQL = "Select * from Sysobjects"
        ' Uses the same existence check as the other methods, so a procedure missing from this
        ' database yields the "not available for this version" message instead of a SQL exception.
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        'Verifica se esiste il comando come previsto
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the stored procedure call below.
                .Close()
            End With
        End If
        'Definizione schema stored procedure
        If Not ErroreFunzione Then
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            'Definizione e valorizzazione parametri fissi
            If Not ErroreFunzione Then
                With ComandoSQL
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' @StringaErrore is bound before the Guid inputs; order does not matter for
                    ' binding because parameters are matched by name.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An NVarChar output parameter needs an explicit Size, or SqlClient rejects
                    ' the command. 4000 is the largest non-MAX nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = MacroOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Organizzazione
                End With
                'Esecuzione stored Procedure
                Try
                    ' Any exception here skips reading both output parameters, so StringaErrore
                    ' keeps the exception message.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Same 1001 marker as the 300 variant, so callers can treat client exceptions
                    ' alike across versions.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    'Acquisizione valori parametri dopo il comando
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Try
                        ' CStr throws when the procedure leaves the output as DBNull; the Catch
                        ' turns that case into an empty string.
                        StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Uses the same sign rule as the 300 variant: only codes above zero count as
                    ' success.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For -1 and -2 the procedure's own text is kept. Every other code, success
                    ' included, is replaced by the shared description, e.g. code -4 yields
                    ' StringaDescrizioneErrore30(NomeComando, -4).
                    If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
        End If
        'Chiusura connessione al database
        ConnessioneSQL.Close()
    End Sub

    ''' <summary>
    ''' Runs the region create-or-modify procedure, binding the region Guid and its description. Any
    ''' positive return code counts as success, and only codes -1 through -4 get a specific message.
    ''' </summary>
    Friend Sub SPQueryRentadorRegioneCreaOModifica300(ByVal Server As String, ByVal DataBase As String, _
    ByVal Regione As System.Guid, ByVal Descrizione As String)

        Dim ErroreConnessione As Boolean
        'Definizione nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection string depends only on Server and DataBase, so each call can target a
        ' different database.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        'Apertura connessione
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' Leaves ErroreFunzione True and NumeroErrore 0, the same signal the other methods give
        ' for a failed Open.
        If ErroreConnessione Then
            'Connessione fallita
            ErroreFunzione = True
            Exit Sub
        End If
        'Verifica se la stored procedure e' disponibile allo stato attuale
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ' If the region procedure is absent from this database, the call stops here with the
        ' version-availability message.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        'Verifica se esiste il comando come previsto
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closed on both branches, whether or not the procedure was found.
                .Close()
            End With
        End If
        'Definizione schema stored procedure
        If Not ErroreFunzione Then
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ' Any failure building the command is recorded the same way as the other steps and
                ' blocks parameter binding.
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            'Definizione e valorizzazione parametri fissi
            If Not ErroreFunzione Then
                With ComandoSQL
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' The Guid is passed unchanged; what a particular value means to the procedure
                    ' is decided on the server side.
                    NomeParametroSQL = "@SIDRegione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Regione
                    NomeParametroSQL = "@DescrizioneRegione"
                    ' No Size is set on this VarChar input, so SqlClient infers the length from
                    ' the string. Being VarChar, the text is sent in the database's code page, not
                    ' as Unicode.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Descrizione
                End With
                'Esecuzione stored Procedure
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 lies outside every code mapped below, so a caller can tell an exception
                    ' from a procedure result.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    'Acquisizione valori parametri dopo il comando
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        ' Any positive code is treated as success here, unlike the component
                        ' variants, which list specific values. Codes -5 and -6 have no case of
                        ' their own and fall into Case Else.
                        Case Is > 0
                            'Riuscita
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' e.g. a return of -6 yields the generic text followed by " (Proc
                            ' [-6])", since this method maps only -1 to -4.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        'Chiusura connessione al database
        ConnessioneSQL.Close()
    End Sub

    Friend Sub SPQueryRentadorRegioneCreaOModifica303(ByVal Server As String, ByVal DataBase As String, _
    ByVal Regione As System.Guid, ByVal Descrizione As String)

        'Definizione nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' The method builds, opens and closes its own connection and keeps no connection beyond
        ' the call.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        'Apertura connessione
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' On this path @StringaErrore is never read, and StringaErrore holds the Open exception
        ' message.
        If ErroreConnessione Then
            'Connessione fallita
            ErroreFunzione = True
            Exit Sub
        End If
        'Verifica se la stored procedure e' disponibile allo stato attuale
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ' Uses the same schema-qualified lookup as the 300 variant, so both variants need the
        ' procedure under dbo.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        'Verifica se esiste il comando come previsto
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the stored procedure command is executed on
                ' this connection.
                .Close()
            End With
        End If
        'Definizione schema stored procedure
        If Not ErroreFunzione Then
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            'Definizione e valorizzazione parametri fissi
            If Not ErroreFunzione Then
                With ComandoSQL
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Matches the size used for @StringaErrore in the other 303 variant, which
                    ' keeps the limit on procedure messages the same in both.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDRegione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Regione
                    NomeParametroSQL = "@DescrizioneRegione"
                    ' VarChar with no Size: the length is inferred from Descrizione for this
                    ' input.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Descrizione
                End With
                'Esecuzione stored Procedure
                Try
                    ' Output parameters, including @StringaErrore, are filled only when this call
                    ' completes without an exception.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    'Acquisizione valori parametri dopo il comando
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Try
                        ' The procedure's text is kept only if the code below is -1 or -2;
                        ' otherwise it is overwritten.
                        StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Zero counts as failure, so a procedure that returns 0 is treated as an
                    ' error.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Both comparisons are always evaluated because And does not short-circuit.
                    ' The result is the same here since neither operand has side effects.
                    If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
        End If
        'Chiusura connessione al database
        ConnessioneSQL.Close()
    End Sub


    ''' <summary>
    ''' Runs the region component procedure with three Guids: region, organizzazione and area. Only
    ''' return code 1 is listed as success; failure codes -1 to -6 each have a message.
    ''' </summary>
    Friend Sub SPQueryRentadorRegioneComponenteCreaOModifica300(ByVal Server As String, ByVal DataBase As String, _
    ByVal Regione As System.Guid, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid)

        Dim ErroreConnessione As Boolean
        'Definizione nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection is disposed of only through the Close at the end; there is no Using
        ' block.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        'Apertura connessione
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' A failed Open ends the call here with NumeroErrore still 0.
        If ErroreConnessione Then
            'Connessione fallita
            ErroreFunzione = True
            Exit Sub
        End If
        'Verifica se la stored procedure e' disponibile allo stato attuale
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ' The name is wrapped in [dbo].[...] before object_id resolves it.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        'Verifica se esiste il comando come previsto
        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the command is reused for the stored procedure.
                .Close()
            End With
        End If
        'Definizione schema stored procedure
        If Not ErroreFunzione Then
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ' CommandType.StoredProcedure makes the text a procedure name, so the inputs below
                ' are sent as named parameters.
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            'Definizione e valorizzazione parametri fissi
            If Not ErroreFunzione Then
                With ComandoSQL
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDRegione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Regione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Organizzazione
                    ' @SIDArea is the extra input that sets this procedure apart from the macro
                    ' component call.
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = .Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    .Parameters(NomeParametroSQL).Value = Area
                End With
                'Esecuzione stored Procedure
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Marks a client-side exception; the return-code mapping below is skipped in
                    ' that case.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    'Acquisizione valori parametri dopo il comando
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    ' Only the sign decides ErroreFunzione; the Select Case below chooses only the
                    ' message.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        ' Only 1 is listed, so a positive code such as 2 leaves ErroreFunzione
                        ' False yet falls into Case Else and gets the generic message.
                        Case 1
                            'Riuscita
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' The resulting text carries both the procedure name and the numeric
                            ' code, e.g. " (Proc [-9])" after the generic message.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        'Chiusura connessione al database
        ConnessioneSQL.Close()
    End Sub

End Class

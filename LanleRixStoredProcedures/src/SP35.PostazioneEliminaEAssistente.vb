' Four methods each call one stored procedure about a Postazione: deleting a postazione identified
' by its organization, area, site, building, piano, room and postazione SIDs; adding or removing
' the assistant link between a manager postazione and an assistant postazione; and deleting a
' postazione's change log. Every method follows the same sequence on its own SqlConnection. It
' resolves the procedure name from Schema_internal, opens the connection and checks in Sysobjects
' that the procedure exists under dbo. It then builds a stored-procedure command with two output
' parameters plus the inputs, executes it and turns the outputs into a result. No method returns a
' value. The outcome is left in the shared fields ErroreFunzione_internal, NumeroErrore_internal
' and StringaErrore_internal, which each call resets and overwrites, so a caller must read them
' before the next call on the same instance.
Imports System.Data.SqlClient
Partial Public Class SP35

    Friend Sub SPPostazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid)
        ' The object name comes from the schema map, so the code calls whatever name the schema
        ' assigns to this code. It is kept in a field because the existence check, the command and
        ' the error-description lookup all reuse it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneElimina).NomeOggetto
        ' The result fields are reset first so that values from a previous call on this instance
        ' cannot leak into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase)) 'Connessione al server
        ' If the server cannot be reached, the method stops here with the exception text in
        ' StringaErrore_internal and NumeroErrore_internal still 0.
        Try 'Apre la connessione
            Connessione.Open() 'Apre la connessione
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
            Exit Sub
        Finally
        End Try
        Dim ComandoSQL As SqlCommand 'Comando SQL da eseguire
        ' object_id resolves the name inside the dbo schema, so Sysobjects returns a row only if
        ' such an object exists. The name goes in as a parameter and is concatenated on the
        ' server: name X becomes N'[dbo].[X]'.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        Finally
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' No row means this database lacks the procedure, so the call is refused with the
                ' Procedura_non_disponibile_per_questa_versione resource text before anything is
                ' executed.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            ' The reader is closed before the stored-procedure command runs on the same
            ' connection, since SqlClient allows only one open reader per connection unless
            ' multiple active result sets are enabled.
            TabellaSQL_internal.Close()
        End If
        If ErroreFunzione_internal = False Then
            Try 'Crea il comando da eseguire SQL
                ' ComandoSQL is reused for the real call. With CommandType.StoredProcedure the
                ' command text is just the procedure name, and parameters bind by name, so each
                ' name below must match the procedure's declaration while their order is free.
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            Finally
            End Try
        End If
        If ErroreFunzione_internal = False Then
            ' @Ritorno and @StringaErrore are filled by the procedure. @Ritorno carries the status
            ' code that is evaluated after execution.
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' A variable-length output parameter needs an explicit Size, or SqlClient rejects the
            ' command. 4000 is the longest non-MAX nvarchar length, and a longer message comes
            ' back cut to that length.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Add returns the new parameter, so setting Value through Parameters.Item by name
            ' reaches the same object that ParametroSQL_internal holds.
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            ' Guid is a value type, so none of these SID arguments can be Nothing, and each is
            ' always sent as a concrete UniqueIdentifier value.
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
            NomeParametroSQL_internal = "@SIDArea"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDArea
            NomeParametroSQL_internal = "@SIDSito"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDSito
            NomeParametroSQL_internal = "@SIDBuilding"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDBuilding
            NomeParametroSQL_internal = "@SIDPiano"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDPiano
            NomeParametroSQL_internal = "@SIDRoom"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDRoom
            NomeParametroSQL_internal = "@SIDPostazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDPostazione
            Try 'Esegue il comando SQL
                ' Only the output parameters are used afterwards. The row count returned by
                ' ExecuteNonQuery is discarded.
                ComandoSQL.ExecuteNonQuery()
            Catch exSQL As Exception
                ErroreFunzione_internal = True
                ' An execution exception is marked with 1001 and keeps the exception text. The
                ' output decoding below is skipped, so no description lookup replaces that text.
                NumeroErrore_internal = 1001
                StringaErrore_internal = exSQL.Message
            Finally
            End Try
            If ErroreFunzione_internal = False Then
                Try
                    ' If @Ritorno comes back as DBNull or cannot be converted, CInt throws and the
                    ' code falls back to -1.
                    NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                Finally
                End Try
                Try
                    ' The procedure's own message replaces any text set before, including the
                    ' conversion message from the block above. A DBNull value makes CStr throw,
                    ' which leaves an empty string.
                    StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                Finally
                End Try
                ' Sign rule: a positive @Ritorno is success, and zero or a negative value is
                ' failure. For example, @Ritorno 1 clears ErroreFunzione_internal, while 0 or -3
                ' sets it.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                ' Codes -1 and -2 keep the text from @StringaErrore. Every other code, success
                ' included, has its text replaced by StringaDescrizioneErrore35 for this procedure
                ' name; for example, code 1 yields that function's text for the pair (procedure
                ' name, 1).
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If
        ' Every path that got past Open reaches this close, including the not-available and
        ' execution-failure paths.
        Connessione.Close() 'Chiude la connessione

    End Sub
    ''' <summary>
    ''' Calls the procedure registered under CodiceOggetto35.SPPostazioneAssistenteAggiungi with the
    ''' organization SID and the manager and assistant postazione SIDs. Apart from the object code
    ''' and the inputs, it repeats SPPostazioneElimina350 step by step, so any change to the shared
    ''' flow has to be repeated in each of the four methods.
    ''' </summary>
    Friend Sub SPPostazioneAssistenteAggiungi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazioneManager As Guid, ByVal SIDPostazioneAssistente As Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneAssistenteAggiungi).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The connection string is built from the server and database names on every call, and no
        ' connection is kept in a field.
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase)) 'Connessione al server
        Try 'Apre la connessione
            Connessione.Open() 'Apre la connessione
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
            Exit Sub
        Finally
        End Try
        Dim ComandoSQL As SqlCommand 'Comando SQL da eseguire
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
        Try
            ' A failure here sets the error flag and skips every later step except closing the
            ' connection.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        Finally
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The resource text is reported with NumeroErrore_internal left at 0, which
                    ' tells this case apart from an execution failure (1001).
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            TabellaSQL_internal.Close()
        End If
        If ErroreFunzione_internal = False Then
            Try 'Crea il comando da eseguire SQL
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            Finally
            End Try
        End If
        If ErroreFunzione_internal = False Then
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
            ParametroSQL_internal.Direction = ParameterDirection.Output
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Values here are set through the parameter object returned by Add, which is the same
            ' object that Parameters.Item reaches in SPPostazioneElimina350.
            ParametroSQL_internal.Value = SIDOrganizzazione
            ' Manager and assistant are both postazione SIDs sent under distinct names, so
            ' swapping the two arguments swaps their roles in the call.
            NomeParametroSQL_internal = "@SIDPostazioneManager"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = SIDPostazioneManager
            NomeParametroSQL_internal = "@SIDPostazioneAssistente"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = SIDPostazioneAssistente
            Try 'Esegue il comando SQL
                ComandoSQL.ExecuteNonQuery()
            Catch exSQL As Exception
                ErroreFunzione_internal = True
                ' 1001 is assigned only when ExecuteNonQuery throws. A caller then sees 1001 with
                ' ErroreFunzione_internal True and the exception text.
                NumeroErrore_internal = 1001
                StringaErrore_internal = exSQL.Message
            Finally
            End Try
            If ErroreFunzione_internal = False Then
                Try
                    NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                Finally
                End Try
                Try
                    StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                Finally
                End Try
                ' The sign rule is the same as in the other methods: @Ritorno 2 is success, while
                ' the -1 fallback from a failed conversion is failure.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If
        Connessione.Close() 'Chiude la connessione
    End Sub
    ''' <summary>
    ''' Has the same inputs and flow as SPPostazioneAssistenteAggiungi350, but calls the procedure
    ''' registered under CodiceOggetto35.SPPostazioneAssistenteRimuovi.
    ''' </summary>
    Friend Sub SPPostazioneAssistenteRimuovi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazioneManager As Guid, ByVal SIDPostazioneAssistente As Guid)
        ' This lookup is the only line that distinguishes the method from the add method, so the
        ' schema entry decides which procedure runs.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneAssistenteRimuovi).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase)) 'Connessione al server
        Try 'Apre la connessione
            Connessione.Open() 'Apre la connessione
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
            Exit Sub
        Finally
        End Try
        Dim ComandoSQL As SqlCommand 'Comando SQL da eseguire
        ' This is the same Sysobjects probe. When it returns no row, the procedure is never called
        ' and the flags report it as unavailable.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        Finally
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
            End With
            ' The probe reader is closed here so that the connection is free for the
            ' stored-procedure command.
            TabellaSQL_internal.Close()
        End If
        If ErroreFunzione_internal = False Then
            Try 'Crea il comando da eseguire SQL
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ' If creating the command throws, the parameters and execution below are skipped
                ' and the exception text becomes the result.
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            Finally
            End Try
        End If
        If ErroreFunzione_internal = False Then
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
            ParametroSQL_internal.Direction = ParameterDirection.Output
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The flag is sent as a Bit: True becomes 1 and False becomes 0.
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = SIDOrganizzazione
            NomeParametroSQL_internal = "@SIDPostazioneManager"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = SIDPostazioneManager
            NomeParametroSQL_internal = "@SIDPostazioneAssistente"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = SIDPostazioneAssistente
            Try 'Esegue il comando SQL
                ComandoSQL.ExecuteNonQuery()
            Catch exSQL As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = exSQL.Message
            Finally
            End Try
            If ErroreFunzione_internal = False Then
                Try
                    NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    ' -1 marks an unreadable @Ritorno. Because -1 is excluded from the description
                    ' lookup below, StringaErrore_internal ends up as the procedure's
                    ' @StringaErrore text, or empty if that is unreadable too.
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                Finally
                End Try
                Try
                    StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                Finally
                End Try
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                ' For example, @Ritorno -2 keeps the procedure's message, while @Ritorno 5
                ' replaces it with StringaDescrizioneErrore35(name, 5).
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If
        Connessione.Close() 'Chiude la connessione
    End Sub
    ''' <summary>
    ''' Calls the procedure registered under CodiceOggetto35.SPPostazioneLogModificheElimina for one
    ''' postazione within an organization. It uses the same existence check, output parameters and
    ''' result decoding as the other three methods.
    ''' </summary>
    Friend Sub SPPostazioneLogModificheElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneLogModificheElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase)) 'Connessione al server
        ' An open failure leaves ErroreFunzione_internal True with the exception text and exits
        ' before the name lookup is used further.
        Try 'Apre la connessione
            Connessione.Open() 'Apre la connessione
        Catch exSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = exSQL.Message
            Exit Sub
        Finally
        End Try
        Dim ComandoSQL As SqlCommand 'Comando SQL da eseguire
        StringaSQL_internal = "Select * from Sysobjects"
        ' Because the object name is a parameter value, it is never spliced into the SQL text on
        ' the client side.
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        Finally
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
            End With
            ' The reader is closed only on the path where it was opened without error.
            TabellaSQL_internal.Close()
        End If
        If ErroreFunzione_internal = False Then
            Try 'Crea il comando da eseguire SQL
                ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            Finally
            End Try
        End If
        If ErroreFunzione_internal = False Then
            ' The output parameters are added before the inputs, but since binding is by name,
            ' this order is not what makes them work.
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
            ParametroSQL_internal.Direction = ParameterDirection.Output
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Only the organization and postazione SIDs are sent here, so the procedure receives
            ' no area, site, building, piano or room.
            ParametroSQL_internal.Value = SIDOrganizzazione
            NomeParametroSQL_internal = "@SIDPostazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = SIDPostazione
            Try 'Esegue il comando SQL
                ' The output values are readable only after execution completes without an
                ' exception.
                ComandoSQL.ExecuteNonQuery()
            Catch exSQL As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = exSQL.Message
            Finally
            End Try
            If ErroreFunzione_internal = False Then
                Try
                    ' The Value read here is whatever the procedure assigned. The 0 set before
                    ' execution is not what decides the result.
                    NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                Finally
                End Try
                Try
                    StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                Finally
                End Try
                ' A procedure that returns without assigning @Ritorno leaves no usable positive
                ' value, so the call is reported as a failure.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' The description lookup also runs for code 0, so a zero return is reported as
                    ' an error with the text StringaDescrizioneErrore35 gives for 0.
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If
        ' After this, the outcome is available only through the shared fields, which the next call
        ' on this instance resets.
        Connessione.Close() 'Chiude la connessione
    End Sub
End Class

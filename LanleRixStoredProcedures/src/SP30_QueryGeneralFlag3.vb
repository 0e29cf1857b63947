' Runs the SQL Server stored procedures that create or modify a flag record, link a flag to an
' organization, and delete a flag. Each outcome is reported through the shared fields
' ErroreFunzione, NumeroErrore and StringaErrore, not through a return value. Every routine takes
' the same path: look up the procedure name, open a fresh connection, confirm through Sysobjects
' that the procedure exists, add its parameters, execute it, then turn the integer in @Ritorno
' into a success flag and a message. The routines ending in 303 also read an @StringaErrore output
' and map codes through StringaDescrizioneErrore30, while those ending in 300 map codes with their
' own Select Case. Working values such as NomeComando, StringaSQL, TabellaSQL and ParametroSQL are
' class fields rather than locals, so each call overwrites what the previous one left, and its
' results must be read before the next call.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Creates or modifies the record identified by Flag with the text Descrizione. A return of 1
    ''' ends with ErroreFunzione False and StringaErrore taken from StringaDescrizioneErrore30. A
    ''' return of -2 ends with ErroreFunzione True and the procedure's own message. An exception
    ''' while running gives NumeroErrore 1001 and the exception text.
    ''' </summary>
    Friend Sub SPQueryRentadorFlag3CreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid, ByVal Descrizione As String)

        ' The name is looked up from the schema table by object code. The same string then serves
        ' for the existence check, as the command text and in the message lookup at the end.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3CreaOModifica).NomeOggetto
        ' Both result fields are reset first, because they are shared fields that still hold the
        ' previous call's outcome.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new connection is built on every call from Server and DataBase, so no connection is
        ' carried from one routine to the next.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
            ' The connection never opened, so there is nothing to close. NumeroErrore stays 0
            ' here, and only ErroreFunzione and StringaErrore report the failure.
            Exit Sub
        End Try

        ' Only whether a row comes back matters, so the selected columns are never read.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        ' object_id resolves the bracketed dbo name, and Sysobjects has a row only if that object
        ' exists. A missing procedure is reported this way before any parameter is built.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' If this fails, ErroreFunzione skips the reader block and every later stage, and the
            ' exception text stays in StringaErrore.
            TabellaSQL = Comando.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                ' object_id gives NULL for an unknown name, and no id equals NULL, so the reader
                ' is empty exactly when the procedure is missing.
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ' Setting ErroreFunzione here stops the procedure from running. NumeroErrore
                    ' is still 0, which tells a missing procedure apart from a code the procedure
                    ' returned.
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the procedure runs, because the connection holds
                ' only one open reader unless MARS is enabled.
                .Close()
            End With
        End If

        ' Each stage runs only while ErroreFunzione is still False, so the caller sees the message
        ' from the first failure.
        If ErroreFunzione = False Then
            Try
                ' The existence-check command is replaced, and the same connection runs the
                ' procedure.
                Comando = New SqlCommand(NomeComando, Connessione)
                ' With CommandType StoredProcedure, NomeComando is sent as a procedure name rather
                ' than as SQL text.
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                ' SqlClient passes stored-procedure parameters by name. Each name here must
                ' therefore match a parameter the procedure declares, and the order they are added
                ' in does not bind them.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ' @Ritorno is added as Output, not ReturnValue, so the procedure has to declare an
                ' OUTPUT parameter with this name.
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' An output NVarChar parameter needs an explicit Size or ADO.NET rejects the
                ' command. 4000 is the longest NVarChar below MAX, so a longer message from the
                ' procedure is cut at 4000 characters.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@SIDQGFlag3"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The value is set through the collection by name, which reaches the same
                ' parameter object that was just added.
                Comando.Parameters(NomeParametroSQL).Value = Flag

                NomeParametroSQL = "@DescrizioneQGFlag3"
                ' No Size is set, so SqlClient sizes the VarChar from the string passed. A Nothing
                ' Descrizione sends no value, and a procedure without a default for it then fails
                ' into the 1001 branch.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Descrizione

                Try
                    ' ExecuteNonQuery is enough because the results come back only through the
                    ' output parameters, and any rows the procedure selects are not read.
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    ' 1001 marks an exception raised while running the procedure, kept apart from
                    ' the codes the procedure returns itself.
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then
                    ' The output value is read only after a successful run, because SqlClient
                    ' fills output parameters when the command completes.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        ' A null @StringaErrore fails the conversion to String, so the message
                        ' falls back to empty instead of stopping the routine.
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch Errore As Exception
                        StringaErrore = ""
                    End Try
                    ' Only a positive return counts as success. Zero and every negative code set
                    ' ErroreFunzione.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' The procedure's own text is kept only for -1 and -2. Any other code,
                    ' positive ones included, replaces it with the description from
                    ' StringaDescrizioneErrore30.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        ' For example, a return of 3 leaves ErroreFunzione False, yet
                        ' StringaErrore still becomes the lookup's description for 3 rather than
                        ' staying empty.
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If

            End If
        End If

        ' Every path after a successful Open reaches this Close, because the failure branches
        ' above only set flags and do not leave early.
        Connessione.Close()


    End Sub


    Friend Sub SPQueryRentadorFlag3ComponenteCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        ' This check uses the link procedure's name, so the 300 and 303 link routines pass or fail
        ' it together on a given database.
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If ErroreFunzione = False Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ' This form adds no @StringaErrore, so all message text comes from the resources
                ' chosen below.
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@SIDQGFlag3"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ' In the link routines QGFlag goes to @SIDQGFlag3 and Flag goes to @SIDFlag3. In
                ' the create and delete routines, Flag fills @SIDQGFlag3.
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = QGFlag

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Guid is a value type, so each of the three identifiers always carries a value
                ' and none can reach the procedure as NULL.
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDFlag3"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Flag

                Try
                    ' An exception here, including a parameter list the installed procedure does
                    ' not accept, sets code 1001. The Select Case below is then skipped, so the
                    ' exception text is kept.
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then
                    ' This single code decides both ErroreFunzione and which message is chosen
                    ' below.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    ' Same rule as the other routines: only a positive code is a success.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes -1 to -6 have fixed messages, with -1 and -2 sharing one. Any other
                    ' code gets the generic text with the procedure name and number, so code 7
                    ' ends in "(name [7])".
                    Select Case NumeroErrore
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' -2 gets the same resource as -1, so the two codes cannot be told apart
                        ' by their text.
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
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                    End Select
                End If

            End If
        End If

        Connessione.Close()


    End Sub


    Friend Sub SPQueryRentadorFlag3ComponenteCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)

        ' Both forms read the same procedure name, so the parameter list sent has to match the
        ' procedure installed in the database.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If ErroreFunzione = False Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The same 4000-character limit applies to this procedure's message.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDQGFlag3"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' QGFlag and Flag are both Guid, so passing them in swapped order compiles. Only
                ' the procedure's return code would show the mismatch.
                Comando.Parameters(NomeParametroSQL).Value = QGFlag

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDFlag3"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Flag

                Try
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    ' Here too, 1001 leaves the exception text in place, because the lookup below
                    ' runs only when ErroreFunzione is False.
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then
                    ' The text read below is kept only for -1 and -2, the same as in the create
                    ' routine.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch Errore As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For example, -4 is replaced with the lookup's text for -4, while -1 keeps
                    ' whatever the procedure wrote, which may be empty if its output was null.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If

            End If
        End If

        Connessione.Close()


    End Sub



    Friend Sub SPQueryRentadorFlag3Elimina300(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3Elimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing here frees the connection for the delete procedure that follows.
                .Close()
            End With
        End If

        If ErroreFunzione = False Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDQGFlag3"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Only one identifier is sent, the one naming the record to delete.
                Comando.Parameters(NomeParametroSQL).Value = Flag

                Try
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    ' 1001 is not listed in the Select Case, but that block runs only when
                    ' ErroreFunzione is False, so the exception message survives.
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Unlike the link routine, 1 has its own message for a successful delete, and
                    ' -5 reports that the flag is not empty.
                    Select Case NumeroErrore
                        ' 1 is the only code with its own success text. Any other positive code
                        ' still counts as success but gets the generic unspecified message from
                        ' Case Else.
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"


                    End Select
                End If

            End If
        End If

        Connessione.Close()


    End Sub


    Friend Sub SPQueryRentadorFlag3Elimina303(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid)

        ' Both delete forms share this object code, so the procedure installed in the database
        ' decides which of the two parameter lists it accepts.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3Elimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If ErroreFunzione = False Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The same 4000-character cap applies to the delete procedure's message.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDQGFlag3"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Flag


                Try
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    ' As in the other routines, 1001 only marks an exception thrown by the call,
                    ' never a code read from @Ritorno.
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then
                    ' Same handling as the create routine: positive codes succeed, and the
                    ' procedure's text survives only for -1 and -2.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch Errore As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        ' For a return of 1, StringaErrore comes from this lookup, not from the
                        ' deleted-correctly resource that the 300 form uses.
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If

            End If
        End If

        ' The connection is created on every call, so closing it here leaves nothing open between
        ' routines.
        Connessione.Close()


    End Sub

End Class

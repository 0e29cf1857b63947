' Creates or updates a site and deletes a site by running stored procedures on a SQL Server
' database, with two methods for each operation. Every method opens its own connection and checks
' in Sysobjects that the procedure named by the Schema entry exists. It then runs that procedure
' with the organization, area and site identifiers and reads its integer @Ritorno output. The
' outcome is not returned but left in members declared outside these methods: ErroreFunzione is
' the failure flag, NumeroErrore the code and StringaErrore the message, so a caller must read
' them before the next call overwrites them. The methods ending in 300 turn the code into a
' message with their own Select Case, while those ending in 303 also read an @StringaErrore output
' and otherwise hand the code to StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPSitoCreaOModifica300(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Descrizione As String)

        ' ***************************************************************
        '  Routine: SPSitoCreaOModifica300
        ' ***************************************************************

        Dim SQLConnessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        ' ErroreApertura starts as False and turns True only when Open throws.
        Dim ErroreApertura As Boolean

        ' The same name is used three times: for the existence check, as the command text of the
        ' stored procedure call, and inside the fallback message for unknown codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSitoCreaOModifica).NomeOggetto
        ' The flag and code are reset so they reflect only this call. StringaErrore is not cleared
        ' here, but every path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new connection is built on each call, so nothing is kept open between calls.
        SQLConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apro la connessione verso il server SQL.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ' On a failed open the exception text is kept and NumeroErrore stays 0. ErroreFunzione
            ' is set True only in the Else branch at the end of the method.
            ErroreApertura = True
            StringaErrore = ex.Message
        End Try

        If ErroreApertura = False Then
            ' object_id returns NULL for a name that does not exist, so the WHERE clause matches
            ' no row and the reader comes back empty.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ' The name is qualified with the dbo schema and passed as a parameter instead of being
            ' concatenated into the SQL text.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                ' TabellaSQL is a data reader held outside the method, and only HasRows is read
                ' from it.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' An empty result means the procedure is missing. The resource message is
                    ' stored and NumeroErrore is left at 0, so every later step is skipped.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because an open reader blocks it unless multiple active result
                    ' sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Creo l'oggetto SQLCommand
                Try
                    'Creo un oggetto Command associandolo al comando. 
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
                    ' With CommandType.StoredProcedure, NomeComando is sent as a procedure name
                    ' and the parameters below are matched to it by name, not by position.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno carries the result code back, so the procedure must declare it as
                    ' OUTPUT. The value 0 is only what is sent in.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The three identifiers are typed as UniqueIdentifier so the Guid values are
                    ' sent without string conversion.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Area


                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@DescrizioneSito"
                    ' No size is set, so ADO.NET infers the length from the value of Descrizione.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        'Eseguo la stored, senza attendermi il ritorno di alcun recordset. 
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised by the call itself. Because
                        ' ErroreFunzione is now True, the Select Case below is skipped and
                        ' StringaErrore keeps the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' The output value is converted to the numeric type of NumeroErrore, which
                        ' is declared outside this method.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        ' Positive codes mean success and zero or negative codes mean failure. For
                        ' example, 2 gives ErroreFunzione False, while -6 or 0 gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The message is chosen only from the code. -1 and -2 share the same
                        ' generic execution-error text.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Any unlisted code ends up here. For example, 0 gives the generic
                                ' text followed by "(NomeComando [0])". A positive unlisted code
                                ' such as 5 still leaves ErroreFunzione False.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            ' The nested If blocks never exit early, so every path that opened the connection
            ' reaches this Close.
            SQLConnessione.Close()
        Else
            ' Reached only when Open failed. StringaErrore already holds the exception text.
            ErroreFunzione = True
        End If


    End Sub
    Friend Sub SPSitoCreaOModifica303(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Descrizione As String)

        ' ***************************************************************
        '  Routine: SPSitoCreaOModifica303
        ' ***************************************************************

        Dim SQLConnessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreApertura As Boolean

        ' This is the same Schema entry as in SPSitoCreaOModifica300, so the procedure found there
        ' must also accept the @StringaErrore parameter, or the call throws and sets NumeroErrore
        ' to 1001.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSitoCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apro la connessione verso il server SQL.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore = ex.Message
        End Try

        If ErroreApertura = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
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

                'Creo l'oggetto SQLCommand
                Try
                    'Creo un oggetto Command associandolo al comando. 
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, or ADO.NET
                    ' rejects the command. Text longer than 4000 characters is cut to this size.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Area


                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@DescrizioneSito"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        'Eseguo la stored, senza attendermi il ritorno di alcun recordset. 
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' The code is read before the message so that the rule below can decide
                        ' whether the procedure's text survives.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            ' If reading or converting the output value throws, the message
                            ' becomes empty rather than aborting the method.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Only -1 and -2 keep the text from the procedure. For example, -1 keeps
                        ' @StringaErrore, while 1 or -8 replace it with the result of
                        ' StringaDescrizioneErrore30. Both comparisons are always evaluated
                        ' because And does not short-circuit, which does no harm here.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' The message is built from the procedure name and the code, so the
                            ' same code can read differently for another procedure.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' Closes the connection on every path where it was opened, including a failed
            ' existence check or execution.
            SQLConnessione.Close()
        Else
            ' Open failed, so StringaErrore keeps the exception text and NumeroErrore stays 0.
            ErroreFunzione = True
        End If


    End Sub

    Friend Sub SPSitoElimina300(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid)

        ' ***************************************************************
        '  Routine: SPSitoElimina300
        ' ***************************************************************

        Dim SQLConnessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreApertura As Boolean

        ' The procedure name comes from the SPSitoElimina entry, which is a different object from
        ' the create-or-modify one.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSitoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apro la connessione verso il server SQL.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore = ex.Message
        End Try

        If ErroreApertura = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ' Same existence check as in the create method: an unknown name yields no row and the
            ' unavailable-procedure message.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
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
                    ' The reader is closed before the stored procedure runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Creo l'oggetto SQLCommand
                Try
                    'Creo un oggetto Command associandolo al comando. 
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' The delete call takes no description. Besides this output it sends only the
                    ' three identifiers.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Area


                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Sito

                    Try
                        'Eseguo la stored, senza attendermi il ritorno di alcun recordset. 
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' As in the create methods, 1001 marks an exception raised by the call,
                        ' and StringaErrore keeps its text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        ' Same sign rule as the create method. For example, 1 is success and -8 is
                        ' failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' These codes do not match the create method. Here -8 means the site is
                        ' not empty, -7 that it does not exist, and -6 that it is a system object.
                        ' There is no -2 case, so -2 falls through to the generic message with the
                        ' code appended.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' For example, -2 gives the generic text followed by "(NomeComando
                                ' [-2])" and sets ErroreFunzione True.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            SQLConnessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPSitoElimina303(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid)

        ' ***************************************************************
        '  Routine: SPSitoElimina303
        ' ***************************************************************

        Dim SQLConnessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreApertura As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSitoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apro la connessione verso il server SQL.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            ErroreApertura = True
            ' The exception text from Open is the only message left when the connection cannot be
            ' opened.
            StringaErrore = ex.Message
        End Try

        If ErroreApertura = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure sets ErroreFunzione True with NumeroErrore still 0,
                        ' and no command is built.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Creo l'oggetto SQLCommand
                Try
                    'Creo un oggetto Command associandolo al comando. 
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' As in SPSitoCreaOModifica303, the output text needs an explicit size. 4000
                    ' characters is the most it can carry back.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Area


                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Sito

                    Try
                        'Eseguo la stored, senza attendermi il ritorno di alcun recordset. 
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' On an exception the code is 1001, and neither output parameter is read
                        ' afterwards.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            ' An unreadable or unconvertible output value falls back to an empty
                            ' message.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' -2 keeps the procedure's text as well, even though the delete Select
                        ' Case in SPSitoElimina300 lists no -2 code. Every other code, including
                        ' positive ones, gets its text from StringaDescrizioneErrore30.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' This is the single Close for every path after a successful Open.
            SQLConnessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

End Class

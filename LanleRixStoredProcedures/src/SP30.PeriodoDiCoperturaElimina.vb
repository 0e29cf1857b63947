' Deletes coverage records and coverage-period records by calling versioned SQL Server stored
' procedures, with one routine per procedure version. Each routine gets the procedure name from
' the Schema table and resets the shared result fields. It then opens its own connection, confirms
' through Sysobjects that the procedure exists, binds the parameters by name and runs the
' procedure. The outcome exists only in the class-level fields ErroreFunzione, NumeroErrore and
' StringaErrore, so a caller must read them before the next call overwrites them. A positive
' @Ritorno means success, any other value sets the error flag, and 1001 marks an exception thrown
' by ExecuteNonQuery; the versions differ only in whether @StringaErrore is sent and how codes
' become text.
#Region "Import"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
#End Region

Partial Public Class SP30

    ''' <summary>
    ''' Deletes one coverage, identified by the organization, contract and coverage GUIDs. It
    ''' returns nothing: callers read ErroreFunzione, NumeroErrore and StringaErrore afterwards.
    ''' Server and DataBase only feed StringaConnessione, so each call opens and closes its own
    ''' connection.
    ''' </summary>
    Friend Sub SPCoperturaElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        ' *********************************************************************************
        ' Elimina l'oggetto Copertura
        ' Operatore: API
        ' Timeout: 0.768
        ' Tabelle: CO_V030 [R]
        ' *********************************************************************************
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCoperturaElimina).NomeOggetto
        ' These result fields are not declared in the method and outlive each call, so they are
        ' reset first; otherwise a flag or code left by the previous call could be read as this
        ' call's result.
        ErroreFunzione = False
        NumeroErrore = 0
        ' Verifico l'accessibilità del database
        ' =====================================================================================================
        ' Apre la connessione
        ' ===================
        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        ' One variable holds two commands in turn: first the Sysobjects lookup, then the stored
        ' procedure command that replaces it further down.
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Try
            ' A failed Open jumps straight to the label at the end and skips every later step;
            ' StringaErrore keeps the exception message and NumeroErrore stays 0.
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreAperturaConnessione
        End Try
        ' Verifica l'esistenza della stored procedure
        ' ===========================================
        StringaSQL = "Select * from Sysobjects"
        ' object_id returns NULL for a name that matches no object, so a missing procedure gives
        ' an empty result instead of an exception.
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' The name is passed as a parameter value rather than spliced into the SQL text, and the
        ' dbo qualification makes object_id look it up in that schema.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' If this query throws, the flag set here skips every later block, but control still
            ' reaches the Close at the end.
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then
            With TabellaSQL
                ' Only whether a row exists matters; none of its columns are read.
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' NumeroErrore stays 0 here, the same as after a failed Open, so only
                    ' StringaErrore tells these two failures apart.
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            ' The reader has to be closed before the procedure runs on the same connection,
            ' because a SqlConnection without multiple active result sets allows one open reader
            ' at a time and the next execute would throw.
            TabellaSQL.Close()
        End If
        ' Imposta ed esegue il comando
        ' =====================================================================================================
        If ErroreFunzione = False Then
            ' imposta il comando
            Try
                ' With CommandType.StoredProcedure the command text is just the procedure name and
                ' parameters are matched by name, so the order of the Add calls below does not
                ' matter to the server.
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                ' compone l'output
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = System.Data.SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ' @Ritorno is read back after execution into NumeroErrore, and that value alone
                ' decides success or failure.
                ParametroSQL.Direction = System.Data.ParameterDirection.Output
                ' compone gli altri parametri in base alla versione
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = System.Data.SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' ADO.NET rejects a variable-length output parameter that has no Size, so a length
                ' is required; 4000 is the largest fixed NVarChar length.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = System.Data.ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDContratto"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto
                NomeParametroSQL = "@SIDCopertura"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Copertura
                ' esegue la query SQL
                Try
                    ' The row count returned by ExecuteNonQuery is ignored; the outcome comes only
                    ' from the output parameters.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 separates an exception thrown while executing, whether raised by the
                    ' server or the client library, from the codes the procedure itself returns;
                    ' StringaErrore holds the exception message.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' The Object value of the output parameter is converted implicitly to the
                    ' integer field.
                    NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                    Try
                        ' The conversion to String has its own Try, so a value that cannot be
                        ' converted leaves an empty string and does not abort the rest of the
                        ' handling.
                        StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Only positive codes count as success: 1 clears the flag, while 0 and every
                    ' negative code set it.
                    If NumeroErrore > 0 Then
                        ' Operazione riuscita, restituisce anche il tipo di evento avvenuto
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes -1 and -2 keep the text the procedure returned in @StringaErrore.
                    ' Every other code, success codes included, has that text replaced by the
                    ' FunzioniComuni30 lookup on procedure name and code. For example, -1 shows
                    ' the procedure's own message, while 1 or -5 shows the looked-up description.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
        End If
        ' Reached after success and after any failure that happens past the Open, so the
        ' connection is closed on all those paths.
        ConnessioneSQL.Close()
        Exit Sub
' Only a failed Open reaches this label; the connection never opened, so there is nothing to close
' before leaving.
ErroreAperturaConnessione:
        ErroreFunzione = True
        Exit Sub
    End Sub

    Friend Sub SPPeriodoDiCoperturaElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal GiornoDellaSettimana As Byte, ByVal OraInizio As Date, ByVal OraFine As Date)
        ' *********************************************************************************
        ' Elimina l'oggetto Periodo di Copertura (Versione 30.00)
        ' Operatore: API
        ' Timeout: 0.0003125
        ' Tabelle: PC_Ctr30 [E]
        '          PC_Cnt30 [E]
        '          PC_Cpr30 [E]
        '          PC_PdC30 [E]
        ' *********************************************************************************
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPeriodoDiCoperturaElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Verifico l'accessibilità del database
        ' =====================================================================================================
        ' Apre la connessione
        ' ===================
        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Try
            ' Same early exit as the other routines: on failure StringaErrore gets the exception
            ' message and NumeroErrore stays 0.
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreAperturaConnessione
        End Try
        ' Verifica l'esistenza della stored procedure
        ' ===========================================
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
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
            End With
            ' The reader is closed before the procedure command is executed on the same
            ' connection.
            TabellaSQL.Close()
        End If
        ' Imposta ed esegue il comando
        ' =====================================================================================================
        If ErroreFunzione = False Then
            ' imposta il comando
            Try
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                ' compone l'output
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = System.Data.SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = System.Data.ParameterDirection.Output
                ' compone gli altri parametri in base alla versione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDContratto"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto
                NomeParametroSQL = "@SIDCopertura"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Copertura
                NomeParametroSQL = "@GiornoDellaSettimana"
                ' TinyInt covers 0 to 255, the same range as Byte, so any GiornoDellaSettimana
                ' value converts without overflow.
                TipoParametroSQL = System.Data.SqlDbType.TinyInt
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GiornoDellaSettimana
                NomeParametroSQL = "@OraInizio"
                ' The SQL datetime type has a narrower range than Date. A value outside it, such
                ' as a time-only Date on year 1, makes execution throw, and that failure is
                ' reported as code 1001.
                TipoParametroSQL = System.Data.SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = OraInizio
                NomeParametroSQL = "@OraFine"
                TipoParametroSQL = System.Data.SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = OraFine
                ' esegue la query SQL
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' This version has no procedure text to keep, so every code, -1 included, gets
                    ' a fixed resource message in the Select Case below.
                    NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                    If NumeroErrore > 0 Then
                        ' Operazione riuscita, restituisce anche il tipo di evento avvenuto
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Example: a return of -5 sets ErroreFunzione and reports a read-only
                    ' organization, while a return of 1 clears it and reports a successful
                    ' deletion.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' This branch takes 0 and any unlisted code, positive ones too. A
                            ' return of 2 counts as success yet shows the unspecified-error text
                            ' followed by the procedure name and the code in brackets.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        ConnessioneSQL.Close()
        Exit Sub
ErroreAperturaConnessione:
        ErroreFunzione = True
        Exit Sub
    End Sub

    Friend Sub SPPeriodoDiCoperturaElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal GiornoDellaSettimana As Byte, ByVal OraInizio As Date, ByVal OraFine As Date)
        ' *********************************************************************************
        ' Elimina l'oggetto Periodo di Copertura (Versione 30.00)
        ' Operatore: API
        ' Timeout: 0.0003125
        ' Tabelle: PC_Ctr30 [E]
        '          PC_Cnt30 [E]
        '          PC_Cpr30 [E]
        '          PC_PdC30 [E]
        ' *********************************************************************************
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPeriodoDiCoperturaElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Verifico l'accessibilità del database
        ' =====================================================================================================
        ' Apre la connessione
        ' ===================
        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreAperturaConnessione
        End Try
        ' Verifica l'esistenza della stored procedure
        ' ===========================================
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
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
            End With
            ' The reader is closed here so the following ExecuteNonQuery can run on the same
            ' connection.
            TabellaSQL.Close()
        End If
        ' Imposta ed esegue il comando
        ' =====================================================================================================
        If ErroreFunzione = False Then
            ' imposta il comando
            Try
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                ' compone l'output
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = System.Data.SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = System.Data.ParameterDirection.Output
                ' compone gli altri parametri in base alla versione
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = System.Data.SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' As in the other routines, the output NVarChar needs an explicit length, even
                ' though this version reads the value only in the -1 case.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = System.Data.ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDContratto"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto
                NomeParametroSQL = "@SIDCopertura"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Copertura
                NomeParametroSQL = "@GiornoDellaSettimana"
                TipoParametroSQL = System.Data.SqlDbType.TinyInt
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GiornoDellaSettimana
                NomeParametroSQL = "@OraInizio"
                TipoParametroSQL = System.Data.SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = OraInizio
                NomeParametroSQL = "@OraFine"
                TipoParametroSQL = System.Data.SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = OraFine
                ' esegue la query SQL
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' Unlike the 303 routines, this version leaves -2 unlisted, so a -2 falls to
                    ' Case Else and loses the procedure's text.
                    NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                    If NumeroErrore > 0 Then
                        ' Operazione riuscita, restituisce anche il tipo di evento avvenuto
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        ' Code -1 has no text of its own here, so it takes the text the procedure
                        ' returned in @StringaErrore.
                        Case -1
                            ' -1 : Errori riscontrati durante l'esecuzione
                            Try
                                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                            Catch ex As Exception
                                StringaErrore = ""
                            End Try
                        Case 1
                            ' 1 : Oggetto eliminato correttamente
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        ' Compared with version 300, codes -7 to -5 are each shifted down by one,
                        ' -4 now reports a database update, and -3 keeps its licence meaning.
                        Case -7
                            ' -7 : L'oggetto non esiste
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -6
                            ' -6 : Operazione non possibile in SDL
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -5
                            ' -5 : Organizzazione non esiste
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                        Case -4
                            ' -4 : Database in aggiornamento
                            StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case -3
                            ' -3 : Licenza utenti scaduta
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Example: a return of 0 sets ErroreFunzione and shows the
                        ' unspecified-error text followed by the procedure name and 0 in brackets.
                        Case Else
                            ' Errore non specificato
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If
        ' Closes the connection after success and after every failure that happens past a
        ' successful Open.
        ConnessioneSQL.Close()
        Exit Sub
' Only the failed Open jumps here, with the connection still closed.
ErroreAperturaConnessione:
        ErroreFunzione = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Version 303 of the period deletion. It takes the same parameters as version 302, but picks
    ''' its message the same way as SPCoperturaElimina303: the procedure's text for -1 and -2, and
    ''' the FunzioniComuni30 lookup for every other code.
    ''' </summary>
    Friend Sub SPPeriodoDiCoperturaElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal GiornoDellaSettimana As Byte, ByVal OraInizio As Date, ByVal OraFine As Date)
        ' *********************************************************************************
        ' Elimina l'oggetto Periodo di Copertura (Versione 30.03)
        ' Operatore: API
        ' Timeout: 0.0003125
        ' Tabelle: PC_Ctr30 [E]
        '          PC_Cnt30 [E]
        '          PC_Cpr30 [E]
        '          PC_PdC30 [E]
        ' *********************************************************************************
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPeriodoDiCoperturaElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Verifico l'accessibilità del database
        ' =====================================================================================================
        ' Apre la connessione
        ' ===================
        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreAperturaConnessione
        End Try
        ' Verifica l'esistenza della stored procedure
        ' ===========================================
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' The existence check uses the same procedure name as the 300 and 302 routines, so it only
        ' confirms that a procedure with that name exists, not which version it is.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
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
            End With
            ' The reader is closed here so the procedure can run on the same connection.
            TabellaSQL.Close()
        End If
        ' Imposta ed esegue il comando
        ' =====================================================================================================
        If ErroreFunzione = False Then
            ' imposta il comando
            Try
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                ' compone l'output
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = System.Data.SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = System.Data.ParameterDirection.Output
                ' compone gli altri parametri in base alla versione
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = System.Data.SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = System.Data.ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDContratto"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto
                NomeParametroSQL = "@SIDCopertura"
                TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Copertura
                NomeParametroSQL = "@GiornoDellaSettimana"
                TipoParametroSQL = System.Data.SqlDbType.TinyInt
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Day of week, start and end time are sent exactly as received; this routine
                ' changes none of them.
                ComandoSQL.Parameters(NomeParametroSQL).Value = GiornoDellaSettimana
                NomeParametroSQL = "@OraInizio"
                TipoParametroSQL = System.Data.SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = OraInizio
                NomeParametroSQL = "@OraFine"
                TipoParametroSQL = System.Data.SqlDbType.DateTime
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = OraFine
                ' esegue la query SQL
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' The code is read before the text, and the text is always copied first, so
                    ' for -1 and -2 it survives the replacement step below.
                    NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ' Operazione riuscita, restituisce anche il tipo di evento avvenuto
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Example: -2 sets ErroreFunzione and keeps the procedure's @StringaErrore
                    ' text, while 1 clears the flag and replaces the text with the looked-up
                    ' description for that code.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
        End If
        ' Closes the connection after success and after any failure past the Open.
        ConnessioneSQL.Close()
        Exit Sub
' Reached only when Open fails; ErroreFunzione is set, NumeroErrore stays 0 and StringaErrore
' holds the exception message.
ErroreAperturaConnessione:
        ErroreFunzione = True
        Exit Sub
    End Sub

End Class

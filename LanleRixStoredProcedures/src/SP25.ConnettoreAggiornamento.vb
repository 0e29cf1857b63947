' Calls five connector stored procedures on a SQL Server database named by server and database:
' change a connector's settings, register a new one, delete one, trim its log by days to keep, and
' append a log line. Every method runs the same sequence. It resolves the procedure name from
' Schema and opens a fresh connection. It then confirms the procedure exists in sysobjects, binds
' an InputOutput @Ritorno plus the call's arguments, and executes. Finally it turns @Ritorno into
' a resource message. Results reach the caller only through the instance fields ErroreFunzione,
' NumeroErrore and StringaErrore, which each call resets and overwrites. Because of that, read one
' call's outcome before making the next call on the same object.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.CreazioneDataBase
Imports LanleRix.StoredProcedures.ClasseOggetto25

Partial Public Class SP25

    ' ALTER PROCEDURE [dbo].[LanleRix_ModificaConnettore]
    ' @Ritorno                smallint              output ,
    ' @NomeServerConnettore   varchar(50)                ,
    ' @NomeServizioNT         varchar(50)                ,
    ' @PortaTCP               int
    ' AS

    Friend Sub ModificaPortaConnettoreAggiornamento(ByVal Server As String,
                                  ByVal DataBase As String,
                                  ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String,
                                  ByVal PortaTCP As Integer)


        ' Set to True only when Open throws. It chooses between the whole procedure path and the
        ' short failure branch at the end, which leaves NumeroErrore at 0 and StringaErrore
        ' holding the connection exception text.
        Dim i As Boolean

        ' The procedure name is looked up in the schema table by code rather than written here.
        ' The existence check and the call therefore both use whatever name Schema maps
        ' SPConnettoreModificaPorta to.
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPConnettoreModificaPorta).NomeOggetto
        ' Reset on every call so that a failure flag or code left by an earlier method on this
        ' instance cannot leak into this call's result.
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        ' A new connection is built per call from the two names passed in. On the path where Open
        ' succeeds, it is closed before the method returns, whichever step below fails.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            i = True : Me.StringaErrore = ex.Message
        End Try
        If i = False Then
            Dim ComandoSQL As SqlCommand

            ' —————————————————————————————————————————————————————————————
            ' verifica esistenza oggetto da aggiornare
            Me.StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the schema-qualified name. An existing procedure yields one row
            ' in sysobjects and a missing one yields none, so the call is refused before any
            ' parameter is bound.
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ' The bracketed name is passed as a parameter value rather than concatenated into the
            ' query text, so it only ever reaches object_id as data.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
            Try
                ' If this query throws, ErroreFunzione is set. Every later block is then skipped,
                ' but ConnessioneSQL.Close is still reached.
                Me.TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
            End Try
            If Me.ErroreFunzione = False Then
                With Me.TabellaSQL
                    If .HasRows = True Then
                        ' Clearing StringaErrore here means a passed existence check carries no
                        ' stale text from a previous call into the steps below.
                        Me.StringaErrore = "" : Me.ErroreFunzione = False
                    Else
                        ' When the procedure is missing, ErroreFunzione is True while NumeroErrore
                        ' stays 0, which is how a caller can tell this case apart from a
                        ' procedure-reported negative code.
                        Me.ErroreFunzione = True : Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before ExecuteNonQuery runs on this connection.
                    ' ADO.NET allows only one open data reader per connection unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
            End If

            ' —————————————————————————————————————————————————————————————
            ' crea oggetto per l'esecuzione della stored procedure
            If Me.ErroreFunzione = False Then
                Try
                    ' ComandoSQL is replaced by a new command object, so the @NomeOggetto
                    ' parameter of the lookup query stays with the discarded command and is not
                    ' sent to the procedure.
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' assegna i parametri di chiamata
            If Me.ErroreFunzione = False Then
                ' parametri di ritorno
                Me.NomeParametroSQL = "@Ritorno"
                ' @Ritorno is seeded with 0 and made InputOutput. If the procedure never assigns
                ' it, 0 is read back, which lands in Case Else as an unspecified error with
                ' ErroreFunzione True.
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = 0
                ComandoSQL.Parameters(Me.NomeParametroSQL).Direction = Data.ParameterDirection.InputOutput
                ' parametri di chiamata
                Me.NomeParametroSQL = "@NomeServerConnettore"
                ' No Size is set on the VarChar parameters, so ADO.NET takes each length from the
                ' string passed. The varchar(50) widths in the header above are applied by the
                ' procedure on the server.
                Me.TipoParametroSQL = SqlDbType.VarChar
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NomeServerConnettore
                Me.NomeParametroSQL = "@NomeServizioNT"
                Me.TipoParametroSQL = SqlDbType.VarChar
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NomeServizioNT
                Me.NomeParametroSQL = "@PortaTCP"
                Me.TipoParametroSQL = SqlDbType.Int
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ' PortaTCP is sent unchanged with no check on the client side. A port the
                ' procedure rejects comes back as -4, which is mapped to the wrong-port message
                ' below.
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = PortaTCP

                ' If execution throws, NumeroErrore becomes 1001 and ErroreFunzione True, so the
                ' read-back block is skipped and 1001 survives. Callers can thus tell an execution
                ' exception (1001) from a pre-call failure (0) or a procedure code (negative).
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception : Me.ErroreFunzione = True : Me.NumeroErrore = 1001 : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' esegue la stored procedure
            If Me.ErroreFunzione = False Then
                ' legge il parametro di ritorno
                Me.NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                ' Any positive @Ritorno counts as success and zero or negative as failure. For
                ' example, 2 gives ErroreFunzione False, yet StringaErrore falls to Case Else, so
                ' only 1 produces the confirmation text.
                If Me.NumeroErrore > 0 Then
                    Me.ErroreFunzione = False
                Else
                    Me.ErroreFunzione = True
                End If
                ' Example: @Ritorno = -3 sets ErroreFunzione True and the licence-terms message.
                ' @Ritorno = 0 gives ErroreFunzione True and the generic text followed by " (" &
                ' NomeComando & " [0])".
                Select Case Me.NumeroErrore
                    Case 1 : Me.StringaErrore = My.Resources.Configurazione_modificata_correttamente
                    Case -1 : Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -2 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -4 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato
                    Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' The procedure name and the raw code are appended so that an unmapped
                        ' return value can still be traced to the procedure that produced it.
                        Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
                End Select
            End If
            ' —————————————————————————————————————————————————————————————

            ConnessioneSQL.Close()
        Else
            ' Reached only when Open failed. StringaErrore already holds the exception message,
            ' and NumeroErrore is still 0 from the reset above.
            Me.ErroreFunzione = True
        End If
    End Sub

    ' ALTER PROCEDURE [dbo].[LanleRix_NuovoConnettore]
    ' @Ritorno                smallint              output ,
    ' @NomeServerConnettore   varchar(50)                ,
    ' @NomeServizioNT         varchar(50)                ,
    ' @PortaTCP               int
    ' AS

    Friend Sub NuovoConnettoreAggiornamento(ByVal Server As String,
                                  ByVal DataBase As String,
                                  ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String,
                                  ByVal PortaTCP As Integer)


        ' Same open-failure flag as in ModificaPortaConnettoreAggiornamento. The steps below
        ' repeat that method's sequence line for line, so a change to the shared pattern must be
        ' made in every method of this class part.
        Dim i As Boolean

        ' Resolved by SPConnettoreAggiungi. Apart from this code and the message mapping at the
        ' end, the method sends exactly what the port change sends.
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPConnettoreAggiungi).NomeOggetto
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            i = True : Me.StringaErrore = ex.Message
        End Try
        If i = False Then
            Dim ComandoSQL As SqlCommand

            ' —————————————————————————————————————————————————————————————
            ' verifica esistenza oggetto da aggiornare
            Me.StringaSQL = "Select * from Sysobjects"
            ' Same sysobjects check. With no matching row, StringaErrore gets the
            ' not-available-for-this-version message and the insert is never attempted.
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
            Try
                Me.TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
            End Try
            If Me.ErroreFunzione = False Then
                With Me.TabellaSQL
                    If .HasRows = True Then
                        Me.StringaErrore = "" : Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True : Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader here is required before the ExecuteNonQuery below can use
                    ' the same connection.
                    .Close()
                End With
            End If

            ' —————————————————————————————————————————————————————————————
            ' crea oggetto per l'esecuzione della stored procedure
            If Me.ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' assegna i parametri di chiamata
            If Me.ErroreFunzione = False Then
                ' parametri di ritorno
                Me.NomeParametroSQL = "@Ritorno"
                ' The output parameter is added first, but a CommandType.StoredProcedure call
                ' binds parameters by name, so their order in the collection does not have to
                ' follow the header.
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = 0
                ComandoSQL.Parameters(Me.NomeParametroSQL).Direction = Data.ParameterDirection.InputOutput
                ' parametri di chiamata
                Me.NomeParametroSQL = "@NomeServerConnettore"
                Me.TipoParametroSQL = SqlDbType.VarChar
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NomeServerConnettore
                Me.NomeParametroSQL = "@NomeServizioNT"
                Me.TipoParametroSQL = SqlDbType.VarChar
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NomeServizioNT
                Me.NomeParametroSQL = "@PortaTCP"
                Me.TipoParametroSQL = SqlDbType.Int
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ' The port value goes through unchecked. Invalid ports and port clashes are
                ' detected only by the procedure, as -4 and -3 below.
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = PortaTCP

                ' An exception here leaves 1001 in NumeroErrore, as in every method of this class
                ' part.
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception : Me.ErroreFunzione = True : Me.NumeroErrore = 1001 : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' esegue la stored procedure
            If Me.ErroreFunzione = False Then
                ' legge il parametro di ritorno
                Me.NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                ' The success rule is the same as before: positive is success, zero or negative is
                ' failure.
                If Me.NumeroErrore > 0 Then
                    Me.ErroreFunzione = False
                Else
                    Me.ErroreFunzione = True
                End If
                ' Here -2 and -3 report duplicates. -2 means a connector of this type is already
                ' registered in the database, and -3 means one already uses the same console port
                ' on this server. -4 shares the wrong-port message with the port change.
                Select Case Me.NumeroErrore
                    Case 1 : Me.StringaErrore = My.Resources.Oggetto_creato_correttamente
                    Case -1 : Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -2 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database
                    Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_che_usa_la_stessa_porta_console_è_già_registrato_su_questo_server
                    Case -4 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato
                    Case Else
                        Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
                End Select
            End If
            ' —————————————————————————————————————————————————————————————

            ConnessioneSQL.Close()
        Else
            ' Open failed, so the result is ErroreFunzione True, NumeroErrore 0 and the exception
            ' text.
            Me.ErroreFunzione = True
        End If
    End Sub

    ' ALTER PROCEDURE [dbo].[LanleRix_EliminaConnettore]
    ' @Ritorno                smallint            output,
    ' @NomeServerConnettore   varchar ( 50 )              ,
    ' @NomeServizioNT         varchar ( 50 )
    ' AS

    Friend Sub EliminaConnettoreAggiornamento(ByVal Server As String,
                                  ByVal DataBase As String,
                                  ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String)


        ' Flag for an Open failure, handled as in the methods above. This procedure receives only
        ' the two identifying names.
        Dim i As Boolean

        ' SPConnettoreElimina is the procedure that this call checks for and then executes.
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPConnettoreElimina).NomeOggetto
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            i = True : Me.StringaErrore = ex.Message
        End Try
        If i = False Then
            Dim ComandoSQL As SqlCommand

            ' —————————————————————————————————————————————————————————————
            ' verifica esistenza oggetto da aggiornare
            Me.StringaSQL = "Select * from Sysobjects"
            ' A missing delete procedure is reported with the same not-available message as the
            ' other calls.
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
            Try
                Me.TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
            End Try
            If Me.ErroreFunzione = False Then
                With Me.TabellaSQL
                    If .HasRows = True Then
                        Me.StringaErrore = "" : Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True : Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Reader closed before the delete command is created on the same connection.
                    .Close()
                End With
            End If

            ' —————————————————————————————————————————————————————————————
            ' crea oggetto per l'esecuzione della stored procedure
            If Me.ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' assegna i parametri di chiamata
            If Me.ErroreFunzione = False Then
                ' parametri di ritorno
                Me.NomeParametroSQL = "@Ritorno"
                ' Seeded with 0 as elsewhere, so a procedure that returns without setting it is
                ' reported through Case Else.
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = 0
                ComandoSQL.Parameters(Me.NomeParametroSQL).Direction = Data.ParameterDirection.InputOutput
                ' parametri di chiamata
                Me.NomeParametroSQL = "@NomeServerConnettore"
                Me.TipoParametroSQL = SqlDbType.VarChar
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NomeServerConnettore
                Me.NomeParametroSQL = "@NomeServizioNT"
                Me.TipoParametroSQL = SqlDbType.VarChar
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ' The server name and NT service name are the only arguments, matching the
                ' three-parameter header above; no port is needed to pick the connector.
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NomeServizioNT

                ' The 1001 code is set only when the delete call itself throws.
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception : Me.ErroreFunzione = True : Me.NumeroErrore = 1001 : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' esegue la stored procedure
            If Me.ErroreFunzione = False Then
                ' legge il parametro di ritorno
                Me.NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                ' Zero or negative marks failure; 1 is the only positive code with its own
                ' message.
                If Me.NumeroErrore > 0 Then
                    Me.ErroreFunzione = False
                Else
                    Me.ErroreFunzione = True
                End If
                ' Codes: 1 deleted; -1 the deletion hit errors, with a message specific to this
                ' call rather than the shared one; -2 the object does not exist. Anything else
                ' goes to the generic message.
                Select Case Me.NumeroErrore
                    Case 1 : Me.StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                    Case -1 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_eliminato_a_causa_di_errori_durante_l_esecuzione_del_comando_di_eliminazione
                    Case -2 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case Else
                        Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
                End Select
            End If
            ' —————————————————————————————————————————————————————————————

            ConnessioneSQL.Close()
        Else
            ' Connection never opened, so nothing else was attempted.
            Me.ErroreFunzione = True
        End If
    End Sub

    ' ALTER PROCEDURE [dbo].[LanleRix_ConnettoreEliminaLog]
    ' @Ritorno                smallint      output,
    ' @NomeServerConnettore   char ( 50 )       ,
    ' @NomeServizioNT         char ( 50 )       ,
    ' @GiorniDaTenere         int
    ' AS

    Friend Sub EliminaLogAggiornamento(ByVal Server As String,
                                  ByVal DataBase As String,
                                  ByVal ServerConnettore As String, ByVal ServizioNT As String,
                                  ByVal GiorniDaTenere As Integer)


        ' Open-failure flag, as in the methods above.
        Dim i As Boolean

        ' SPConnettoreEliminaLog is resolved here. The parameter names below differ from the
        ' argument names (ServerConnettore, ServizioNT), so the mapping is by position in this
        ' method.
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPConnettoreEliminaLog).NomeOggetto
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            i = True : Me.StringaErrore = ex.Message
        End Try
        If i = False Then
            Dim ComandoSQL As SqlCommand

            ' —————————————————————————————————————————————————————————————
            ' verifica esistenza oggetto da aggiornare
            Me.StringaSQL = "Select * from Sysobjects"
            ' Same sysobjects lookup. A database without the log procedure stops here with
            ' ErroreFunzione True and NumeroErrore 0.
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
            Try
                Me.TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
            End Try
            If Me.ErroreFunzione = False Then
                With Me.TabellaSQL
                    If .HasRows = True Then
                        Me.StringaErrore = "" : Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True : Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Reader closed before the next command runs on this connection.
                    .Close()
                End With
            End If

            ' —————————————————————————————————————————————————————————————
            ' crea oggetto per l'esecuzione della stored procedure
            If Me.ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' assegna i parametri di chiamata
            If Me.ErroreFunzione = False Then
                ' parametri di ritorno
                Me.NomeParametroSQL = "@Ritorno"
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = 0
                ComandoSQL.Parameters(Me.NomeParametroSQL).Direction = Data.ParameterDirection.InputOutput
                ' parametri di chiamata
                Me.NomeParametroSQL = "@NomeServerConnettore"
                ' Char is used here instead of VarChar, matching the char(50) declaration in the
                ' header. With no Size set, the length sent follows the string passed.
                Me.TipoParametroSQL = SqlDbType.Char
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = ServerConnettore
                Me.NomeParametroSQL = "@NomeServizioNT"
                Me.TipoParametroSQL = SqlDbType.Char
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = ServizioNT
                Me.NomeParametroSQL = "@GiorniDaTenere"
                Me.TipoParametroSQL = SqlDbType.Int
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ' GiorniDaTenere is passed straight through. Its meaning and any bound on it are
                ' decided by the procedure, which this code cannot see beyond the return code.
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = GiorniDaTenere

                ' An execution exception is reported as 1001, never as one of the negative codes
                ' below.
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception : Me.ErroreFunzione = True : Me.NumeroErrore = 1001 : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' esegue la stored procedure
            If Me.ErroreFunzione = False Then
                ' legge il parametro di ritorno
                Me.NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                ' Success rule unchanged: only positive values clear ErroreFunzione.
                If Me.NumeroErrore > 0 Then
                    Me.ErroreFunzione = False
                Else
                    Me.ErroreFunzione = True
                End If
                ' This procedure has the widest set of codes: -3 licence, -4 connector not found,
                ' -5 and -6 the first remaining log row or the remaining row count could not be
                ' determined. Here -4 means not found, unlike in the port-change and register
                ' methods above, where -4 is the wrong-port code.
                Select Case Me.NumeroErrore
                    Case 1 : Me.StringaErrore = My.Resources.Log_eliminato_correttamente
                    Case -1 : Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -6 : Me.StringaErrore = My.Resources.Impossibile_determinare_il_numero_delle_righe_rimaste_nel_log
                    Case -5 : Me.StringaErrore = My.Resources.Impossibile_determinare_il_valore_della_prima_riga_rimasta_nel_log
                    Case -4 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_connettore_non_è_stato_trovato
                    Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
                End Select
            End If
            ' —————————————————————————————————————————————————————————————

            ConnessioneSQL.Close()
        Else
            ' Open failed, so the log is untouched and StringaErrore holds the connection error.
            Me.ErroreFunzione = True
        End If
    End Sub

    ' ALTER PROCEDURE [dbo].[LanleRix_ConnettoreAggiungiRiga]
    ' @Ritorno                smallint      output,
    ' @NomeServerConnettore   char ( 50 )       ,
    ' @NomeServizioNT         char ( 50 )       ,
    ' @Indent                tinyint           ,
    ' @CodiceRiga            tinyint           ,
    ' @RigaLog               char (500 )       ,
    ' @TipoOggetto           tinyint           ,
    ' @NomeOggetto           char ( 50 )
    ' AS

    Friend Sub LanleRixConNuovaRigaLog(ByVal Server As String,
                              ByVal DataBase As String,
                              ByVal ServerConnettore As String, ByVal ServizioNT As String,
                              ByVal NumeroIndent As Byte,
                              ByVal CodiceRiga As Byte,
                              ByVal TestoRiga As String,
                              ByVal TipoOggetto As Byte,
                              ByVal NomeOggetto As String)


        ' Open-failure flag; the log-line procedure takes the most arguments of the calls here.
        Dim i As Boolean
        ' SPLanleRixConLogAggiungiLinea selects the log-append procedure that is checked for and
        ' called below.
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPLanleRixConLogAggiungiLinea).NomeOggetto
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            i = True : Me.StringaErrore = ex.Message
        End Try
        If i = False Then
            Dim ComandoSQL As SqlCommand

            ' —————————————————————————————————————————————————————————————
            ' verifica esistenza oggetto da aggiornare
            Me.StringaSQL = "Select * from Sysobjects"
            ' Parameterized object_id lookup, identical to the other methods.
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Me.NomeComando & "]")
            Try
                Me.TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
            End Try
            If Me.ErroreFunzione = False Then
                With Me.TabellaSQL
                    If .HasRows = True Then
                        Me.StringaErrore = "" : Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True : Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command reuses the connection.
                    .Close()
                End With
            End If

            ' —————————————————————————————————————————————————————————————
            ' crea oggetto per l'esecuzione della stored procedure
            If Me.ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception : Me.ErroreFunzione = True : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' assegna i parametri di chiamata
            If Me.ErroreFunzione = False Then
                ' parametri di ritorno
                Me.NomeParametroSQL = "@Ritorno"
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = 0
                ComandoSQL.Parameters(Me.NomeParametroSQL).Direction = Data.ParameterDirection.InputOutput
                ' parametri di chiamata
                Me.NomeParametroSQL = "@NomeServerConnettore"
                ' Char parameters again, as the header declares char for the names, the line text
                ' and the object name.
                Me.TipoParametroSQL = SqlDbType.Char
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = ServerConnettore
                Me.NomeParametroSQL = "@NomeServizioNT"
                Me.TipoParametroSQL = SqlDbType.Char
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = ServizioNT
                Me.NomeParametroSQL = "@Indent"
                ' NumeroIndent, CodiceRiga and TipoOggetto are declared Byte, which matches
                ' tinyint's 0 to 255 range, so no out-of-range value can reach these three
                ' parameters.
                Me.TipoParametroSQL = SqlDbType.TinyInt
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NumeroIndent
                Me.NomeParametroSQL = "@CodiceRiga"
                Me.TipoParametroSQL = SqlDbType.TinyInt
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = CodiceRiga
                Me.NomeParametroSQL = "@RigaLog"
                ' @RigaLog is declared char(500) in the header. No Size is set here, so the text
                ' is sent at its own length and the width is applied on the server.
                Me.TipoParametroSQL = SqlDbType.Char
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = TestoRiga
                Me.NomeParametroSQL = "@TipoOggetto"
                Me.TipoParametroSQL = SqlDbType.TinyInt
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = TipoOggetto
                ' This @NomeOggetto is a procedure argument. It has nothing to do with the
                ' @NomeOggetto used in the sysobjects query, which belonged to the earlier command
                ' object.
                Me.NomeParametroSQL = "@NomeOggetto"
                Me.TipoParametroSQL = SqlDbType.Char
                Me.ParametroSQL = ComandoSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                ComandoSQL.Parameters(Me.NomeParametroSQL).Value = NomeOggetto

                ' On an exception NumeroErrore is 1001 and the read-back below is skipped.
                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception : Me.ErroreFunzione = True : Me.NumeroErrore = 1001 : Me.StringaErrore = ex.Message
                End Try
            End If

            ' —————————————————————————————————————————————————————————————
            ' esegue la stored procedure
            If Me.ErroreFunzione = False Then
                ' legge il parametro di ritorno
                Me.NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                ' Positive means the line was added; zero or negative flags a failure.
                If Me.NumeroErrore > 0 Then
                    Me.ErroreFunzione = False
                Else
                    Me.ErroreFunzione = True
                End If
                ' Only 1 and -1 are mapped for this procedure. Any other code, 0 included, yields
                ' the generic message with the procedure name and the code in brackets.
                Select Case Me.NumeroErrore
                    Case 1 : Me.StringaErrore = My.Resources.Riga_log_aggiunta_correttamente
                    Case -1 : Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case Else
                        Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
                End Select
            End If
            ' —————————————————————————————————————————————————————————————

            ConnessioneSQL.Close()
        Else
            ' Reached when Open threw. No line is written, and NumeroErrore stays 0.
            Me.ErroreFunzione = True
        End If
    End Sub

End Class

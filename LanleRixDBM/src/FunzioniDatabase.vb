''' <summary>
''' The SQL Server work behind the steps of Crea30/35, Aggiorna25/30/35, BackupRestore and the
''' activation. Every step function takes SwErrore ByRef, sets it True on failure and returns the
''' error text ("" on success). The *Asincrono functions run their command in the background and
''' keep the wizard's grid painted, showing the seconds elapsed in the step's cell. Object scripts
''' come from the schema objects of 011; names of databases, assemblies and owners go into DDL in
''' brackets, values go as parameters.
''' </summary>
Public Module FunzioniDatabase

    ''' <summary>
    ''' Name under which the program's CLR assembly is created, read, altered and dropped.
    ''' CaricaAssembly creates it under this name, and LeggiPermissionSetAssembly,
    ''' ModificaPermissionSetAssembly and EliminaAssembly look it up by the same name, so all of
    ''' them must keep using this constant.
    ''' </summary>
    Private Const ASSEMBLY_DATABASE As String = "LanleRixDatabase"
    ''' <summary>
    ''' Separate name for the activation assembly, so EliminaAssemblyAttivazione drops only that one
    ''' and leaves the LanleRixDatabase assembly in place.
    ''' </summary>
    Private Const ASSEMBLY_ATTIVAZIONE As String = "LanleRixAttivazione"

#Region "connessione ed esecuzione"
    ''' <summary>
    ''' Connection string to a database of the instance, trusted or with the instance's SQL login.
    ''' </summary>
    Private Function StringaConnessione(ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        ' Unpacks the instance object into the five-argument overload below. Every step that
        ' receives an Istanza connects through here, so server, login and time-out are chosen in
        ' one place.
        Return StringaConnessione(Istanza.NomeServerCompleto, NomeDataBase, Istanza.SwConnessioneTrusted, Istanza.NomeUtenteSQL, Istanza.PasswordUtenteSQL)
    End Function

    ''' <summary>
    ''' Builds the string through the SP class of the LanleRix.StoredProcedures library, passing the
    ''' module's ConnectionTimeOut to it. This gives the string the same format the rest of that
    ''' library uses.
    ''' </summary>
    Private Function StringaConnessione(ByVal NomeServerCompleto As String, ByVal NomeDataBase As String, ByVal SwConnessioneTrusted As Boolean, ByVal NomeUtenteSQL As String, ByVal PasswordUtenteSQL As String) As String
        Dim S As LanleRix.StoredProcedures.SP
        ' With SwConnessioneTrusted set, the user name and password are not passed at all and the
        ' login comes from the running account. Otherwise they go to the constructor together with
        ' the time-out.
        If SwConnessioneTrusted Then
            S = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Else
            S = New LanleRix.StoredProcedures.SP(ConnectionTimeOut, NomeUtenteSQL, PasswordUtenteSQL)
        End If
        ' The same string serves both the blocking and the background calls in Esegui, and also
        ' the LeggiValore reads.
        Return S.StringaConnessioneAsincrona(NomeServerCompleto, NomeDataBase)
    End Function

    ''' <summary>
    ''' Joins server and instance the way SQL Server names a named instance. "SRV" with "" gives
    ''' "SRV", and "SRV" with "SQLEXPRESS" gives "SRV\SQLEXPRESS". An instance name of only blanks
    ''' counts as empty.
    ''' </summary>
    Private Function NomeServerCompleto(ByVal NomeServer As String, ByVal NomeIstanza As String) As String
        If Trim(NomeIstanza) = "" Then Return NomeServer
        Return NomeServer & "\" & NomeIstanza
    End Function

    ''' <summary>
    ''' A name in brackets for DDL, with any ] doubled.
    ''' </summary>
    Private Function Q(ByVal Nome As String) As String
        ' Used for database, owner and assembly names, which DDL cannot take as parameters.
        ' Example: "My]Db" becomes "[My]]Db]", so a bracket inside the name stays part of the
        ' identifier.
        Return "[" & Nome.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' SqlParameter infers the SQL type from the value. A String goes as nvarchar, and the Byte()
    ''' content in CaricaAssembly goes as varbinary.
    ''' </summary>
    Private Function P(ByVal Nome As String, ByVal Valore As Object) As SqlClient.SqlParameter
        Return New SqlClient.SqlParameter(Nome, Valore)
    End Function

    ''' <summary>
    ''' Runs Sql without a time limit. With a cell the command runs in the background while the
    ''' cell shows the seconds elapsed and the window keeps painting.
    ''' </summary>
    Private Function Esegui(ByRef SwErrore As Boolean, ByVal Connessione As String, ByVal Sql As String, ByVal Cella As DataGridViewCell, ByVal ParamArray Parametri() As SqlClient.SqlParameter) As String
        ' Cleared first, so a flag reused from an earlier step never carries a stale True into
        ' this one.
        SwErrore = False
        Try
            Using ConnessioneSQL As New SqlClient.SqlConnection(Connessione), Comando As New SqlClient.SqlCommand(Sql, ConnessioneSQL)
                ' A CommandTimeout of 0 means SqlCommand waits without limit. Long backups,
                ' restores and schema scripts are therefore not cut off, however long they take.
                Comando.CommandTimeout = 0
                ' An empty ParamArray adds nothing. DDL text built with Q needs no parameters,
                ' while values such as file paths go in here.
                Comando.Parameters.AddRange(Parametri)
                ConnessioneSQL.Open()
                ' Without a cell, the call blocks the calling thread until SQL Server finishes.
                If Cella Is Nothing Then
                    Comando.ExecuteNonQuery()
                Else
                    Dim Inizio As Date = Now
                    ' ExecuteNonQueryAsync returns at once with a running task, so the loop below
                    ' can poll it.
                    Dim Esecuzione As Task(Of Integer) = Comando.ExecuteNonQueryAsync()
                    Do Until Esecuzione.IsCompleted
                        ' The elapsed time is rounded by CInt. For example, after 2.6 s the cell
                        ' reads "... " plus the in_esecuzione text plus " (3 s)". The cell is
                        ' rewritten about ten times a second.
                        Cella.Value = "... " & My.Resources.in_esecuzione & " (" & CInt((Now - Inizio).TotalSeconds) & " s)"
                        ' DoEvents lets the window handle paint and input messages while this
                        ' thread polls. Without it the grid would show nothing new until the
                        ' command ended.
                        Application.DoEvents()
                        Threading.Thread.Sleep(100)
                    Loop
                    ' GetResult rethrows a failed task's original exception rather than an
                    ' AggregateException, so the Catch below returns the SQL Server message
                    ' itself.
                    Esecuzione.GetAwaiter().GetResult()
                End If
            End Using
            Return ""
        Catch ex As Exception
            ' Every failure, whether on opening, on the command or on the task, ends here. It
            ' becomes SwErrore True plus the message, and nothing is thrown to the caller.
            SwErrore = True
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Unlike Esegui, this lets exceptions escape and keeps SqlCommand's default 30-second
    ''' time-out, so each caller wraps it in Try. It returns the first column of the first row:
    ''' Nothing when there is no row, and DBNull for a NULL value.
    ''' </summary>
    Private Function LeggiValore(ByVal Connessione As String, ByVal Sql As String, ByVal ParamArray Parametri() As SqlClient.SqlParameter) As Object
        Using ConnessioneSQL As New SqlClient.SqlConnection(Connessione), Comando As New SqlClient.SqlCommand(Sql, ConnessioneSQL)
            Comando.Parameters.AddRange(Parametri)
            ConnessioneSQL.Open()
            Return Comando.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Runs a script of a schema object; an empty script has nothing to do.
    ''' </summary>
    Private Function EseguiScriptOggetto(ByRef SwErrore As Boolean, ByVal Script As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal Cella As DataGridViewCell) As String
        SwErrore = False
        ' A blank script counts as done, with SwErrore False. This lets objects without a drop or
        ' grant script pass through CreaOggetto and CreaTabellaAsincrono.
        If Trim(Script) = "" Then Return ""
        Return Esegui(SwErrore, StringaConnessione(Istanza, NomeDataBase), Script, Cella)
    End Function
#End Region

#Region "griglia"
    ''' <summary>
    ''' Fits both columns of a step grid to their text and brings row Indice into view (an index
    ''' past the end, like the 100 passed before the first step, only fits the columns). With
    ''' SwAvviso the row wraps so a long warning shows in full.
    ''' </summary>
    Public Sub RisistemaColonne(ByRef Griglia As DataGridView, ByVal Indice As Integer, ByVal SwAvviso As Boolean)
        ' AllCells measures every cell, header included, so a long step message widens its column
        ' rather than being cut.
        Griglia.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        ' Only indexes of existing rows are used. The 100 passed before the first step, or a
        ' negative index, stops after the resize.
        If Indice >= 0 AndAlso Indice < Griglia.Rows.Count Then
            If SwAvviso Then
                ' Wrapping plus AutoResizeRow makes only this row taller, so the warning shows in
                ' full while the other rows keep their height.
                Griglia.Rows(Indice).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Griglia.AutoResizeRow(Indice)
            End If
            ' Scrolls the grid so the row is the topmost one shown.
            Griglia.FirstDisplayedScrollingRowIndex = Indice
        End If
    End Sub
#End Region

#Region "server e istanze"
    ''' <summary>
    ''' Version of the SQL Server instance; 0.0.0 when it cannot be reached.
    ''' </summary>
    Public Function ServerSQLLeggiVersioneServerSQL(ByVal NomeServer As String, ByVal NomeIstanza As String, ByVal SwConnessioneTrusted As Boolean, ByVal NomeUtenteSQL As String, ByVal PasswordUtenteSQL As String) As System.Version
        Try
            ' ProductVersion is text such as "15.0.2000.5", which parses to Version 15.0.2000.5.
            ' Any failure, including text that does not parse, ends in the 0.0.0 below, which
            ' callers can compare against.
            Return New System.Version(CStr(LeggiValore(StringaConnessione(NomeServerCompleto(NomeServer, NomeIstanza), "master", SwConnessioneTrusted, NomeUtenteSQL, PasswordUtenteSQL),
                                                      "select cast(serverproperty('ProductVersion') as nvarchar(128))")))
        Catch ex As Exception
            Return New System.Version(0, 0, 0)
        End Try
    End Function

    ''' <summary>
    ''' "64bit" for a 64-bit instance, "32bit" otherwise, "" when it cannot be reached.
    ''' </summary>
    Public Function ServerSQLLeggiPiattaformaServerSQL(ByVal NomeServer As String, ByVal NomeIstanza As String, ByVal SwConnessioneTrusted As Boolean, ByVal NomeUtenteSQL As String, ByVal PasswordUtenteSQL As String) As String
        Try
            ' An Edition value such as "Developer Edition (64-bit)" contains "64-bit". Every other
            ' value, and any edition text without that suffix, is reported as "32bit".
            Dim Edizione As String = CStr(LeggiValore(StringaConnessione(NomeServerCompleto(NomeServer, NomeIstanza), "master", SwConnessioneTrusted, NomeUtenteSQL, PasswordUtenteSQL),
                                                     "select cast(serverproperty('Edition') as nvarchar(128))"))
            If Edizione.Contains("64-bit") Then Return "64bit"
            Return "32bit"
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' True when a database of that name exists on the instance (False also when it cannot be reached).
    ''' </summary>
    Public Function DataBaseGiàPresente(ByVal NomeServer As String, ByVal NomeIstanza As String, ByVal NomeDataBase As String, ByVal SwConnessioneTrusted As Boolean, ByVal NomeUtenteSQL As String, ByVal PasswordUtenteSQL As String) As Boolean
        Try
            ' The name goes as a parameter, so it needs no quoting. count(*) > 0 turns the row
            ' count into the Boolean.
            Return CInt(LeggiValore(StringaConnessione(NomeServerCompleto(NomeServer, NomeIstanza), "master", SwConnessioneTrusted, NomeUtenteSQL, PasswordUtenteSQL),
                                    "select count(*) from sys.databases where name = @Nome", P("@Nome", NomeDataBase))) > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The instance's default data folder, locally and as the administrative share seen from
    ''' here (\\SERVER\D$\...). On failure the message is in Messaggio and the result is False.
    ''' </summary>
    Public Function TrovaDirectoryDiCreazione(ByVal NomeServer As String, ByVal NomeIstanza As String, ByRef PercorsoLocale As String, ByRef PercorsoRete As String, ByRef Messaggio As String, ByVal SwConnessioneTrusted As Boolean, ByVal NomeUtenteSQL As String, ByVal PasswordUtenteSQL As String) As Boolean
        ' InstanceDefaultDataPath can be NULL, so the fallback takes master's first data file and
        ' strips the file name from it. For "C:\Data\master.mdf" (18 characters), the reversed
        ' text has its first backslash at 11, so left(…, 18 - 11) gives "C:\Data".
        Return TrovaDirectory(NomeServer, NomeIstanza, PercorsoLocale, PercorsoRete, Messaggio, SwConnessioneTrusted, NomeUtenteSQL, PasswordUtenteSQL,
                              "select isnull(cast(serverproperty('InstanceDefaultDataPath') as nvarchar(4000)), (select left(physical_name, len(physical_name) - charindex('\', reverse(physical_name))) from sys.master_files where database_id = 1 and file_id = 1))")
    End Function

    ''' <summary>
    ''' The instance's default backup folder, as TrovaDirectoryDiCreazione gives the data folder.
    ''' </summary>
    Public Function TrovaDirectoryDiBackup(ByVal NomeServer As String, ByVal NomeIstanza As String, ByRef PercorsoLocale As String, ByRef PercorsoRete As String, ByRef Messaggio As String, ByVal SwConnessioneTrusted As Boolean, ByVal NomeUtenteSQL As String, ByVal PasswordUtenteSQL As String) As Boolean
        ' xp_instance_regread reads the instance's BackupDirectory setting into @Cartella, and the
        ' final select returns it as the single value LeggiValore reads.
        Return TrovaDirectory(NomeServer, NomeIstanza, PercorsoLocale, PercorsoRete, Messaggio, SwConnessioneTrusted, NomeUtenteSQL, PasswordUtenteSQL,
                              "declare @Cartella nvarchar(4000); exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE', N'Software\Microsoft\MSSQLServer\MSSQLServer', N'BackupDirectory', @Cartella output; select @Cartella")
    End Function

    Private Function TrovaDirectory(ByVal NomeServer As String, ByVal NomeIstanza As String, ByRef PercorsoLocale As String, ByRef PercorsoRete As String, ByRef Messaggio As String, ByVal SwConnessioneTrusted As Boolean, ByVal NomeUtenteSQL As String, ByVal PasswordUtenteSQL As String, ByVal Sql As String) As Boolean
        Try
            ' TrimEnd drops trailing backslashes, so both paths end without one. For example,
            ' "D:\SQL\Backup\" becomes "D:\SQL\Backup".
            PercorsoLocale = CStr(LeggiValore(StringaConnessione(NomeServerCompleto(NomeServer, NomeIstanza), "master", SwConnessioneTrusted, NomeUtenteSQL, PasswordUtenteSQL), Sql)).TrimEnd("\"c)
            ' Builds the administrative share from the bare server name, since shares belong to
            ' the machine and not to the instance. "D:\SQL\Data" on SRV becomes
            ' "\\SRV\D$\SQL\Data".
            PercorsoRete = "\\" & NomeServer & "\" & PercorsoLocale.Replace(":", "$")
            Return True
        Catch ex As Exception
            ' Messaggio is written only on failure; on success it keeps whatever the caller put in
            ' it.
            Messaggio = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes sure the local instance's SQL Server service runs: when it is stopped it is started
    ''' and FormAttesaRiavvioServizio waits for it. False when the service cannot be read or started.
    ''' </summary>
    Public Function ConfermaAvvioServizioSQLServer(ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As Boolean
        ' The default instance's service is MSSQLSERVER, and a named one is MSSQL$ plus its name.
        ' For example, "SQLEXPRESS" gives "MSSQL$SQLEXPRESS". A blank instance name counts as
        ' default even when SwIstanzaPredefinita is False.
        Dim NomeServizio As String = If(Istanza.SwIstanzaPredefinita OrElse Trim(Istanza.NomeIstanza) = "", "MSSQLSERVER", "MSSQL$" & Istanza.NomeIstanza)
        Try
            ' The shared ServiceControllerSQLService is repointed at this service on every call.
            ' Refresh makes Status report the current state instead of a cached one.
            ServiceControllerSQLService.ServiceName = NomeServizio
            ServiceControllerSQLService.Refresh()
            ' A running service returns True at once, without showing the waiting form.
            If ServiceControllerSQLService.Status = System.ServiceProcess.ServiceControllerStatus.Running Then Return True
            ServiceControllerSQLService.Start()
            ' The result is whatever the waiting form reports for the start it watches.
            Return New FormAttesaRiavvioServizio().ShowDialogConDati(NomeServizio, TipoAzioneServizio.AVVIA, ServiceControllerSQLService)
        Catch ex As Exception
            ' Any exception, such as an unknown service name or no right to start it, gives False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the instance runs CLR code and turns 'clr enabled' on when it is off.
    ''' </summary>
    Public Function ControlloCLREnabledDaLocale(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' value_in_use is the setting in force. sp_configure and reconfigure run only when it is
        ' 0, so an instance that already has CLR on is left unchanged. A failure, for example
        ' lacking the right to change server settings, comes back as the message.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"),
                      "if (select cast(value_in_use as int) from sys.configurations where name = 'clr enabled') = 0 begin exec sp_configure 'clr enabled', 1; reconfigure end", Nothing)
    End Function

    ''' <summary>
    ''' The same check for an instance reached over the network.
    ''' </summary>
    Public Function ControlloCLREnabledDaRemoto(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' Both checks run the same statement over a connection string, so reaching the instance
        ' over the network needs nothing different.
        Return ControlloCLREnabledDaLocale(SwErrore, Istanza)
    End Function
#End Region

#Region "database"
    ''' <summary>
    ''' Size in bytes of the model database, the least a new database may have.
    ''' </summary>
    Public Function LeggiDimensioneDatabaseModel(ByRef SwErrore As Boolean, ByRef DimensioneInByte As Integer, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        SwErrore = False
        Try
            ' sys.database_files counts size in 8 KB pages, and type 0 keeps only data files,
            ' leaving the log out. For example, 1024 pages × 8192 gives 8,388,608 bytes. The
            ' product must fit an Integer, or the CInt fails and the error text is returned.
            DimensioneInByte = CInt(LeggiValore(StringaConnessione(Istanza, "master"), "select sum(cast(size as bigint)) * 8192 from model.sys.database_files where type = 0"))
            Return ""
        Catch ex As Exception
            SwErrore = True
            Return ex.Message
        End Try
    End Function

    Public Function CreaDataBase(ByRef SwErrore As Boolean, ByVal Percorso As String, ByVal NomeDataBase As String, ByVal DimensioneInByte As Integer, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' Path and name joined with one backslash: "D:\Data\" and "LRX" give "D:\Data\LRX".
        ' Apostrophes are doubled for the N'...' literals, so "O'Brien" becomes "O''Brien".
        Dim File As String = (Percorso.TrimEnd("\"c) & "\" & NomeDataBase).Replace("'", "''")
        ' The size goes in whole KB by integer division: 8,388,608 \ 1024 gives 8192KB. The data
        ' file takes the database's name and the log gets a "_log" suffix. The log keeps the
        ' instance's default size.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"),
                      "create database " & Q(NomeDataBase) &
                      " on primary (name = N'" & NomeDataBase.Replace("'", "''") & "', filename = N'" & File & ".mdf', size = " & (DimensioneInByte \ 1024) & "KB)" &
                      " log on (name = N'" & NomeDataBase.Replace("'", "''") & "_log', filename = N'" & File & "_log.ldf')", Nothing)
    End Function

    Public Function DropDataBase(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' single_user with rollback immediate rolls back and disconnects every other session
        ' first. This keeps the drop, in the same batch from master, from waiting on or failing
        ' over open connections.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"),
                      "alter database " & Q(NomeDataBase) & " set single_user with rollback immediate; drop database " & Q(NomeDataBase), Nothing)
    End Function

    Public Function CambiaProprietarioDataBase(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal NomeProprietario As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' Both the database and the new owner login are bracketed with Q, since alter
        ' authorization takes no parameters.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"), "alter authorization on database::" & Q(NomeDataBase) & " to " & Q(NomeProprietario), Nothing)
    End Function

    Public Function DisabilitaFullText(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' Connects to the database itself, because sp_fulltext_database acts on the current
        ' database.
        Return Esegui(SwErrore, StringaConnessione(Istanza, NomeDataBase), "exec sp_fulltext_database @action = 'disable'", Nothing)
    End Function

    ''' <summary>
    ''' Creates the LanleRix database roles that do not exist yet.
    ''' </summary>
    Public Function CreazioneRuoliDelDataBase(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        Dim Messaggio As String = ""
        ' With no role list processed yet the flag starts False. On success the "" of the last
        ' call is returned.
        SwErrore = False
        ' The group names the schema scripts grant to (011 FunzioniComuni35, not visible from here).
        For Each Ruolo As String In New String() {"LanleRix Supervisors", "LanleRix Team Leaders", "LanleRix CallCenter", "LanleRix Operators", "LanleRix Connectors"}
            ' create role takes no parameter, so quotename builds the bracketed name inside SQL
            ' from @Ruolo and exec runs it.
            Messaggio = Esegui(SwErrore, StringaConnessione(Istanza, NomeDataBase),
                               "if database_principal_id(@Ruolo) is null exec('create role ' + quotename(@Ruolo))", Nothing, P("@Ruolo", Ruolo))
            ' The first failing role stops the loop, and its message is the one returned.
            If SwErrore Then Exit For
        Next
        Return Messaggio
    End Function

    Public Function AttivaTrustworthy(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        ' Runs from master, as an alter database on the target.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"), "alter database " & Q(NomeDataBase) & " set trustworthy on", Nothing)
    End Function

    Public Function SetTrustworthy(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' Same step with the arguments in the order the other database steps use.
        Return AttivaTrustworthy(SwErrore, Istanza, NomeDataBase)
    End Function

    Public Function SetSingleUser(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' SetMultiUser undoes this. Other sessions are rolled back and cut off at once, not waited
        ' for.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"), "alter database " & Q(NomeDataBase) & " set single_user with rollback immediate", Nothing)
    End Function

    Public Function SetMultiUser(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"), "alter database " & Q(NomeDataBase) & " set multi_user", Nothing)
    End Function

    ''' <summary>
    ''' Ends every other session on the database, so that it can be restored.
    ''' </summary>
    Public Function DropConnections(ByRef SwErrore As Boolean, ByVal PercorsoBackup As String, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' Builds one batch such as "kill 53; kill 61; " from every session on the database except
        ' this one (@@spid). With no sessions @Kill stays empty and exec runs nothing.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"),
                      "declare @Kill nvarchar(max) = N''; select @Kill = @Kill + N'kill ' + cast(session_id as nvarchar(10)) + N'; ' from sys.dm_exec_sessions where database_id = db_id(@Nome) and session_id <> @@spid; exec(@Kill)",
                      Nothing, P("@Nome", NomeDataBase))
    End Function

    Public Function BackupDataBaseAsincrono(ByRef SwErrore As Boolean, ByVal PercorsoFile As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        ' with init overwrites any backup sets already in the file, so after this the file holds
        ' only this backup. Passing the cell shows the running seconds during a long backup.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"), "backup database " & Q(NomeDataBase) & " to disk = @File with init", Cella, P("@File", PercorsoFile))
    End Function

    Public Function RestoreDataBaseAsincrono(ByRef SwErrore As Boolean, ByVal PercorsoFile As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        ' with replace lets the restore overwrite an existing database of this name. The other
        ' sessions on it must be gone first, which DropConnections does.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"), "restore database " & Q(NomeDataBase) & " from disk = @File with replace", Cella, P("@File", PercorsoFile))
    End Function

    ''' <summary>
    ''' Marks the database as being upgraded, through the 011 procedure.
    ''' </summary>
    Public Function InAggiornamentoAttiva(ByRef SwErrore As Boolean, ByVal NomeServer As String, ByVal NomeDataBase As String) As String
        Dim S As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' The SP object reports failure through its own properties instead of an exception. The
        ' next lines turn those into the module's SwErrore and message.
        S.SPInAggiornamentoAttiva(NomeServer, NomeDataBase, False)
        SwErrore = S.ErroreProcedura
        Return If(SwErrore, S.DescrizioneErrore, "")
    End Function

    Public Function InAggiornamentoDisattiva(ByRef SwErrore As Boolean, ByVal NomeServer As String, ByVal NomeDataBase As String) As String
        ' Mirror of InAggiornamentoAttiva, clearing the mark through the library's other
        ' procedure.
        Dim S As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        S.SPInAggiornamentoDisattiva(NomeServer, NomeDataBase, False)
        SwErrore = S.ErroreProcedura
        Return If(SwErrore, S.DescrizioneErrore, "")
    End Function
#End Region

#Region "assembly"
    ''' <summary>
    ''' The LanleRixDatabase assembly of the given version (major.minor.build) in the program folder,
    ''' or "" when it is not there.
    ''' </summary>
    Public Function PercorsoAssemblyCorrente(ByVal Versione As System.Version) As String
        Dim Cartella As String = ""
        ' Without the program folder key, nothing is searched and the result is "".
        If LeggiChiaveGarbeVoCartellaProgrammi(Cartella) Then
            ' Files come in the order ElencoAssemblyDatabase gives, and the first match wins.
            For Each File As String In ElencoAssemblyDatabase(Cartella)
                Dim VersioneFile As System.Version = System.Reflection.AssemblyName.GetAssemblyName(File).Version
                ' Only major, minor and build are compared, so revision is ignored. A request for
                ' 3.5.12 matches a file of 3.5.12.7.
                If VersioneFile.Major = Versione.Major AndAlso VersioneFile.Minor = Versione.Minor AndAlso VersioneFile.Build = Versione.Build Then Return File
            Next
        End If
        Return ""
    End Function

    Private Function CaricaAssembly(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal NomeAssembly As String, ByVal PercorsoFile As String, ByVal PermissionSet As String, ByVal Cella As DataGridViewCell) As String
        Dim Contenuto() As Byte
        Try
            ' The file is read before any connection is opened, so a missing or locked file fails
            ' without touching the database.
            Contenuto = System.IO.File.ReadAllBytes(PercorsoFile)
        Catch ex As Exception
            SwErrore = True
            Return ex.Message
        End Try
        ' The bytes go as a varbinary parameter. The permission set is spliced in as a keyword,
        ' because create assembly takes no parameter there. authorization [dbo] makes dbo the
        ' owner of the assembly.
        Return Esegui(SwErrore, StringaConnessione(Istanza, NomeDataBase),
                      "create assembly " & Q(NomeAssembly) & " authorization [dbo] from @Assembly with permission_set = " & PermissionSet, Cella, P("@Assembly", Contenuto))
    End Function

    Public Function CaricaAssemblyConExternalAccessAsincronoPerCreazioneSenzaRiavvio(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal PercorsoAssembly As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        ' The four loaders below differ only in the permission-set keyword. The creation and
        ' update variants with the same keyword run identical statements.
        Return CaricaAssembly(SwErrore, Istanza, NomeDataBase, ASSEMBLY_DATABASE, PercorsoAssembly, "external_access", Cella)
    End Function

    Public Function CaricaAssemblySafeAsincronoPerCreazioneSenzaRiavvio(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal PercorsoAssembly As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        Return CaricaAssembly(SwErrore, Istanza, NomeDataBase, ASSEMBLY_DATABASE, PercorsoAssembly, "safe", Cella)
    End Function

    Public Function CaricaAssemblyConExternalAccessAsincronoPerUpdate(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal PercorsoAssembly As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        Return CaricaAssembly(SwErrore, Istanza, NomeDataBase, ASSEMBLY_DATABASE, PercorsoAssembly, "external_access", Cella)
    End Function

    Public Function CaricaAssemblyConSafeAsincronoPerUpdate(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal PercorsoAssembly As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        Return CaricaAssembly(SwErrore, Istanza, NomeDataBase, ASSEMBLY_DATABASE, PercorsoAssembly, "safe", Cella)
    End Function

    ''' <summary>
    ''' Loads the activation key file, as it is, into the database as the activation assembly;
    ''' SQL Server accepts it only if it is one.
    ''' </summary>
    Public Function CaricaAssemblyAsincronoPerAttivazione(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal PercorsoChiaveAttivazione As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        ' Same loader as the others, under the activation name and with the same permission-set
        ' keyword as the "safe" loaders.
        Return CaricaAssembly(SwErrore, Istanza, NomeDataBase, ASSEMBLY_ATTIVAZIONE, PercorsoChiaveAttivazione, "safe", Cella)
    End Function

    Public Function EliminaAssembly(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        ' The existence test uses a parameter while the drop needs the bracketed name. A missing
        ' assembly counts as success, so the step can be repeated. SQL Server refuses to drop an
        ' assembly that CLR objects still reference, so those objects must be dropped first.
        Return Esegui(SwErrore, StringaConnessione(Istanza, NomeDataBase), "if exists(select * from sys.assemblies where name = @Nome) drop assembly " & Q(ASSEMBLY_DATABASE), Nothing, P("@Nome", ASSEMBLY_DATABASE))
    End Function

    Public Function EliminaAssemblyAttivazione(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        ' Same as EliminaAssembly, for the activation assembly.
        Return Esegui(SwErrore, StringaConnessione(Istanza, NomeDataBase), "if exists(select * from sys.assemblies where name = @Nome) drop assembly " & Q(ASSEMBLY_ATTIVAZIONE), Nothing, P("@Nome", ASSEMBLY_ATTIVAZIONE))
    End Function

    ''' <summary>
    ''' Reads the permission set of the LanleRixDatabase assembly; Testo gets its description.
    ''' </summary>
    Public Function LeggiPermissionSetAssembly(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByRef PermissionSet As LanleRix.StoredProcedures.AssemblyPermissionSet, ByRef Testo As String) As String
        SwErrore = False
        Try
            ' ExecuteScalar gives Nothing when no row matches. The next line turns that into an
            ' error, so the caller gets a message and not a default value.
            Dim Valore As Object = LeggiValore(StringaConnessione(Istanza, NomeDataBase), "select permission_set from sys.assemblies where name = @Nome", P("@Nome", ASSEMBLY_DATABASE))
            If Valore Is Nothing Then Throw New ApplicationException("Assembly " & ASSEMBLY_DATABASE & " not found")
            ' The sys.assemblies tinyint code is cast straight to AssemblyPermissionSet, so that
            ' enum's numbers are read as sys.assemblies codes.
            PermissionSet = CType(CByte(Valore), LanleRix.StoredProcedures.AssemblyPermissionSet)
            ' The description comes from the same StringaPermissionSet that
            ' ModificaPermissionSetAssembly puts into DDL.
            Testo = New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaPermissionSet(PermissionSet)
            Return ""
        Catch ex As Exception
            SwErrore = True
            Return ex.Message
        End Try
    End Function

    Public Function ModificaPermissionSetAssembly(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByVal PermissionSet As LanleRix.StoredProcedures.AssemblyPermissionSet) As String
        ' StringaPermissionSet's text is spliced in as the alter assembly keyword, so what it
        ' returns must be a permission set name SQL Server accepts.
        Return Esegui(SwErrore, StringaConnessione(Istanza, NomeDataBase),
                      "alter assembly " & Q(ASSEMBLY_DATABASE) & " with permission_set = " & New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaPermissionSet(PermissionSet), Nothing)
    End Function

    Public Function RipristinaExternalAccessAssembly(ByRef SwErrore As Boolean, ByVal NomeDataBase As String, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL) As String
        ' Shortcut that puts the assembly back to EXTERNAL_ACCESS through
        ' ModificaPermissionSetAssembly.
        Return ModificaPermissionSetAssembly(SwErrore, Istanza, NomeDataBase, LanleRix.StoredProcedures.AssemblyPermissionSet.EXTERNAL_ACCESS)
    End Function

    ''' <summary>
    ''' Lets the database owner's login run EXTERNAL_ACCESS assemblies.
    ''' </summary>
    Public Function PromuoviOwnerAccessoEsterno(ByRef SwErrore As Boolean, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        ' Runs in master because the grant is server-level. The owner's login is found from the
        ' database name passed as a parameter, and quotename brackets it inside the dynamic grant.
        Return Esegui(SwErrore, StringaConnessione(Istanza, "master"),
                      "declare @Owner sysname = (select suser_sname(owner_sid) from sys.databases where name = @Nome); exec(N'grant external access assembly to ' + quotename(@Owner))",
                      Nothing, P("@Nome", NomeDataBase))
    End Function
#End Region

#Region "oggetti dello schema"
    Public Function OggettoEsistente(ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As Boolean
        Try
            ' Matches by name only, across every schema and object type. An unreachable database
            ' also gives False, which makes CreaOggetto skip its drop and ModificaTabellaAsincrono
            ' rebuild.
            Return CInt(LeggiValore(StringaConnessione(Istanza, NomeDataBase), "select count(*) from sys.objects where name = @Nome", P("@Nome", Oggetto.NomeOggetto))) > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the script of an SCRIPT object for VersioneCorrente.
    ''' </summary>
    Public Function EseguiScriptAsincrono(ByRef SwErrore As Boolean, ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal VersioneCorrente As System.Version, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        ' The script is chosen by the version's Build as a Short: version 3.5.12 runs the script
        ' for 12.
        Return EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptServicePack(CShort(VersioneCorrente.Build)), Istanza, NomeDataBase, Cella)
    End Function

    ''' <summary>
    ''' Creates a table with its script for VersioneCorrente, then grants its rights.
    ''' </summary>
    Public Function CreaTabellaAsincrono(ByRef SwErrore As Boolean, ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal VersioneCorrente As System.Version, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        ' The table is created with the running-seconds display, and the grant follows only when
        ' creation succeeded.
        Dim Messaggio As String = EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptServicePack(CShort(VersioneCorrente.Build)), Istanza, NomeDataBase, Cella)
        If SwErrore Then Return Messaggio
        ' The grant is short, so it runs without a cell.
        Return EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptGrant, Istanza, NomeDataBase, Nothing)
    End Function

    ''' <summary>
    ''' Upgrades a table when its script for VersioneCorrente differs from the one for
    ''' VersionePrecedente (the table scripts create or rebuild it), then grants its rights.
    ''' </summary>
    Public Function ModificaTabellaAsincrono(ByRef SwErrore As Boolean, ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal VersioneCorrente As System.Version, ByVal VersionePrecedente As System.Version, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String, ByRef Griglia As DataGridView, ByRef Cella As DataGridViewCell) As String
        ' Cleared so the early skip returns success.
        SwErrore = False
        Dim Script As String = Oggetto.SQLScriptServicePack(CShort(VersioneCorrente.Build))
        ' The rebuild is skipped only when all of these hold: same major and minor, a defined
        ' previous Build (a two-part Version has Build -1), an identical script and an existing
        ' table. For example, 3.5.10 to 3.5.12 with an unchanged script does nothing, while 3.4.x
        ' to 3.5.12 always rebuilds. AndAlso reaches the database query only when the scripts
        ' match.
        If VersionePrecedente.Major = VersioneCorrente.Major AndAlso VersionePrecedente.Minor = VersioneCorrente.Minor AndAlso VersionePrecedente.Build >= 0 AndAlso
           Script = Oggetto.SQLScriptServicePack(CShort(VersionePrecedente.Build)) AndAlso OggettoEsistente(Oggetto, Istanza, NomeDataBase) Then Return ""
        Return CreaTabellaAsincrono(SwErrore, Oggetto, VersioneCorrente, Istanza, NomeDataBase, Griglia, Cella)
    End Function

    ''' <summary>
    ''' Creates a procedure, function or view for VersioneCorrente: an existing one is dropped
    ''' first, then it is created and its rights are granted.
    ''' </summary>
    Public Function CreaOggetto(ByRef SwErrore As Boolean, ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal VersioneCorrente As System.Version, ByVal DaVersione As System.Version, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        Dim Messaggio As String = ""
        SwErrore = False
        ' Dropping first lets the create script run on an existing object. Rights are lost with
        ' the drop, which is why the grant runs last.
        If OggettoEsistente(Oggetto, Istanza, NomeDataBase) Then Messaggio = EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptEliminazione, Istanza, NomeDataBase, Nothing)
        ' Each of the three steps stops at the first failure and returns its message.
        If SwErrore Then Return Messaggio
        Messaggio = EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptServicePack(CShort(VersioneCorrente.Build)), Istanza, NomeDataBase, Nothing)
        If SwErrore Then Return Messaggio
        Return EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptGrant, Istanza, NomeDataBase, Nothing)
    End Function

    Public Function EliminaOggetto(ByRef SwErrore As Boolean, ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        SwErrore = False
        ' An object that is not there counts as already removed.
        If Not OggettoEsistente(Oggetto, Istanza, NomeDataBase) Then Return ""
        Return EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptEliminazione, Istanza, NomeDataBase, Nothing)
    End Function

    ''' <summary>
    ''' The rights granted or denied on the object now, as a script that AssegnaDiritti runs again
    ''' once the object has been recreated.
    ''' </summary>
    Public Function LeggiDirittiOggetto(ByRef SwErrore As Boolean, ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        Dim Script As New System.Text.StringBuilder
        SwErrore = False
        Try
            ' class = 1 limits the read to object-level permissions. object_id is resolved against
            ' the dbo-qualified name.
            Using ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(Istanza, NomeDataBase)),
                  Comando As New SqlClient.SqlCommand("select state_desc, permission_name, user_name(grantee_principal_id) from sys.database_permissions where class = 1 and major_id = object_id(@Nome)", ConnessioneSQL)
                Comando.Parameters.Add(P("@Nome", "dbo." & Oggetto.NomeOggetto))
                ConnessioneSQL.Open()
                Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                    Do While Lettore.Read()
                        ' Each row becomes one line such as "grant EXECUTE on [dbo].[spX] to
                        ' [LanleRix Operators]" ended by a carriage return. Every state other than
                        ' DENY is written as grant. A missing object yields no rows and an empty
                        ' script.
                        Script.Append(If(Lettore.GetString(0) = "DENY", "deny ", "grant ") & Lettore.GetString(1) & " on [dbo]." & Q(Oggetto.NomeOggetto) & " to " & Q(Lettore.GetString(2)) & vbCr)
                    Loop
                End Using
            End Using
        Catch ex As Exception
            SwErrore = True
            Return ex.Message
        End Try
        Return Script.ToString
    End Function

    Public Function AssegnaDiritti(ByRef SwErrore As Boolean, ByVal Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal Istanza As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByVal NomeDataBase As String) As String
        ' Runs the object's SQLScriptGrantPrecedente. An empty one runs nothing and counts as
        ' success.
        Return EseguiScriptOggetto(SwErrore, Oggetto.SQLScriptGrantPrecedente, Istanza, NomeDataBase, Nothing)
    End Function
#End Region

End Module

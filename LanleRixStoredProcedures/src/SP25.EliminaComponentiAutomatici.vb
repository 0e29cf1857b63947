' Each routine runs one stored procedure against the given server and database and reports the
' outcome only through shared members: ErroreFunzione, NumeroErrore and StringaErrore, with
' NomeComando, StringaSQL, TabellaSQL and the parameter members also overwritten along the way.
' Every routine follows the same order: open a connection, look the procedure up in Sysobjects
' under dbo, build a command with an InputOutput @Ritorno plus typed input parameters, execute it,
' then turn @Ritorno into a success flag and a resource message. The first two routines pass the
' same organization and hardware GUIDs to their procedures and share one table of result codes.
' The first starts its command with BeginExecuteNonQuery and waits through an SP helper with a
' time limit, while the second blocks on ExecuteNonQuery. The third sends a full set of machine
' attributes to a create-or-modify procedure that returns 1 or 2 on success.
Imports System.Data.SqlClient

Partial Public Class SP25

    'Strutture dati private locali delle gestione dell'oggetto

    'Variabili private di lavoro per il benchmark del gruppo

    'Variabili private per la gestione delle query di interrogazione delle basi dati

    'Variabili private per la gestione delle query di interrogazione delle basi dati

#Region "Routine private"

    ''' <summary>
    ''' Asynchronous run of the procedure named by SPBrariDexComponentiHardwareSoftwareElimina;
    ''' callers read ErroreFunzione, NumeroErrore and StringaErrore afterwards, as nothing is
    ''' returned. Besides 1001 from a failed EndExecuteNonQuery and the procedure's own codes, it
    ''' can leave -101 when the command cannot be started and -102 when the wait helper reports the
    ''' limit exceeded. The SP instance exists only to supply the wait and cancel helpers, built
    ''' with this object's ConnectionTimeOut.
    ''' </summary>
    Friend Sub BrariDexEliminaComponentiAutomatici_ASYNC(ByVal Server As String, ByVal DataBase As String, _
                ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        ' ASYNC

        'Istanzia uno stored procedure
        Dim spBrariDexComponentiHardwareSoftwareElimina As New SP(Me.ConnectionTimeOut)
        ' Stays False unless Open throws, so despite its name it flags any failure to open the
        ' connection, not only a timeout.
        Dim SyncTimeOut As Boolean
        ' Handle from BeginExecuteNonQuery; the same handle must reach the wait helper,
        ' EndExecuteNonQuery or AnnullaQueryAsincrona, which is why it is kept in a local.
        Dim SQLAsyncResult As IAsyncResult

        'Nome del comando
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPBrariDexComponentiHardwareSoftwareElimina).NomeOggetto
        ' The status members are reset on every call so a previous call's failure cannot leak into
        ' this one; NumeroErrore 0 means no code has been set yet.
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0
        ' Only this routine builds its connection string with StringaConnessioneAsincrona; the two
        ' synchronous routines use StringaConnessione.
        Dim cnSQL As New SqlConnection(Me.StringaConnessioneAsincrona(Server, DataBase))

        Try
            ' If this throws, StringaErrore gets the exception text, NumeroErrore stays 0, and
            ' ErroreFunzione is set in the Else branch at the end.
            cnSQL.Open()
        Catch ex As Exception
            SyncTimeOut = True
            Me.StringaErrore = ex.Message
        End Try

        If Not SyncTimeOut Then
            ' object_id returns a value only for an existing object, so the query yields a row
            ' exactly when the procedure is present in the target database.
            Me.StringaSQL = "Select * from Sysobjects"
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            Dim cmSQL As New SqlCommand(Me.StringaSQL, cnSQL)
            ' The name is wrapped as [dbo].[name], so for a NomeComando of X the lookup is for
            ' [dbo].[X]; passing it as a parameter keeps it out of the SQL text.
            cmSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & Me.NomeComando & "]"
            Try
                ' The reader lands in the shared TabellaSQL member and has to be closed before the
                ' same connection can run the next command.
                Me.TabellaSQL = cmSQL.ExecuteReader
            Catch ex As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = ex.Message
            End Try


            If Not Me.ErroreFunzione Then
                With Me.TabellaSQL
                    ' No rows means the procedure is absent from this database, which is reported
                    ' with the unavailable-for-this-version message rather than an exception.
                    If .HasRows = True Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader here frees the connection for the stored procedure call;
                    ' an open reader would make that call fail.
                    .Close()
                End With
            End If

            If Not Me.ErroreFunzione Then
                Try
                    'Lancia la query di interrogazione
                    cmSQL = New SqlCommand(Me.NomeComando, cnSQL)
                    cmSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = ex.Message
                End Try
                If Not Me.ErroreFunzione Then

                    'Valore di ritorno della funzione SQL
                    Me.NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is InputOutput and starts at 0, so the procedure writes its result
                    ' code here; if it never assigns it, 0 comes back and falls to the
                    ' unspecified-error case as "(name [0])" with ErroreFunzione True.
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = 0
                    cmSQL.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    'Organizzazione del cluster
                    Me.NomeParametroSQL = "@SIDOrganizzazione"
                    ' TipoParametroSQL, NomeParametroSQL and ParametroSQL are overwritten for each
                    ' parameter, so after the call they describe only the last one added.
                    Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = Organizzazione

                    'SID dell'hardware da modificare
                    Me.NomeParametroSQL = "@SIDHardware"
                    Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = Hardware

                    Try
                        ' A failure to even start the command is told apart from later failures by
                        ' code -101.
                        SQLAsyncResult = cmSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = -101
                        Me.StringaErrore = ex.Message
                    End Try
                    If Not Me.ErroreFunzione Then

                        ' A False result is treated as the time limit expiring. In that case
                        ' the command is cancelled and ended, and no return code is read.
                        If spBrariDexComponentiHardwareSoftwareElimina.AttendiRitardoQueryAsincrona( _
                                    SQLAsyncResult, Me.AsyncQueryTimeOut, Me.SleepThreadTimeOut) Then

                            Try
                                ' EndExecuteNonQuery completes the command and raises any error
                                ' the server reported; such errors are recorded as 1001, the same
                                ' code the synchronous routines use.
                                cmSQL.EndExecuteNonQuery(SQLAsyncResult)
                            Catch ex As Exception
                                Me.ErroreFunzione = True
                                Me.NumeroErrore = 1001
                                Me.StringaErrore = ex.Message
                            End Try
                            If Not Me.ErroreFunzione Then

                                ' Only a strictly positive code counts as success: 1 clears
                                ' ErroreFunzione, while -5 sets it and selects the read-only
                                ' organization message.
                                Me.NumeroErrore = CInt(cmSQL.Parameters("@Ritorno").Value)
                                If Me.NumeroErrore > 0 Then
                                    Me.ErroreFunzione = False
                                Else
                                    Me.ErroreFunzione = True
                                End If

                                ' 1 is the success message, -1 the general execution error, and -3
                                ' to -7 each have a specific message; any other value, including 0
                                ' or a positive code such as 2, takes the unspecified text with
                                ' the procedure name and number appended, while ErroreFunzione
                                ' still follows the sign.
                                Select Case Me.NumeroErrore
                                    Case 1
                                        Me.StringaErrore = My.Resources.Moduli_software_e_hardware_automatici_eliminati_correttamente
                                    Case -1
                                        Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                                    Case -7 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                                    Case -6 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                                    Case -5 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                                    Case -4 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                                    Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                                    Case Else : Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & CStr(Me.NumeroErrore) & "])"
                                End Select
                            End If
                        Else
                            ' -102 separates time-limit expiry from a start failure (-101) and an
                            ' end failure (1001), so callers can tell the three apart by
                            ' NumeroErrore alone.
                            spBrariDexComponentiHardwareSoftwareElimina.AnnullaQueryAsincrona(cmSQL, SQLAsyncResult)
                            Me.ErroreFunzione = True
                            Me.NumeroErrore = -102
                            Me.StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Reached whenever Open succeeded, whether or not the lookup or the procedure failed,
            ' so the connection is closed on those paths too.
            cnSQL.Close()
        Else
            ' Open failed: the message already holds the exception text and NumeroErrore is left
            ' at 0.
            Me.ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Synchronous run of the procedure named by SPDormeNixComponentiHardwareSoftwareElimina, with
    ''' the same organization and hardware GUID parameters and the same result-code table as the
    ''' asynchronous routine above. It blocks on ExecuteNonQuery, so only the command's own timeout
    ''' limits it, and the codes -101 and -102 never arise here.
    ''' </summary>
    Friend Sub DormeNixEliminaComponentiAutomatici(ByVal Server As String, ByVal DataBase As String, _
                  ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        'Nome del comando
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDormeNixComponentiHardwareSoftwareElimina).NomeOggetto
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim SyncTimeOut As Boolean
        ' Uses the plain StringaConnessione, unlike the asynchronous routine.
        Dim cnSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))
        ' Declared once and reassigned: first to the Sysobjects lookup, then to the stored
        ' procedure command.
        Dim cmSQL As SqlCommand

        Try
            cnSQL.Open()
        Catch ex As Exception
            SyncTimeOut = True
            Me.StringaErrore = ex.Message
        End Try

        If Not SyncTimeOut Then
            Me.StringaSQL = "Select * from Sysobjects"
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            cmSQL = New SqlCommand(Me.StringaSQL, cnSQL)
            ' Same dbo-qualified existence check: a missing procedure gives no rows and the
            ' unavailable-for-this-version message.
            cmSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & Me.NomeComando & "]"
            Try
                Me.TabellaSQL = cmSQL.ExecuteReader
            Catch ex As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = ex.Message
            End Try


            If Not Me.ErroreFunzione Then
                With Me.TabellaSQL
                    If .HasRows = True Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure runs on the same connection, which cannot carry
                    ' a second command while a reader is open.
                    .Close()
                End With
            End If

            If Not Me.ErroreFunzione Then
                Try
                    'Lancia la query di interrogazione
                    cmSQL = New SqlCommand(Me.NomeComando, cnSQL)
                    cmSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = ex.Message
                End Try
                If Not Me.ErroreFunzione Then
                    Me.NomeParametroSQL = "@Ritorno"
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = 0
                    ' Starting @Ritorno at 0 makes a procedure that never assigns it look like an
                    ' unspecified error.
                    cmSQL.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    'Organizzazione del cluster
                    Me.NomeParametroSQL = "@SIDOrganizzazione"
                    Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = Organizzazione

                    'SID dell'hardware da modificare
                    Me.NomeParametroSQL = "@SIDHardware"
                    Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = Hardware
                    Try
                        ' Any exception here, from the server or the connection, is stored as 1001
                        ' with its message, and @Ritorno is then not read.
                        cmSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = ex.Message
                    End Try
                    If Not Me.ErroreFunzione Then
                        ' Positive means success; zero or negative sets ErroreFunzione, for
                        ' example -4 reports the organization as not present.
                        Me.NumeroErrore = CInt(cmSQL.Parameters("@Ritorno").Value)
                        If Me.NumeroErrore > 0 Then
                            Me.ErroreFunzione = False
                        Else
                            Me.ErroreFunzione = True
                        End If

                        ' Same code table as the asynchronous routine: 1 success, -1 general
                        ' error, -3 to -7 specific messages, anything else unspecified with the
                        ' name and number.
                        Select Case Me.NumeroErrore
                            Case 1
                                Me.StringaErrore = My.Resources.Moduli_software_e_hardware_automatici_eliminati_correttamente
                            Case -1
                                Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                            Case -6 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -5 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & CStr(Me.NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            ' Closed on every path after a successful Open, including a missing procedure or a
            ' failed execution.
            cnSQL.Close()
        Else
            ' Connection could not be opened; StringaErrore already holds the exception text.
            Me.ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the procedure named by SPLanleRixConHardwareCreaOModifica to create or modify one
    ''' hardware record from the collected machine data. The organization and domain or workgroup
    ''' limits bound where the record may be matched, and the TipoAggiornamento value chooses
    ''' matching by NetBIOS name or by MAC address. It reports through the same status members; code
    ''' 1 means created and code 2 means modified, and both count as success.
    ''' </summary>
    Friend Sub LanleRixConAggiornaCreaHardwareAutomatico(ByVal Server As String, ByVal DataBase As String, _
            ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, _
            ByVal DominioWorkGroupLimite As String, ByVal TipoAggiornamento As TipoAggiornamento, ByVal NomeNetBIOS As String, _
            ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, _
            ByVal DominioWorkgroup As String, _
            ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, _
            ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal NumeroCPU As Byte, ByVal TipoCPU As String, _
            ByVal VelocitàCPU As Short, ByVal IndirizzoMAC As String, ByVal IndirizzoIP As String, _
            ByVal VersioneBIOS As String, ByVal DataBIOS As Date)

        'Nome del comando
        Me.NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPLanleRixConHardwareCreaOModifica).NomeOggetto
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim SyncTimeOut As Boolean
        ' Synchronous connection; an Open failure ends the routine with only the exception text
        ' and ErroreFunzione set.
        Dim cnSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))
        Dim cmSQL As SqlCommand

        Try
            cnSQL.Open()
        Catch ex As Exception
            SyncTimeOut = True
            Me.StringaErrore = ex.Message
        End Try

        If Not SyncTimeOut Then
            Me.StringaSQL = "Select * from Sysobjects"
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            cmSQL = New SqlCommand(Me.StringaSQL, cnSQL)
            ' Existence check under dbo, identical to the other routines; without a row the
            ' procedure is never called.
            cmSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & Me.NomeComando & "]"
            Try
                Me.TabellaSQL = cmSQL.ExecuteReader
            Catch ex As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = ex.Message
            End Try


            If Not Me.ErroreFunzione Then
                With Me.TabellaSQL
                    If .HasRows = True Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure command runs on this
                    ' connection.
                    .Close()
                End With
            End If

            If Not Me.ErroreFunzione Then
                Try
                    'Lancia la query di interrogazione
                    cmSQL = New SqlCommand(Me.NomeComando, cnSQL)
                    cmSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = ex.Message
                End Try
                If Not Me.ErroreFunzione Then
                    Me.NomeParametroSQL = "@Ritorno"
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, SqlDbType.SmallInt)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = 0
                    ' The procedure writes its outcome into @Ritorno; left at 0 it is reported as
                    ' an unspecified error.
                    cmSQL.Parameters(Me.NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    Me.NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    Me.TipoParametroSQL = SqlDbType.Bit
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    ' The Boolean goes to a Bit parameter; with the limit below, the procedure can
                    ' refuse a new machine, which shows up as code -11.
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    Me.NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    Me.TipoParametroSQL = SqlDbType.Int
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    Try
                        ' If the assignment throws, the limit is sent as 0 instead of aborting the
                        ' whole call.
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = LimiteMacchineNuoveInCarico
                    Catch ex As Exception
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = 0
                    End Try

                    Me.NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    Me.TipoParametroSQL = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    'Dominio/WorkGroup entro il quale aggiornare la macchina
                    Me.NomeParametroSQL = "@DominioWorkGroupLimite"
                    ' VarChar parameters here are added without a size, so SqlClient infers the
                    ' size from each value's length.
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = DominioWorkGroupLimite

                    'Tipo di aggiornamento (es. per MAC address o per nome NetBIOS)
                    Me.NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    Me.TipoParametroSQL = SqlDbType.Bit
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    ' Only the two listed enum members assign a value: domain or workgroup plus
                    ' NetBIOS name sends True, MAC address sends False; any other
                    ' TipoAggiornamento value leaves this parameter's Value unassigned.
                    Select Case TipoAggiornamento
                        Case StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            cmSQL.Parameters(Me.NomeParametroSQL).Value = True
                        Case StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            cmSQL.Parameters(Me.NomeParametroSQL).Value = False
                    End Select

                    'Nome Net Bios del computer del cliente
                    Me.NomeParametroSQL = "@NomeNetBIOS"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = NomeNetBIOS

                    'Data dell'ultima login da parte dell'utente
                    Me.NomeParametroSQL = "@DataUltimaLogin"
                    Me.TipoParametroSQL = SqlDbType.DateTime
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = DataUltimaLogin

                    'Login dell'utente ancora sul computer
                    Me.NomeParametroSQL = "@LoginUtente"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = LoginUtente

                    'Nome dell'utente sulla macchina remota
                    Me.NomeParametroSQL = "@NomeUtente"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = NomeUtente

                    'Dominio della workgroup in cui è posto il computer su cui gira LanleRix
                    Me.NomeParametroSQL = "@DominioWorkgroup"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = DominioWorkgroup

                    Me.NomeParametroSQL = "@NomeSistemaOperativo"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = NomeSistemaOperativo

                    'Versione di sistema operativo presente sulla macchina da installare
                    Me.NomeParametroSQL = "@VersioneSistemaOperativo"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = VersioneSistemaOperativo

                    'Service pack di sistema operativo presente sulla macchina da installare
                    Me.NomeParametroSQL = "@ServicePackSistemaOperativo"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = ServicePackSistemaOperativo

                    'Lingua di sistema operativo
                    Me.NomeParametroSQL = "@LinguaSistemaOperativo"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = LinguaSistemaOperativo

                    'RAM installata
                    Me.NomeParametroSQL = "@RAM"
                    Me.TipoParametroSQL = SqlDbType.BigInt
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    Try
                        ' Long maps onto BigInt with the same 64-bit range; a throw here sends 0.
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = RAM
                    Catch ex As Exception
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = 0
                    End Try

                    'Numero di processori installati
                    Me.NomeParametroSQL = "@NumeroCPU"
                    Me.TipoParametroSQL = SqlDbType.TinyInt
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    Try
                        ' Byte maps onto TinyInt, both 0 to 255; a throw sends 0.
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = NumeroCPU
                    Catch ex As Exception
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = 0
                    End Try

                    'Tipo di processore istallato
                    Me.NomeParametroSQL = "@TipoCPU"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = TipoCPU

                    'Velocità di clock dei processori istallati
                    Me.NomeParametroSQL = "@VelocitàCPU"
                    Me.TipoParametroSQL = SqlDbType.SmallInt
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    Try
                        ' Short maps onto SmallInt, both 16-bit signed; a throw sends 0.
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = VelocitàCPU
                    Catch ex As Exception
                        cmSQL.Parameters(Me.NomeParametroSQL).Value = 0
                    End Try

                    'MAC address indirizzo a 48 bit della scheda di rete
                    Me.NomeParametroSQL = "@IndirizzoMAC"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = IndirizzoMAC

                    'Indirizzo IP installato sulla mac di rete
                    Me.NomeParametroSQL = "@IndirizzoIP"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = IndirizzoIP

                    'BIOS della macchina di rete
                    Me.NomeParametroSQL = "@VersioneBIOS"
                    Me.TipoParametroSQL = SqlDbType.VarChar
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = VersioneBIOS
                    'Data del BIOS della macchina di rete
                    Me.NomeParametroSQL = "@DataBIOS"
                    Me.TipoParametroSQL = SqlDbType.DateTime
                    Me.ParametroSQL = cmSQL.Parameters.Add(Me.NomeParametroSQL, Me.TipoParametroSQL)
                    ' Date values outside the range SqlDbType.DateTime accepts make
                    ' ExecuteNonQuery throw, which is then recorded as 1001.
                    cmSQL.Parameters(Me.NomeParametroSQL).Value = DataBIOS
                    Try
                        ' Server and connection errors alike end here as 1001 with the exception
                        ' message, and @Ritorno is not read.
                        cmSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = ex.Message
                    End Try
                    If Not Me.ErroreFunzione Then
                        ' Success is any positive code: 1 for a newly created record and 2 for a
                        ' modified one both clear ErroreFunzione.
                        Me.NumeroErrore = CInt(cmSQL.Parameters("@Ritorno").Value)
                        If Me.NumeroErrore > 0 Then
                            Me.ErroreFunzione = False
                        Else
                            Me.ErroreFunzione = True
                        End If

                        ' -1 and -2 share the general error message, -3 to -11 each have their own
                        ' message, and any unlisted value gives the unspecified text, for example
                        ' "(name [-12])".
                        Select Case Me.NumeroErrore
                            Case 1 : Me.StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1 : Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2 : Me.StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2 : Me.StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -11 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato
                            Case -10 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                            Case -9 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento
                            Case -8 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento
                            Case -7 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento
                            Case -6 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste
                            Case -4 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento
                            Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & CStr(Me.NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            ' Closed on every path after a successful Open, whatever the procedure returned.
            cnSQL.Close()
        Else
            ' Open failed: ErroreFunzione is set here, NumeroErrore stays 0 and StringaErrore
            ' holds the exception text.
            Me.ErroreFunzione = True
        End If

    End Sub

#End Region

End Class

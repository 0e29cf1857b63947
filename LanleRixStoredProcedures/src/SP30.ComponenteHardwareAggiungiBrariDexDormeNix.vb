' Calls a stored procedure, whose name comes from a Schema lookup, to add a hardware component to
' a hardware object of an organization, and offers four variants of the call. Each variant opens a
' connection and checks in Sysobjects that the procedure exists under dbo. It then binds the
' organization and hardware GUIDs plus the component's DriverClass and Descrizione, runs the
' procedure and maps the @Ritorno output to an outcome. The _ASYNC variants start the command with
' BeginExecuteNonQuery and wait for it under a time limit, cancelling when the wait fails; the
' others call ExecuteNonQuery directly. The 300 variants turn return codes into resource messages
' with a local Select Case, while the 303 variants pass every code except -1 and -2 to
' FunzioniComuni30.StringaDescrizioneErrore30. Nothing is returned: each variant resets
' ErroreFunzione and NumeroErrore, leaves the outcome in those members and StringaErrore, and the
' caller reads them right after the call.
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " RALBETO Add Componente Hardware "

    Friend Sub SPBrariDexComponenteHardwareAggiungi300_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErrroreConnessione As Boolean
        Dim IAResult As IAsyncResult
        Dim SP As SP

        ' Created on each call from this instance's ConnectionTimeOut; its only uses further down
        ' are AttendiRitardoQueryAsincrona and AnnullaQueryAsincrona.
        SP = New SP(Me.ConnectionTimeOut)

        ' The procedure name comes from the schema lookup by object code rather than a literal.
        ' The 303 variant below uses the same code, so both call the same procedure and differ
        ' only in how the error text is produced. NomeComando is kept on the instance because the
        ' existence check, the command itself and the fallback error message all use it.
        Me.NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexComponenteHardwareAggiungi).NomeOggetto

        ' Reset before anything can fail, so values left by a previous call on this instance do
        ' not carry over. StringaErrore is not reset here; instead, every path that follows
        ' assigns it.
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0
        ' StringaConnessioneAsincrona is used instead of StringaConnessione because this command
        ' is later started with BeginExecuteNonQuery; the synchronous variants further down use
        ' the plain connection string.
        ConnessioneSQL = New SqlClient.SqlConnection(Me.StringaConnessioneAsincrona(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch excErrore As Exception
            ' A failed open is recorded only in the local flag and the exception text. Everything
            ' after is skipped, and the Else branch at the end raises ErroreFunzione, leaving
            ' NumeroErrore at 0.
            ErrroreConnessione = True
            Me.StringaErrore = excErrore.Message
        End Try

        If Not ErrroreConnessione Then

            'Verifico l'esistenza della SP
            Me.StringaSQL = "Select * from Sysobjects"
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ' object_id receives the bracketed dbo name, for example [dbo].[Proc] when NomeComando
            ' is Proc, so a name containing spaces still resolves. Sysobjects returns one row when
            ' the object exists and none otherwise.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & Me.NomeComando & "]"
            Try
                ' The reader is kept in the instance member TabellaSQL. A SqlConnection accepts
                ' one open reader at a time by default, so it must be closed before the procedure
                ' runs on the same connection, which is why the With block closes it on both
                ' branches.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch excErrore As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = excErrore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only the presence of a row matters: a row means the procedure is installed
                    ' in this database. No row sets ErroreFunzione and the 'not available for this
                    ' version' resource text, which skips execution entirely.
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not Me.ErroreFunzione Then

                Try
                    ' The same SqlCommand variable is reused, now naming the procedure. With
                    ' CommandType.StoredProcedure the parameters below are sent by name, so their
                    ' order is free, as DormeNix303 shows by adding @StringaErrore last.
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch excErrore As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = excErrore.Message
                End Try

                If Not Me.ErroreFunzione Then

                    'Imposto i parametri
                    'Parametri di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno is bound as an Output parameter, not as ReturnValue, so the
                    ' procedure must declare an output parameter with this name. If the procedure
                    ' never assigns it, the 0 sent in comes back, which counts as failure and
                    ' falls to Case Else.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output NVarChar needs an explicit Size, or execution fails; 4000 is the
                    ' largest non-MAX nvarchar length, so longer text from the procedure arrives
                    ' cut to 4000 characters.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri di input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The two component fields are read from the object and sent as VarChar with
                    ' no Size set, so each parameter's size is taken from its value.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

                    Try
                        ' BeginExecuteNonQuery returns at once with IAResult, which the wait and
                        ' EndExecuteNonQuery use to follow this execution. An exception here means
                        ' the command never started, recorded as -101.
                        IAResult = ComandoSQL.BeginExecuteNonQuery
                    Catch excErrore As Exception
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = -101
                        Me.StringaErrore = excErrore.Message
                    End Try

                    'Attendo il completamento della query per 'AsyncQueryTimeOut' secondi massimo
                    If Not Me.ErroreFunzione Then
                        ' A False result is treated as a timeout: the command is cancelled and
                        ' ended, and the call ends with -1002.
                        If SP.AttendiRitardoQueryAsincrona(IAResult, AsyncQueryTimeOut, SleepThreadTimeOut) Then
                            Try
                                ' EndExecuteNonQuery surfaces any server error raised while the
                                ' procedure ran and completes the output parameters, so @Ritorno
                                ' and @StringaErrore are only meaningful after it succeeds. A
                                ' failure here is stored as 1001.
                                ComandoSQL.EndExecuteNonQuery(IAResult)
                            Catch excErrore As Exception
                                Me.ErroreFunzione = True
                                Me.NumeroErrore = 1001
                                Me.StringaErrore = excErrore.Message
                            End Try

                            If Not Me.ErroreFunzione Then

                                'Non catturo le condizioni di  errore poichè sono sicuro dell'esistenza
                                'dei parametri e quindi sono interessare solo al valore di ritorno
                                Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                                'Legge lo stato di errore
                                Try
                                    ' The output value is DBNull when the procedure leaves
                                    ' @StringaErrore NULL, and assigning DBNull to a String
                                    ' throws, so the Catch turns that case into an empty message.
                                    Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch excErrore As Exception
                                    Me.StringaErrore = ""
                                End Try

                                ' Success rule: any positive return code is success, while 0 and
                                ' negative codes are failure. For example, 1 gives ErroreFunzione
                                ' False and -6 gives True.
                                If Me.NumeroErrore > 0 Then
                                    Me.ErroreFunzione = False
                                Else
                                    Me.ErroreFunzione = True
                                End If

                                ' For the known codes, the procedure's own text is replaced by a
                                ' resource message. For example, -4 yields the 'organization not
                                ' present' text. -12 is not listed, so it falls to Case Else and
                                ' gives the unspecified-error text followed by ' (', NomeComando
                                ' and ' [-12])'.
                                Select Case Me.NumeroErrore
                                    Case 1
                                        Me.StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                                    ' For -1 nothing is assigned, so the caller sees the message
                                    ' read from @StringaErrore above.
                                    Case -1
                                    Case -3
                                        Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                                    Case -4
                                        Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                                    Case -5
                                        Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                                    Case -6
                                        Me.StringaErrore = My.Resources.Resources.La_DriverClass_specificata_non_è_valida
                                    Case -7
                                        Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                                    Case -8
                                        Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_descrizione_vuota
                                    Case -9
                                        Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class
                                    Case Else
                                        Me.StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
                                End Select
                            End If
                        Else
                            ' Reached when the wait returns False. No output parameter is read on
                            ' this path, so StringaErrore ends up holding only the fixed timeout
                            ' text.
                            SP.AnnullaQueryAsincrona(ComandoSQL, IAResult)
                            Me.ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If

                End If
            End If

            ' Closed after every outcome of the inner steps, including a missing procedure or a
            ' timeout. When the open failed there is nothing to close, and the Else branch only
            ' raises the error flag.
            ConnessioneSQL.Close()

        Else
            'Errore di apertura della connessione
            Me.ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Same flow, same procedure and same locally set failure codes as the 300 asynchronous
    ''' variant, but the text for the procedure's return code comes from
    ''' FunzioniComuni30.StringaDescrizioneErrore30 rather than from a local table.
    ''' </summary>
    Friend Sub SPBrariDexComponenteHardwareAggiungi303_ASYNC(ByVal Server As String _
                                                            , ByVal DataBase As String _
                                                            , ByVal Organizzazione As Guid _
                                                            , ByVal Hardware As Guid _
                                                            , ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware _
                                                            )
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErrroreConnessione As Boolean
        Dim IAResult As IAsyncResult
        Dim SP As SP

        ' As in the 300 variant, this object is needed only for the timed wait and for the
        ' cancellation.
        SP = New SP(Me.ConnectionTimeOut)

        Me.NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexComponenteHardwareAggiungi).NomeOggetto

        Me.ErroreFunzione = False
        Me.NumeroErrore = 0
        ' The asynchronous connection string again, matching the BeginExecuteNonQuery call further
        ' down.
        ConnessioneSQL = New SqlClient.SqlConnection(Me.StringaConnessioneAsincrona(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch excErrore As Exception
            ErrroreConnessione = True
            Me.StringaErrore = excErrore.Message
        End Try

        If Not ErrroreConnessione Then

            'Verifico l'esistenza della SP
            Me.StringaSQL = "Select * from Sysobjects"
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ' The existence check is identical to the 300 variant: no row for [dbo].[NomeComando]
            ' stops the call with the 'not available for this version' message and ErroreFunzione
            ' True.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & Me.NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch excErrore As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = excErrore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not Me.ErroreFunzione Then

                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch excErrore As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = excErrore.Message
                End Try

                If Not Me.ErroreFunzione Then

                    'Imposto i parametri
                    'Parametri di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' The output parameters are added first here; because binding is by name, this
                    ' order has no effect on the call.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri di input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

                    Try
                        ' -101 marks a failure to start, before any waiting happens, so the wait
                        ' and EndExecuteNonQuery are both skipped.
                        IAResult = ComandoSQL.BeginExecuteNonQuery
                    Catch excErrore As Exception
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = -101
                        Me.StringaErrore = excErrore.Message
                    End Try

                    'Attendo il completamento della query per 'AsyncQueryTimeOut' secondi massimo
                    If Not Me.ErroreFunzione Then
                        ' Both time limits are instance members rather than arguments, so every
                        ' asynchronous call on this instance waits with the same limits.
                        If SP.AttendiRitardoQueryAsincrona(IAResult, AsyncQueryTimeOut, SleepThreadTimeOut) Then
                            Try
                                ' Errors raised inside the procedure surface here and are recorded
                                ' as 1001 with the exception text; @Ritorno is then not read.
                                ComandoSQL.EndExecuteNonQuery(IAResult)
                            Catch excErrore As Exception
                                Me.ErroreFunzione = True
                                Me.NumeroErrore = 1001
                                Me.StringaErrore = excErrore.Message
                            End Try

                            If Not Me.ErroreFunzione Then

                                'Non catturo le condizioni di  errore poichè sono sicuro dell'esistenza
                                'dei parametri e quindi sono interessare solo al valore di ritorno
                                Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                                'Legge lo stato di errore
                                Try
                                    ' Read before the lookup so that codes -1 and -2 can keep the
                                    ' procedure's own text; a NULL output makes the conversion
                                    ' throw and leaves an empty string.
                                    Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch excErrore As Exception
                                    Me.StringaErrore = ""
                                End Try

                                ' Same success rule as the other variants: positive is success,
                                ' zero or negative is failure.
                                If Me.NumeroErrore > 0 Then
                                    Me.ErroreFunzione = False
                                Else
                                    Me.ErroreFunzione = True
                                End If
                                ' Only -1 and -2 keep the message written by the procedure. Every
                                ' other code, successes included, gets its text from
                                ' StringaDescrizioneErrore30, keyed by procedure name and code.
                                ' For example, 1 and -6 are both looked up there, while -2 keeps
                                ' the returned text.
                                If (Me.NumeroErrore <> -1) And (Me.NumeroErrore <> -2) Then
                                    Me.StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(Me.NomeComando, Me.NumeroErrore)
                                End If

                            End If
                        Else
                            SP.AnnullaQueryAsincrona(ComandoSQL, IAResult)
                            Me.ErroreFunzione = True
                            ' Unlike the procedure's return codes, this path never reaches the
                            ' description lookup, so the timeout text is always the fixed resource
                            ' string.
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If

                End If
            End If

            ' Closed on every path after a successful open, as in the 300 variant.
            ConnessioneSQL.Close()

        Else
            'Errore di apertura della connessione
            Me.ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPDormeNixComponenteHardwareAggiungi300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErrroreConnessione As Boolean

        Me.NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixComponenteHardwareAggiungi).NomeOggetto

        Me.ErroreFunzione = False
        Me.NumeroErrore = 0
        ' Plain StringaConnessione, since nothing in this method runs asynchronously.
        ConnessioneSQL = New SqlClient.SqlConnection(Me.StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch excErrore As Exception
            ErrroreConnessione = True
            Me.StringaErrore = excErrore.Message
        End Try

        If Not ErrroreConnessione Then

            'Verifico l'esistenza della SP
            Me.StringaSQL = "Select * from Sysobjects"
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ' The same existence check guards this procedure's name before anything is bound.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & Me.NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch excErrore As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = excErrore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not Me.ErroreFunzione Then

                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch excErrore As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = excErrore.Message
                End Try

                If Not Me.ErroreFunzione Then

                    'Imposto i parametri
                    'Parametri di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is the only output here: the procedure is called with four inputs
                    ' and this single output, with no @StringaErrore.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri di input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

                    Try
                        ' Any exception, server errors included, is recorded as 1001 with its
                        ' message, and the block below then skips reading @Ritorno.
                        ComandoSQL.ExecuteNonQuery()
                    Catch excErrore As Exception
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = excErrore.Message
                    End Try

                    'Non catturo le condizioni di  errore poichè sono sicuro dell'esistenza
                    'dei parametri e quindi sono interessare solo al valore di ritorno
                    If Not Me.ErroreFunzione Then

                        ' Read straight from the output parameter after a successful execution; if
                        ' the procedure does not set it, the 0 sent in comes back and counts as
                        ' failure.
                        Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        If Me.NumeroErrore > 0 Then
                            Me.ErroreFunzione = False
                        Else
                            Me.ErroreFunzione = True
                        End If

                        ' Same table as the asynchronous 300 variant. For example, a return of -9
                        ' sets ErroreFunzione True and the driver-class registration error text.
                        Select Case Me.NumeroErrore
                            Case 1
                                Me.StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            ' -1 assigns nothing, and @StringaErrore is not bound here, so
                            ' StringaErrore keeps the empty string set after the existence check.
                            Case -1
                            Case -3
                                Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case -4
                                Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -5
                                Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -6
                                Me.StringaErrore = My.Resources.Resources.La_DriverClass_specificata_non_è_valida
                            Case -7
                                Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -8
                                Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_descrizione_vuota
                            Case -9
                                Me.StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class
                            Case Else
                                ' Unknown codes carry the procedure name and numeric code in the
                                ' text, for example ' (NomeComando [0])' for a return of 0.
                                Me.StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & Me.NomeComando & " [" & Me.NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Closed after every outcome that follows a successful open, so no connection is held
            ' between calls.
            ConnessioneSQL.Close()

        Else
            'Errore di apertura della connessione
            Me.ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPDormeNixComponenteHardwareAggiungi303(ByVal Server As String _
                                                        , ByVal DataBase As String _
                                                        , ByVal Organizzazione As Guid _
                                                        , ByVal Hardware As Guid _
                                                        , ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware _
                                                        )
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErrroreConnessione As Boolean

        Me.NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixComponenteHardwareAggiungi).NomeOggetto

        Me.ErroreFunzione = False
        Me.NumeroErrore = 0
        ' Synchronous connection string, as in the other ExecuteNonQuery variant.
        ConnessioneSQL = New SqlClient.SqlConnection(Me.StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch excErrore As Exception
            ErrroreConnessione = True
            Me.StringaErrore = excErrore.Message
        End Try

        If Not ErrroreConnessione Then

            'Verifico l'esistenza della SP
            Me.StringaSQL = "Select * from Sysobjects"
            Me.StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(Me.StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & Me.NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch excErrore As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = excErrore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not Me.ErroreFunzione Then

                Try
                    ComandoSQL = New SqlCommand(Me.NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch excErrore As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = excErrore.Message
                End Try

                If Not Me.ErroreFunzione Then

                    'Imposto i parametri
                    'Parametri di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri di input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

                    ' Added after the inputs. Since stored-procedure parameters are matched by
                    ' name, this placement works the same as adding it first, as the asynchronous
                    ' variants do.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Without this Size the output NVarChar would be rejected at execution; text
                    ' longer than 4000 characters is cut.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    Try
                        ' A failure here is stored as 1001, the same code the asynchronous
                        ' variants use when EndExecuteNonQuery throws.
                        ComandoSQL.ExecuteNonQuery()
                    Catch excErrore As Exception
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = excErrore.Message
                    End Try

                    'Non catturo le condizioni di  errore poichè sono sicuro dell'esistenza
                    'dei parametri e quindi sono interessare solo al valore di ritorno
                    If Not Me.ErroreFunzione Then

                        Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        'Legge lo stato di errore
                        Try
                            ' A DBNull value from the procedure cannot be assigned to the String,
                            ' so the Catch leaves an empty message instead.
                            Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch excErrore As Exception
                            Me.StringaErrore = ""
                        End Try

                        ' Positive return codes mean success here, as in every variant.
                        If Me.NumeroErrore > 0 Then
                            Me.ErroreFunzione = False
                        Else
                            Me.ErroreFunzione = True
                        End If
                        ' -1 and -2 keep the procedure's text, and other codes are described by
                        ' StringaDescrizioneErrore30. For example, -7 becomes whatever that
                        ' function returns for this procedure name and -7.
                        If (Me.NumeroErrore <> -1) And (Me.NumeroErrore <> -2) Then
                            Me.StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(Me.NomeComando, Me.NumeroErrore)
                        End If

                    End If

                End If
            End If

            ' Closed after all outcomes that follow a successful open.
            ConnessioneSQL.Close()

        Else
            'Errore di apertura della connessione
            Me.ErroreFunzione = True
        End If

    End Sub

#End Region

End Class

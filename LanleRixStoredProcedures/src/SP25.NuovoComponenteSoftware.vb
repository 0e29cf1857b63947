' Adds a software component to a hardware item, or deletes a hardware item's automatic components,
' by calling a SQL Server stored procedure whose name comes from Schema.OggettoDataBase. Each
' method opens a connection, checks through Sysobjects that the procedure exists under dbo, binds
' an InputOutput @Ritorno plus the input parameters, executes, and turns @Ritorno into a resource
' message. No method returns a value. The outcome goes into the class-level ErroreFunzione,
' NumeroErrore and StringaErrore, and the shared SQL fields are overwritten, so callers must read
' the outcome before the next call on the same instance.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.Alert.Classi
Imports LanleRix.Chat
Imports LanleRix.Diagnostica.Classi
Imports LanleRix.DataBaseManager
Imports LanleRix.EasyRelease
Imports LanleRix.Liveupdate
Imports LanleRix.ISS
Imports LanleRix.WebRemoto
Imports LanleRix.RALBETO
Imports LanleRix.ClientConnection

Partial Public Class SP25

    ''' <summary>
    ''' Aggiunge ad un hardware un nuovo oggetto software
    ''' SIDOrganizzazione: Identificativo univoco dell'organizzazione
    ''' SIDHardware: identificativo univoco dell'oggetto hardware
    ''' DescrizioneComponenteSoftware: Descrizione del componente software
    ''' Patch: Indica se il contenuto inserito è un dispositivo di tipo patch
    ''' Ritorno: Esito dell'operazione
    '''  1 OK Tutto ok
    ''' -1 ERRORE Generico
    ''' -4 ERRORE Organizzazione non presente
    ''' -5 ERRORE Organizzazione in sola lettura
    ''' -6 ERRORE Oggetto hardware non presente nell'organizzazione    
    ''' -7 ERRORE Impossibile inserire valori nulli
    ''' -8 ERRORE L'applicazione e' gia' presente
    ''' </summary>
    Friend Sub LanleRixConNuovoComponenteSoftware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        ' ErroreConnessione is kept apart from ErroreFunzione so that a failed Open skips all SQL
        ' work. At the end ErroreFunzione is still set, NumeroErrore stays 0 and StringaErrore
        ' holds the exception text.
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' NomeComando is resolved first because the existence check, the stored-procedure command
        ' and the Case Else message all use it.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPLanleRixConComponenteSoftwareAggiungi).NomeOggetto

        ' The shared outcome is reset so that an earlier call's result cannot leak into this one.
        ' StringaErrore is not cleared here, but every later path assigns it before the method
        ' ends.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new SqlConnection is built for each call; no connection is kept between methods.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ErroreConnessione = False
        ' Exceptions from Open are caught rather than thrown, so callers learn of them only
        ' through the shared error fields.
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreConnessione = True
            StringaErrore = EX.Message
        End Try

        If ErroreConnessione = False Then

            ' This is the existence probe: object_id returns NULL when no dbo object has the name,
            ' and the query then returns no rows. For a procedure name N the parameter value is
            ' '[dbo].[N]'.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' TabellaSQL is a data reader on this connection. It must be closed before another
                ' command runs on the same connection, which the Close below does.
                TabellaSQL = Comando.ExecuteReader()
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' No rows means the procedure is not in this database. That is reported as
                    ' unavailable for this version, with NumeroErrore left at 0.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    ' The same Comando variable is reused for the procedure call, replacing the
                    ' probe command.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is InputOutput and starts at 0, so it reads back the code the
                    ' procedure assigns. If the procedure never sets it, 0 comes back, which fails
                    ' the sign test below and yields the unspecified-error text with [0].
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    ' VarChar is given no size, so SqlClient sizes the parameter from the string
                    ' value at execution.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' OggettoSoftware is passed ByRef, but only its Descrizione and Aggiornamento
                    ' are read; nothing is written back to it.
                    Comando.Parameters(NomeParametroSQL).Value = OggettoSoftware.Descrizione

                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Aggiornamento is what feeds the @Patch bit.
                    Comando.Parameters(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento

                    Try
                        ' Any exception from the call, including an error raised inside the
                        ' procedure, becomes NumeroErrore 1001. Although 1001 is positive, it
                        ' comes with ErroreFunzione True, so callers must test ErroreFunzione
                        ' rather than the sign of NumeroErrore.
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' The SmallInt output comes back boxed and is assigned without an explicit
                        ' conversion, which Option Strict Off allows.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' Only the sign decides success: 0 or any negative code is failure. A
                        ' positive code other than 1, such as 2, still counts as success, yet it
                        ' falls to Case Else and gets the unspecified-error text ending in "[2])".
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Resources.L_applicazione_è_già_presente
                            Case -7
                                StringaErrore = My.Resources.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            ' -3, outside the software licence terms, is mapped here although the
                            ' summary above does not list it.
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Unknown codes carry the procedure name and the numeric code in
                                ' the text. For example, -2 gives the unspecified-error message
                                ' followed by " (name [-2])".
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Close is reached on every path after a successful Open, because each failure above
            ' only sets flags and falls through to here.
            Connessione.Close()

        Else
            ' A failed Open leaves NumeroErrore at 0, so the cause is found only in StringaErrore.
            ErroreFunzione = True
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Aggiunge ad un hardware un nuovo oggetto software
    ''' SIDOrganizzazione: Identificativo univoco dell'organizzazione
    ''' SIDHardware: identificativo univoco dell'oggetto hardware
    ''' DescrizioneComponenteSoftware: Descrizione del componente software
    ''' Patch: Indica se il contenuto inserito è un dispositivo di tipo patch
    ''' Ritorno: Esito dell'operazione
    '''  1 OK Tutto ok
    ''' -1 ERRORE Generico
    ''' -4 ERRORE Organizzazione non presente
    ''' -5 ERRORE Organizzazione in sola lettura
    ''' -6 ERRORE Oggetto hardware non presente nell'organizzazione    
    ''' -7 ERRORE Impossibile inserire valori nulli
    ''' -8 ERRORE L'applicazione e' gia' presente
    ''' </summary>
    Friend Sub BrariDexNuovoComponenteSoftware_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        ' SPAsync is used only for the wait and cancel calls after BeginExecuteNonQuery below.
        Dim SPAsync As SP = New SP(ConnectionTimeOut)

        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' AttesaRisposta holds the handle from BeginExecuteNonQuery. The same handle goes to the
        ' wait, then to EndExecuteNonQuery or to the cancel call.
        Dim AttesaRisposta As IAsyncResult

        ' This calls the BrariDex add procedure, not the one used by
        ' LanleRixConNuovoComponenteSoftware, although the parameters and result codes match.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPBrariDexComponenteSoftwareAggiungi).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' Here the connection string comes from StringaConnessioneAsincrona. On .NET Framework
        ' SqlClient, BeginExecuteNonQuery throws unless the connection string enables asynchronous
        ' processing, and that would surface as -101 below.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

        ErroreConnessione = False
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreConnessione = True
            StringaErrore = EX.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' This is the same existence probe as in the synchronous method, now applied to this
            ' procedure's name.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' Execution begins only when the probe found the procedure; otherwise the method goes
            ' straight to Close.
            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is read only after EndExecuteNonQuery completes, because output
                    ' parameter values are filled in only once the command has finished.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = OggettoSoftware.Descrizione

                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento

                    Try
                        ' Only the start of execution is inside this Try. Failures here get -101,
                        ' which is distinct from the 1001 used when EndExecuteNonQuery reports
                        ' that execution itself failed.
                        AttesaRisposta = Comando.BeginExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = EX.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' False cancels and ends the command and is reported as
                        ' -102 with the time-limit message.
                        If SPAsync.AttendiRitardoQueryAsincrona(AttesaRisposta, AsyncQueryTimeOut, SleepThreadTimeOut) Then

                            Try
                                ' EndExecuteNonQuery rethrows any error raised while the procedure
                                ' ran. That is why it gets 1001, the same code the synchronous
                                ' methods use for execution errors.
                                Comando.EndExecuteNonQuery(AttesaRisposta)
                            Catch EX As Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = EX.Message
                            End Try
                            ' GoTo USCITA skips the code mapping but still reaches
                            ' Connessione.Close, so the connection is closed on this failure path
                            ' too.
                            If ErroreFunzione Then GoTo USCITA

                            ' The same sign rule and message table as in the synchronous add
                            ' method are applied to this procedure's code.
                            NumeroErrore = Comando.Parameters("@Ritorno").Value
                            If NumeroErrore > 0 Then
                                ErroreFunzione = False
                            Else
                                ErroreFunzione = True
                            End If

                            Select Case NumeroErrore
                                Case 1
                                    StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                                Case -1
                                    StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                                Case -8
                                    StringaErrore = My.Resources.Resources.L_applicazione_è_già_presente
                                Case -7
                                    StringaErrore = My.Resources.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                                Case -6
                                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                                Case -5
                                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                                Case -4
                                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                                Case -3
                                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                                Case Else
                                    StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                            End Select
                        Else
                            ' @Ritorno is never read on this branch, so whatever code the
                            ' procedure might have set is discarded. NumeroErrore is negative
                            ' here, unlike the positive 1001 used for execution errors.
                            SPAsync.AnnullaQueryAsincrona(Comando, AttesaRisposta)
                            ErroreFunzione = True
                            NumeroErrore = -102
                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

' USCITA sits inside the successful-Open branch, so the jump to it always comes from code that
' already holds an open connection.
USCITA:

            Connessione.Close()

        Else
            ' A failed Open leaves NumeroErrore at 0, as in the other methods.
            ErroreFunzione = True
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Aggiunge ad un hardware un nuovo oggetto software dinamico
    ''' SIDOrganizzazione: Identificativo univoco dell'organizzazione
    ''' SIDHardware: identificativo univoco dell'oggetto hardware
    ''' DescrizioneComponenteSoftware: Descrizione del componente software
    ''' Patch: Indica se il contenuto inserito è un dispositivo di tipo patch
    ''' Ritorno: Esito dell'operazione
    '''  1 OK Tutto ok
    ''' -1 ERRORE Generico
    ''' -4 ERRORE Organizzazione non presente
    ''' -5 ERRORE Organizzazione in sola lettura
    ''' -6 ERRORE Oggetto hardware non presente nell'organizzazione
    ''' -7 ERRORE Impossibile inserire valori nulli
    ''' -8 ERRORE L'applicazione e' gia' presente
    ''' </summary>
    Friend Sub DormeNixNuovoComponenteSoftware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' Same parameters and result codes as LanleRixConNuovoComponenteSoftware; only the
        ' procedure called differs.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDormeNixComponenteSoftwareAggiungi).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' This method uses the plain connection string and the blocking ExecuteNonQuery, like
        ' LanleRixConNuovoComponenteSoftware, so no timeout codes such as -101 or -102 can arise.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ErroreConnessione = False
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreConnessione = True
            StringaErrore = EX.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The probe checks the procedure resolved for this method, so a database lacking only
            ' this procedure reports it as unavailable while the other add methods may still work.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The description and patch flag come from the same two members of
                    ' OggettoSoftware as in the other add methods.
                    Comando.Parameters(NomeParametroSQL).Value = OggettoSoftware.Descrizione

                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento

                    Try
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        ' 1001 marks a thrown execution error, and the message is then the
                        ' exception text, not a resource string.
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' Any positive code is success, the same rule as in
                        ' LanleRixConNuovoComponenteSoftware.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The three add methods share this code-to-message table line for line. A
                        ' code added to one procedure is reported through Case Else by every
                        ' method until its own table gains an entry.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Resources.L_applicazione_è_già_presente
                            Case -7
                                StringaErrore = My.Resources.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed whether the probe, the command creation or the execution
            ' failed.
            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

        Exit Sub

    End Sub

    ''' <summary>
    '''  1 OK Tutto ok
    ''' -1 ERRORE Generico
    ''' -4 ERRORE Organizzazione non presente
    ''' -5 ERRORE Organizzazione in sola lettura
    ''' -7 ERRORE Oggetto hardware presente ma non abilitato all'aggiornamento automatico
    ''' -6 ERRORE Oggetto hardware non presente nell'organizzazione
    ''' </summary>
    Friend Sub LanleRixConEliminaComponentiAutomatici(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' Deletion resolves its own procedure and sends only the organisation and hardware ids; no
        ' description or patch flag is involved.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPLanleRixConComponentiHardwareSoftwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection setup, the probe and the failure handling follow the same steps as in the
        ' add methods.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ErroreConnessione = False
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreConnessione = True
            StringaErrore = EX.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is set up exactly as in the add methods, so the same rule holds: a
                    ' positive code is success, and 0 or a negative code is failure.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    ' The rows-affected count from ExecuteNonQuery is discarded; only @Ritorno
                    ' decides the outcome, and a thrown error becomes 1001.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In this table -7 means the hardware exists but is not enabled for
                        ' automatic update, not a null value as in the add methods. -8 has no
                        ' entry here, so it would get the unspecified-error text.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Moduli_software_e_hardware_automatici_eliminati_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed here on every path that opened it, including a missing
            ' procedure and a failed execution.
            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

        Exit Sub

    End Sub


End Class

Imports System.Data.SqlClient
Imports LanleRix.Utility


Partial Public Class SP30
#Region "Metodi"
#Region "SPReplica"
    ''' <summary>
    ''' This runs the CallServer Modifica procedure for one organization with a new server name. The
    ''' steps are to open the connection, confirm the procedure exists, call it, and turn its code
    ''' into text. ErroreFunzione ends False only when the procedure returns a positive code.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaCallServerModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal NomeNuovoServer As String)
        'Questo comando viene utilizzato dall'applicazione LX1058 per specificare
        'l'Organizzazione dove è presente la tabella delle impostazioni di sistema,
        'LX1600, in modo che questa possa essere aggiornata. Non viene richiesto di
        'implementare alcun tipo di sicurezza in questo comando, in quanto l'unico
        'effetto che de il comando e quello di settare un parametro in LX1600. Tale
        'parametro verra letto nella user interface (LX1058), ma non è rilevante a
        'livello applicativo, in quanto viene usato solo per la ricerca del locale
        'dove il programma deve essere avviato, senza apportare alcuna modifica al
        'database. Pertanto, non vengono controllati né Abilitazioni (sicurezza)
        'né LicenzaUso
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServerModifica).NomeOggetto

        ' These are reset first so that a failure before the procedure runs reports NumeroErrore
        ' 0, never a code left over from an earlier call on this instance.
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreApertura As Boolean

        ' If Open throws, the method exits with ErroreFunzione True, NumeroErrore 0 and the
        ' exception message. No connection is left open, since none was opened.
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore = Errore.Message
        End Try

        If ErroreApertura Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Any object with this name in dbo passes the check, not only a procedure. The name goes
        ' in as a parameter value with brackets added, so object_id resolves it as one quoted
        ' identifier.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQLTemp As New SqlCommand(StringaSQL, Connessione)
        ComandoSQLTemp.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' The reader has to be closed before the procedure runs on this same connection.
            ' Without multiple active result sets, a SqlConnection allows only one open reader,
            ' and the Close below releases it.
            TabellaSQL = ComandoSQLTemp.ExecuteReader()
        Catch ErroreCaricamento As Exception
            ErroreFunzione = True
            StringaErrore = ErroreCaricamento.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                ' No row means this database lacks the procedure. The call stops with NumeroErrore
                ' 0 and the resource message, and the procedure is never invoked.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    'La procedura non e disponibile per questa versione
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            Try
                ComandoSQLTemp = New SqlCommand(NomeComando, Connessione)
                ' A stored procedure call binds parameters by name. Each name below must match the
                ' procedure's parameter exactly, and the order they are added in does not matter.
                ComandoSQLTemp.CommandType = Data.CommandType.StoredProcedure
            Catch ErroreComandoTemp As Exception
                ErroreFunzione = True
                StringaErrore = ErroreComandoTemp.Message
            End Try

            If Not ErroreFunzione Then
                'ParametroSQL = ComandoSqlTemp.Parameters.Add(Nome Stored Procedure, Tipo Dato Stored Procedure)
                'Definisce un parametro della Stored Procedure.
                'Per tipizzare i parametri utilizzare la classe & Tipi Dato Sql
                'Tipo Parametro: SqlDbType
                '----------------------------------------------------------------------------
                'ParametroSQL.Value = Valore da passare alla Stored Procedure
                'Definisce il valore del paramentro.
                '----------------------------------------------------------------------------
                'ParametroSQL.Direction = ParameterDirection.Input/Output
                'Definisce la direzione del parametro della Stored Procedure
                'Passaggio del Parametro Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ' This is declared as an OUTPUT parameter, not ReturnValue, so the procedure must
                ' expose @Ritorno as OUTPUT. A value passed back through RETURN is not read.
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' A variable-length output parameter needs an explicit Size, or execution throws.
                ' 4000 is the largest non-max nvarchar length.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro Organizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = Organizzazione
                'Passaggio del Parametro NomeServer
                NomeParametroSQL = "@NomeNuovoServer"
                ' No Size is set, so it is taken from the length of NomeNuovoServer. The string is
                ' sent as non-Unicode varchar.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = NomeNuovoServer
                'EsecuzioneStoerdProcedure
                Try
                    ComandoSQLTemp.ExecuteNonQuery()
                Catch ErroreEsecuzione As Exception
                    ErroreFunzione = True
                    ' 1001 marks an exception thrown by ExecuteNonQuery, which includes procedure
                    ' errors that SqlClient raises as SqlException. In that case the output
                    ' parameters are never read.
                    NumeroErrore = 1001
                    StringaErrore = ErroreEsecuzione.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = CInt(ComandoSQLTemp.Parameters("@Ritorno").Value)
                    Try
                        ' CStr throws on DBNull, so a NULL @StringaErrore becomes an empty string
                        ' instead of failing the call.
                        StringaErrore = CStr(ComandoSQLTemp.Parameters("@StringaErrore").Value)
                    Catch ErroreGenerico As Exception
                        StringaErrore = ""
                    End Try
                    ' Only positive codes count as success; zero and every negative code set
                    ' ErroreFunzione. For example, 1 succeeds and -3 fails.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes -1 and -2 keep the text the procedure wrote into @StringaErrore. Every
                    ' other code, success included, has that text replaced by
                    ' StringaDescrizioneErrore30 for this command and code.
                    If (NumeroErrore <> -1 And NumeroErrore <> -2) Then
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
        End If
        ' This line is reached by every handled outcome once the connection has opened. The early
        ' exit above happens only when Open failed.
        Connessione.Close()
    End Sub
    ''' <summary>
    ''' This runs the CallServer Sospensione procedure and builds the message locally. The outcome
    ''' is left in the shared fields, and ErroreFunzione is False only for a positive return code.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaCallServerSospensione300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal NomeNuovoServer As String)
        'Questo comando viene utilizzato dall'applicazione LX1058 per specificare
        'le risorse hardware di nuova configurazione. LX1058 prima effettua diversi
        'controlli sul database bersaglio (Waterfall) e quindi lancia questo comando
        'per effettuare modifiche. Questo comando marca l'Organizzazione come modificata,
        'e effettua anche operazioni che portano ad una riallocazione locale
        'dei riferimenti e delle chiavi primarie
        Dim ErroreApertura As Boolean
        ' This runs the same procedure as SPReplicaOrganizzazioneCambiaCallServerSospensione303.
        ' The two differ only in how the return code becomes text: here a local Select Case does
        ' it, there StringaDescrizioneErrore30 does.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServerSospensione).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore = Errore.Message
        End Try

        If ErroreApertura Then
            ErroreFunzione = True
            Exit Sub
        End If

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQLTemp As New SqlCommand(StringaSQL, Connessione)
        ComandoSQLTemp.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' This reader must be closed before the procedure runs on the same connection.
            TabellaSQL = ComandoSQLTemp.ExecuteReader()
        Catch ErroreCaricamento As Exception
            ErroreFunzione = True
            StringaErrore = ErroreCaricamento.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    'La procedura non e disponibile per questa versione
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            Try
                ComandoSQLTemp = New SqlCommand(NomeComando, Connessione)
                ComandoSQLTemp.CommandType = Data.CommandType.StoredProcedure
            Catch ErroreComandoTemp As Exception
                ErroreFunzione = True
                StringaErrore = ErroreComandoTemp.Message
            End Try

            If Not ErroreFunzione Then
                'ParametroSQL = ComandoSqlTemp.Parameters.Add(Nome Stored Procedure, Tipo Dato Stored Procedure)
                'Definisce un parametro della Stored Procedure.
                'Per tipizzare i parametri utilizzare la classe & Tipi Dato Sql
                'Tipo Parametro: SqlDbType
                '----------------------------------------------------------------------------
                'ParametroSQL.Value = Valore da passare alla Stored Procedure
                'Definisce il valore del paramentro.
                '----------------------------------------------------------------------------
                'ParametroSQL.Direction = ParameterDirection.Input/Output
                'Definisce la direzione del parametro della Stored Procedure
                'Passaggio del Parametro Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Without a Size, an nvarchar output parameter makes execution throw.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro Organizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = Organizzazione
                'Passaggio del Parametro NomeServer
                NomeParametroSQL = "@NomeNuovoServer"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = NomeNuovoServer
                'EsecuzioneStoerdProcedure
                Try
                    ComandoSQLTemp.ExecuteNonQuery()
                Catch ErroreEsecuzione As Exception
                    ErroreFunzione = True
                    ' 1001 means ExecuteNonQuery threw, and in that case no output parameter is
                    ' read.
                    NumeroErrore = 1001
                    StringaErrore = ErroreEsecuzione.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = CInt(ComandoSQLTemp.Parameters("@Ritorno").Value)
                    Try
                        ' A NULL @StringaErrore makes CStr throw, so it becomes an empty string
                        ' instead.
                        StringaErrore = CStr(ComandoSQLTemp.Parameters("@StringaErrore").Value)
                    Catch ErroreGenerico As Exception
                        StringaErrore = ""
                    End Try
                    ' Only positive codes count as success. Zero and negative codes set
                    ' ErroreFunzione.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    'Messaggi di errore vari
                    Select Case NumeroErrore
                        ' Only -1 keeps the text from @StringaErrore here. A -2 has no case of its
                        ' own, so it falls to Case Else.
                        Case -1
                            'Messaggio gia' ricevuto sopra
                        Case 1
                            'Corretto Shutdown
                            StringaErrore = My.Resources.Configurazione_modificata_correttamente
                        Case -5
                            'Operazione su Organizzazione di sola lettura
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            'Organizzazione non presente
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            'Licenza Scaduta
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                        ' Any other code gets the generic text followed by the command name and
                        ' code. A return of 2 gives ErroreFunzione False, since 2 is positive,
                        ' with text ending in " (NomeComando [2])". A return of -7 gives
                        ' ErroreFunzione True with text ending in " (NomeComando [-7])".
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                    End Select
                End If
            End If
        End If
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' This follows the same steps as SPReplicaOrganizzazioneCambiaCallServerModifica303 but calls
    ''' the Sospensione procedure. A positive return code is the only success.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaCallServerSospensione303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal NomeNuovoServer As String)
        'Questo comando viene utilizzato dall'applicazione LX1058 per specificare
        'le risorse hardware di nuova configurazione. LX1058 prima effettua diversi
        'controlli sul database bersaglio (Waterfall) e quindi lancia questo comando
        'per effettuare modifiche. Questo comando marca l'Organizzazione come modificata,
        'e effettua anche operazioni che portano ad una riallocazione locale
        'dei riferimenti e delle chiavi primarie
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServerSospensione).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreApertura As Boolean

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore = Errore.Message
        End Try

        If ErroreApertura Then
            ErroreFunzione = True
            Exit Sub
        End If

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQLTemp As New SqlCommand(StringaSQL, Connessione)
        ComandoSQLTemp.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQLTemp.ExecuteReader()
        Catch ErroreCaricamento As Exception
            ErroreFunzione = True
            StringaErrore = ErroreCaricamento.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    'La procedura non e disponibile per questa versione
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            Try
                ComandoSQLTemp = New SqlCommand(NomeComando, Connessione)
                ComandoSQLTemp.CommandType = Data.CommandType.StoredProcedure
            Catch ErroreComandoTemp As Exception
                ErroreFunzione = True
                StringaErrore = ErroreComandoTemp.Message
            End Try

            If Not ErroreFunzione Then
                'ParametroSQL = ComandoSqlTemp.Parameters.Add(Nome Stored Procedure, Tipo Dato Stored Procedure)
                'Definisce un parametro della Stored Procedure.
                'Per tipizzare i parametri utilizzare la classe & Tipi Dato Sql
                'Tipo Parametro: SqlDbType
                '----------------------------------------------------------------------------
                'ParametroSQL.Value = Valore da passare alla Stored Procedure
                'Definisce il valore del paramentro.
                '----------------------------------------------------------------------------
                'ParametroSQL.Direction = ParameterDirection.Input/Output
                'Definisce la direzione del parametro della Stored Procedure
                'Passaggio del Parametro Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro Organizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = Organizzazione
                'Passaggio del Parametro NomeServer
                NomeParametroSQL = "@NomeNuovoServer"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = NomeNuovoServer
                'EsecuzioneStoerdProcedure
                Try
                    ComandoSQLTemp.ExecuteNonQuery()
                Catch ErroreEsecuzione As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ErroreEsecuzione.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = CInt(ComandoSQLTemp.Parameters("@Ritorno").Value)
                    Try
                        StringaErrore = CStr(ComandoSQLTemp.Parameters("@StringaErrore").Value)
                    Catch ErroreGenerico As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes -1 and -2 keep the procedure's own text. Every other code, positive
                    ' ones included, gets the StringaDescrizioneErrore30 text.
                    If (NumeroErrore <> -1 And NumeroErrore <> -2) Then
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
        End If
        Connessione.Close()

    End Sub


    ''' <summary>
    ''' This runs the HardwareServer Modifica procedure and maps its code with a local Select Case.
    ''' NumeroErrore stays 0 when the call stops before the procedure runs, and it is 1001 when
    ''' execution throws.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaHardwareServerModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal NomeNuovoServer As String)
        'Questo comando viene utilizzato dall'applicazione LX1058 per specificare
        'le risorse hardware di nuova configurazione. LX1058 prima effettua diversi
        'controlli sul database bersaglio (Waterfall) e quindi lancia questo comando
        'per effettuare modifiche. Questo comando marca l'Organizzazione come modificata,
        'e effettua anche operazioni che portano ad una riallocazione locale
        'dei riferimenti e delle chiavi primarie
        Dim ErroreApertura As Boolean
        ' The HardwareServer variants look up their own object code, separate from the CallServer
        ' ones.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaHardwareServerModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore = Errore.Message
        End Try

        If ErroreApertura Then
            ErroreFunzione = True
            Exit Sub
        End If

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQLTemp As New SqlCommand(StringaSQL, Connessione)
        ComandoSQLTemp.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' This reader must be closed before the procedure runs on the same connection.
            TabellaSQL = ComandoSQLTemp.ExecuteReader()
        Catch ErroreCaricamento As Exception
            ErroreFunzione = True
            StringaErrore = ErroreCaricamento.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    'La procedura non e disponibile per questa versione
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            Try
                ComandoSQLTemp = New SqlCommand(NomeComando, Connessione)
                ComandoSQLTemp.CommandType = Data.CommandType.StoredProcedure
            Catch ErroreComandoTemp As Exception
                ErroreFunzione = True
                StringaErrore = ErroreComandoTemp.Message
            End Try

            If Not ErroreFunzione Then
                'ParametroSQL = ComandoSqlTemp.Parameters.Add(Nome Stored Procedure, Tipo Dato Stored Procedure)
                'Definisce un parametro della Stored Procedure.
                'Per tipizzare i parametri utilizzare la classe & Tipi Dato Sql
                'Tipo Parametro: SqlDbType
                '----------------------------------------------------------------------------
                'ParametroSQL.Value = Valore da passare alla Stored Procedure
                'Definisce il valore del paramentro.
                '----------------------------------------------------------------------------
                'ParametroSQL.Direction = ParameterDirection.Input/Output
                'Definisce la direzione del parametro della Stored Procedure
                'Passaggio del Parametro Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Without a Size, an nvarchar output parameter makes execution throw.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro Organizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = Organizzazione
                'Passaggio del Parametro NomeServer
                NomeParametroSQL = "@NomeNuovoServer"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = NomeNuovoServer
                'EsecuzioneStoerdProcedure
                Try
                    ComandoSQLTemp.ExecuteNonQuery()
                Catch ErroreEsecuzione As Exception
                    ErroreFunzione = True
                    ' 1001 means ExecuteNonQuery threw, and in that case no output parameter is
                    ' read.
                    NumeroErrore = 1001
                    StringaErrore = ErroreEsecuzione.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = CInt(ComandoSQLTemp.Parameters("@Ritorno").Value)
                    Try
                        StringaErrore = CStr(ComandoSQLTemp.Parameters("@StringaErrore").Value)
                    Catch ErroreGenerico As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    'Messaggi di errore vari
                    Select Case NumeroErrore
                        ' Only -1 keeps the text from @StringaErrore here. A -2 has no case of its
                        ' own, so it falls to Case Else.
                        Case -1
                            'Messaggio gia' ricevuto sopra
                        Case 1
                            'Corretto Shutdown
                            StringaErrore = My.Resources.Configurazione_modificata_correttamente
                        Case -5
                            'Operazione su Organizzazione di sola lettura
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            'Organizzazione non presente
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            'Licenza Scaduta
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                        ' Any other code gets the generic text followed by " (NomeComando
                        ' [code])". A positive code such as 2 still leaves ErroreFunzione False.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                    End Select
                End If
            End If
        End If
        Connessione.Close()
    End Sub


    ''' <summary>
    ''' This runs the same HardwareServer Modifica procedure as
    ''' SPReplicaOrganizzazioneCambiaHardwareServerModifica300, but it describes codes through
    ''' StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaHardwareServerModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal NomeNuovoServer As String)
        'Questo comando viene utilizzato dall'applicazione LX1058 per specificare
        'le risorse hardware di nuova configurazione. LX1058 prima effettua diversi
        'controlli sul database bersaglio (Waterfall) e quindi lancia questo comando
        'per effettuare modifiche. Questo comando marca l'Organizzazione come modificata,
        'e effettua anche operazioni che portano ad una riallocazione locale
        'dei riferimenti e delle chiavi primarie
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaHardwareServerModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreApertura As Boolean

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreApertura = True
            StringaErrore = Errore.Message
        End Try

        If ErroreApertura Then
            ErroreFunzione = True
            Exit Sub
        End If

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQLTemp As New SqlCommand(StringaSQL, Connessione)
        ComandoSQLTemp.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQLTemp.ExecuteReader()
        Catch ErroreCaricamento As Exception
            ErroreFunzione = True
            StringaErrore = ErroreCaricamento.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    'La procedura non e disponibile per questa versione
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            Try
                ComandoSQLTemp = New SqlCommand(NomeComando, Connessione)
                ComandoSQLTemp.CommandType = Data.CommandType.StoredProcedure
            Catch ErroreComandoTemp As Exception
                ErroreFunzione = True
                StringaErrore = ErroreComandoTemp.Message
            End Try

            If Not ErroreFunzione Then
                'ParametroSQL = ComandoSqlTemp.Parameters.Add(Nome Stored Procedure, Tipo Dato Stored Procedure)
                'Definisce un parametro della Stored Procedure.
                'Per tipizzare i parametri utilizzare la classe & Tipi Dato Sql
                'Tipo Parametro: SqlDbType
                '----------------------------------------------------------------------------
                'ParametroSQL.Value = Valore da passare alla Stored Procedure
                'Definisce il valore del paramentro.
                '----------------------------------------------------------------------------
                'ParametroSQL.Direction = ParameterDirection.Input/Output
                'Definisce la direzione del parametro della Stored Procedure
                'Passaggio del Parametro Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                'Passaggio del Parametro Organizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = Organizzazione
                'Passaggio del Parametro NomeServer
                NomeParametroSQL = "@NomeNuovoServer"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQLTemp.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQLTemp.Parameters(NomeParametroSQL).Value = NomeNuovoServer
                'EsecuzioneStoerdProcedure
                Try
                    ComandoSQLTemp.ExecuteNonQuery()
                Catch ErroreEsecuzione As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ErroreEsecuzione.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = CInt(ComandoSQLTemp.Parameters("@Ritorno").Value)
                    Try
                        StringaErrore = CStr(ComandoSQLTemp.Parameters("@StringaErrore").Value)
                    Catch ErroreGenerico As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes -1 and -2 keep the procedure's own text. Every other code, positive
                    ' ones included, gets the StringaDescrizioneErrore30 text.
                    If (NumeroErrore <> -1 And NumeroErrore <> -2) Then
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
        End If
        Connessione.Close()
    End Sub

#End Region

#End Region
End Class

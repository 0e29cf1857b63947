' Sends one machine's hardware and operating-system inventory to a SQL Server stored procedure
' that creates or updates the matching hardware record. The routine opens a connection, confirms
' in sysobjects that the procedure exists, binds every argument as a typed parameter, executes it,
' and reads back an integer outcome code and an optional message. Results are not returned; they
' are left in the class members ErroreFunzione, NumeroErrore and StringaErrore, which the caller
' reads after the call. The scratch members NomeComando, StringaSQL, TabellaSQL, NomeParametroSQL,
' TipoParametroSQL and ParametroSQL are overwritten on each call.
Imports System.Data.SqlClient

#Region "Parte Pubblica della classe SP30"

Partial Public Class SP30

    'Definizioni interne


    Friend Sub SPLanleRixConHardwareCreaOModifica300(Server As String, DataBase As String, SIDOrganizzazioneLimite As Guid, SwCreaMacchineNuoveInCarico As Boolean, LimiteMacchineNuoveInCarico As Integer, DominioWorkGroupLimite As String, TipoAggiornamento As TipoAggiornamento, NomeNetBIOS As String, DataUltimaLogin As Date, LoginUtente As String, NomeUtente As String, DominioWorkgroup As String, NomeSistemaOperativo As String, VersioneSistemaOperativo As String, ServicePackSistemaOperativo As String, LinguaSistemaOperativo As String, RAM As Long, NumeroCPU As Byte, TipoCPU As String, VelocitàCPU As Short, IndirizzoMAC As String, IndirizzoIPv4 As String, IndirizzoIPv6 As String, VersioneBIOS As String, DataBIOS As Date, Matricola As String, SerialNumber As String, UUID As Guid, DescrizioneProduttoreRilevata As String, DescrizioneModelloRilevata As String)

        'Dichiarazione delle variabili locali
        Dim ConnessioneFallita As Boolean

        ' The name comes from the schema catalogue, and the same string is used both for the
        ' existence check and as the command text, so the procedure that is checked is the one
        ' that runs.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConHardwareCreaOModifica).NomeOggetto

        'Commento principale

        'Questa Procedura serve a creare o modificare un oggetto hardware LanleRix

        'Inizializzazione del valore di ritorno della funzione
        ErroreFunzione = False
        ' Clearing these first keeps a previous call's outcome from leaking into this one;
        ' NumeroErrore stays 0 unless a later step sets it, so a connection failure ends with
        ' ErroreFunzione True and NumeroErrore 0.
        NumeroErrore = 0

        'Definizione della stringa di connessione
        Dim MyConnection As SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))

        'Definizione del comando da utilizzare
        Dim MyCommand As SqlCommand

        'Apro la connessione con il database
        Try
            ' On failure only the flag and message are set; every database step below is skipped
            ' and control reaches the final ErroreFunzione = True after the If block.
            MyConnection.Open()
        Catch ex As Exception
            'Errore di connessione
            ConnessioneFallita = True
            'Registro il messaggio inviato dal sistema relativo all'errore in una variabile stringa
            StringaErrore = ex.Message
        End Try
        ' The success path ends at Exit Sub inside this block, so the statement after End If runs
        ' only when the connection could not be opened.
        If Not ConnessioneFallita Then
            'Controllo che le stored procedure sul DBMS siano compatibili
            StringaSQL = "Select * from Sysobjects"
            ' The name is passed as a parameter and wrapped in brackets inside the SQL, so
            ' object_id resolves only an object of that exact name in the dbo schema; any other
            ' schema yields no row.
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"

            'Preparo il comando da inviare al database
            MyCommand = New SqlCommand(StringaSQL, MyConnection)
            MyCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = NomeComando

            'Eseguo il comando
            Try
                ' If this throws, TabellaSQL is not touched, because the HasRows check below is
                ' skipped when ErroreFunzione is set.
                TabellaSQL = MyCommand.ExecuteReader()
            Catch ex As Exception
                'Errore nella funzione
                ErroreFunzione = True
                'Registro il messaggio inviato dal sistema relativo all'errore in una variabile stringa
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                'Verifico il resultset
                With TabellaSQL
                    ' A returned row means the procedure exists; no row means the connected
                    ' database lacks it, which is reported with a version-mismatch message instead
                    ' of letting the later call fail with a raw server error.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        'Errore nella funzione
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because a connection normally allows only one open reader at a
                    ' time.
                    .Close()
                End With

            End If

            If Not ErroreFunzione Then
                'Preparo il comando per l'esecuzione
                Try
                    ' The variable is reused; the sysobjects query command is replaced, and from
                    ' here on the command text is just the procedure name.
                    MyCommand = New SqlCommand(NomeComando, MyConnection)
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    'Errore nella funzione
                    ErroreFunzione = True
                    'Registro il messaggio inviato dal sistema relativo all'errore in una variabile stringa
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    'Definizione dei parametri

                    'Parametro di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' With CommandType.StoredProcedure, SqlClient sends parameters by name, so
                    ' every name added here must match a parameter declared by the procedure,
                    ' while the order of the Add calls does not matter.
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' This is an output parameter, not a ReturnValue parameter, so the procedure
                    ' must declare @Ritorno as an OUTPUT argument and assign the outcome code to
                    ' it.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit size to receive data;
                    ' 4000 is the largest fixed nvarchar length, and longer text from the server
                    ' would be cut.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Valorizzazione dei parametri di input
                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The parameter returned by Add and the one fetched again by name are the same
                    ' object, so setting Value through the collection is equivalent to setting
                    ' ParametroSQL.Value.
                    MyCommand.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    ' No size is set, so SqlClient infers it from the value's length; a string
                    ' argument that is Nothing leaves the value unset, and the parameter is then
                    ' not sent, so the procedure's default applies or the call fails.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Only the two listed modes assign a value: the domain/workgroup plus NetBIOS
                    ' mode sends True and the MAC address mode sends False; any other member
                    ' leaves the parameter without a value.
                    Select Case TipoAggiornamento
                        Case TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            MyCommand.Parameters(NomeParametroSQL).Value = True
                        Case TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            MyCommand.Parameters(NomeParametroSQL).Value = False
                    End Select

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = NomeNetBIOS

                    NomeParametroSQL = "@DataUltimaLogin"
                    ' SQL datetime starts at 1 January 1753, so an unset Date (year 1) cannot be
                    ' converted; the exception surfaces at ExecuteNonQuery and is reported as code
                    ' 1001 with the server's message.
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = DataUltimaLogin

                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = LoginUtente

                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = NomeUtente

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = DominioWorkgroup

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = SqlDbType.BigInt
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The SQL types match the .NET argument widths: Long to bigint, Byte to
                    ' tinyint (0 to 255) and, below, Short to smallint (up to 32767), so no
                    ' narrowing happens here.
                    MyCommand.Parameters(NomeParametroSQL).Value = RAM

                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = TipoCPU

                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = IndirizzoMAC

                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = IndirizzoIPv4

                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = IndirizzoIPv6

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = VersioneBIOS

                    NomeParametroSQL = "@DataBIOS"
                    ' Like the last-login date, a BIOS date before 1753 makes execution fail with
                    ' code 1001 rather than being rejected earlier.
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = DataBIOS

                    NomeParametroSQL = "@Matricola"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = Matricola

                    NomeParametroSQL = "@SerialNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = SerialNumber

                    NomeParametroSQL = "@UUID"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Guid goes out as is; any special meaning of a particular value is
                    ' decided by the procedure, not by this code.
                    MyCommand.Parameters(NomeParametroSQL).Value = UUID

                    NomeParametroSQL = "@DescrizioneProduttoreRilevata"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = DescrizioneProduttoreRilevata

                    NomeParametroSQL = "@DescrizioneModelloRilevata"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyCommand.Parameters(NomeParametroSQL).Value = DescrizioneModelloRilevata

                    'Esecuzione del comando
                    Try
                        'Eseguo il comando
                        MyCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        'Errore nella funzione
                        ErroreFunzione = True
                        'Definisco il codice di errore interno
                        NumeroErrore = 1001
                        'Registro il messaggio inviato dal sistema relativo all'errore in una variabile stringa
                        StringaErrore = ex.Message
                    End Try


                    ' Output values are read only after a successful execution; when execution
                    ' throws, NumeroErrore stays 1001 and StringaErrore keeps the exception text,
                    ' because the translation below is never reached.
                    If Not ErroreFunzione Then
                        'Verifico il parametro di ritorno
                        NumeroErrore = CInt(MyCommand.Parameters("@Ritorno").Value)
                        'Non verifico se c'è una stringa di errore restituita in quanto potrebbe non essere prevista
                        Try
                            ' CStr on DBNull throws, so a procedure that leaves @StringaErrore
                            ' NULL ends up with an empty message instead of an exception.
                            StringaErrore = CStr(MyCommand.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Positive codes mean success and zero or negative codes mean failure; for
                        ' example, -11 sets ErroreFunzione True, and the Select below then
                        ' replaces the procedure's text with the localized message.
                        If NumeroErrore > 0 Then 'OK
                            ErroreFunzione = False
                        Else 'Errore
                            ErroreFunzione = True
                        End If

                        'Traduco il numero errore in stringa di errore
                        Select Case NumeroErrore
                            ' Only the codes listed get a localized message; any other code, such
                            ' as 0, -1, -2, a positive 3 or anything below -15, keeps whatever
                            ' text the procedure returned in @StringaErrore, or an empty string.
                            Case Is = 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case Is = 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case Is = -15
                                ' Code -15 is the only one in this list tied to the change-log
                                ' numbering server, so its meaning must stay in step with the
                                ' procedure's return values.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
                            Case Is = -14
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case Is = -13
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura
                            Case Is = -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste
                            Case Is = -11
                                ' The outcome code alone is what selects this message;
                                ' SwCreaMacchineNuoveInCarico and LimiteMacchineNuoveInCarico are
                                ' passed to the procedure, and the check that produces -11 happens
                                ' on the server.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato
                            Case Is = -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                            Case Is = -9
                                ' Codes -7, -8 and -9 describe the hardware record relative to the
                                ' update context chosen through @AggiornaPerNomeNetBIOS: outside
                                ' it, not found in it, or matched more than once.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento
                            Case Is = -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento
                            Case Is = -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento
                            Case Is = -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case Is = -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case Is = -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento
                            Case Is = -3
                                ' Code -3 is the lowest code translated here; codes -1 and -2 have
                                ' no case, so they keep the procedure's own message.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        End Select

                    End If

                End If

            End If

            'Chiudo la connessione
            MyConnection.Close()

            ' Leaving here skips the final ErroreFunzione = True, which would otherwise overwrite
            ' the outcome of a successful or server-reported call; the connection is closed only
            ' on this path.
            Exit Sub

        End If

        'Errore nella funzione
        ErroreFunzione = True


    End Sub

End Class

#End Region

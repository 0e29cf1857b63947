' Creates or updates a hardware inventory record through a SQL Server stored procedure that runs
' asynchronously, passing location, cost centre, contract, supplier, network, operating system and
' BIOS details as typed parameters. The method opens its own connection, checks that the procedure
' exists in the target database, builds the parameter list, starts the call with
' BeginExecuteNonQuery and waits for it through AttendiRitardoQueryAsincrona. It returns nothing;
' results go into the class members ErroreFunzione, NumeroErrore and StringaErrore, which the
' caller reads after the call. NumeroErrore holds either the procedure's return code or a local
' code for a failure before or during the call, and StringaErrore holds a localized message chosen
' from that code.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Hardware"

    ''' <summary>
    ''' Strings are trimmed before sending and every other argument is sent unchanged. Callers must
    ''' keep the Date arguments inside the SQL Server datetime range and VelocitàCPU inside the
    ''' SmallInt range, or the command fails when it runs.
    ''' </summary>
    Friend Sub SPHardwareCreaOModifica300_ASYNC(ByVal Server As String, ByVal DataBase As String, _
                                                ByVal Organizzazione As Guid, _
                                                ByVal Area As Guid, ByVal Sito As Guid, _
                                                ByVal Building As Guid, ByVal Piano As Guid, _
                                                ByVal Room As Guid, ByVal Postazione As Guid, _
                                                ByVal Hardware As Guid, ByVal TipoHardware As Guid, _
                                                ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid, _
                                                ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid, _
                                                ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, _
                                                ByVal GruppoSupporto As Guid, ByVal Fornitore As Guid, ByVal NumeroBolla As String, _
                                                ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date, ByVal DurataGaranziaMesi As Byte, _
                                                ByVal DescrizioneHardware As String, ByVal AttivaAssistenzaHardware As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, _
                                                ByVal NomeNetBIOS As String, ByVal DominioWorkgroup As String, _
                                                ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, _
                                                ByVal RAM As Long, ByVal TipoCPU As String, ByVal NumeroCPU As Byte, ByVal VelocitàCPU As Integer, ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPV6 As String, _
                                                ByVal SerialNumber As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal PasswordBIOS As String, _
                                                ByVal Matricola As String, ByVal Note As String, _
                                                ByVal UUID As Guid)

        ' SPx is used only in the asynchronous part, to wait for the started command and, when
        ' that wait returns False, to cancel it.
        Dim SPx As New SP(ConnectionTimeOut)
        Dim Connessione As SqlConnection
        Dim CommandoSQL As SqlCommand
        ' ErroreConnessione starts False and is set only when Open throws. Keeping it apart from
        ' ErroreFunzione lets the final Else tell a failed connection from a failed call.
        Dim ErroreConnessione As Boolean

        ' The procedure name is resolved here from its object code and used three times: in the
        ' existence check, as the command text, and inside the generic error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareCreaOModifica).NomeOggetto
        ' The shared result members are reset on every call, so values left by an earlier call on
        ' the same instance never leak into this result.
        ErroreFunzione = False
        NumeroErrore = 0

        ' BeginExecuteNonQuery on the .NET Framework SqlClient fails unless the connection string
        ' enables asynchronous processing, so the string must come from
        ' StringaConnessioneAsincrona.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ' If Open throws, only its message is kept here. NumeroErrore stays 0 and
            ' ErroreFunzione is set at the very end.
            Connessione.Open()
        Catch RunTimeException As Exception
            ErroreConnessione = True
            StringaErrore = RunTimeException.Message
        End Try

        If Not ErroreConnessione Then

            ' object_id returns NULL for a name that does not exist, so the query yields no rows
            ' when the procedure is missing from the database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            CommandoSQL = New SqlCommand(StringaSQL, Connessione)

            Try
                ' The reader goes into the shared TabellaSQL member. If ExecuteReader throws, the
                ' rest of the work is skipped and the method goes straight to closing the
                ' connection.
                TabellaSQL = CommandoSQL.ExecuteReader()
            Catch RunTimeException As Exception
                ErroreFunzione = True
                StringaErrore = RunTimeException.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' A missing procedure is reported with NumeroErrore still 0 and the
                        ' procedure is never called. A caller can therefore tell this case only by
                        ' the message text.
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before a second command runs on the same
                    ' connection, because an open SqlDataReader blocks further commands on a
                    ' connection without MARS.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' The same variable is reused for a new command that names the procedure
                    ' directly. With CommandType.StoredProcedure, SqlClient binds parameters by
                    ' name, so each name below must match the procedure's own parameter name.
                    CommandoSQL = New SqlCommand(NomeComando, Connessione)
                    CommandoSQL.CommandType = CommandType.StoredProcedure
                Catch RunTimeException As Exception
                    ErroreFunzione = True
                    StringaErrore = RunTimeException.Message
                End Try

                If Not ErroreFunzione Then
                    ' @Ritorno receives the procedure's result code, which later drives the
                    ' success flag and the message selection.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size. Without one
                    ' SqlClient rejects the command, and any text longer than 4000 characters
                    ' comes back truncated.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The Guid arguments are passed as uniqueidentifier exactly as received. The
                    ' procedure checks the location, catalogue and cost-centre keys and answers
                    ' with one of the negative codes handled below.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Building

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Piano

                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Room

                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Postazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Hardware

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = ProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = ModelloHardware

                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroCosto

                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroSubCosto

                    NomeParametroSQL = "@SIDCentroSubSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroSubSubCosto

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Contratto

                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Priorità

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Copertura

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = GruppoSupporto

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Fornitore

                    NomeParametroSQL = "@NumeroBolla"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Strings.Trim turns Nothing into an empty string, so a missing text argument
                    ' arrives as an empty varchar rather than NULL. The same holds for every
                    ' trimmed parameter below.
                    ParametroSQL.Value = Trim(NumeroBolla)

                    NomeParametroSQL = "@DataBolla"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SQL Server datetime starts in 1753, so a Date left at its default of
                    ' 1/1/0001 is rejected by SqlClient when the command runs. This rule also
                    ' covers DataDecorrenzaGaranzia and DataBIOS.
                    ParametroSQL.Value = DataBolla

                    NomeParametroSQL = "@DataDecorrenzaGaranzia"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DataDecorrenzaGaranzia

                    NomeParametroSQL = "@DurataGaranziaMesi"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Byte and TinyInt share the range 0 to 255, so any month count the caller can
                    ' pass fits.
                    ParametroSQL.Value = DurataGaranziaMesi

                    NomeParametroSQL = "@DescrizioneHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(DescrizioneHardware)

                    NomeParametroSQL = "@AttivaAssistenzaHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = AttivaAssistenzaHardware

                    NomeParametroSQL = "@AttivaAggiornamentoAutomatico"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = AttivaAggiornamentoAutomatico

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(NomeNetBIOS)

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(DominioWorkgroup)

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(NomeSistemaOperativo)

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(VersioneSistemaOperativo)

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(ServicePackSistemaOperativo)

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(LinguaSistemaOperativo)

                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = SqlDbType.BigInt
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Long maps exactly onto BigInt, so no RAM value can overflow here.
                    ParametroSQL.Value = RAM

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(TipoCPU)

                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NumeroCPU

                    ' An Integer is narrowed to SmallInt here. For example, 3200 fits, but 40000
                    ' exceeds 32767 and makes the command fail when it runs.
                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(IndirizzoMAC)

                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(IndirizzoIPv4)

                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(IndirizzoIPV6)

                    NomeParametroSQL = "@SerialNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(SerialNumber)

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(VersioneBIOS)

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DataBIOS

                    NomeParametroSQL = "@PasswordBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(PasswordBIOS)

                    NomeParametroSQL = "@Matricola"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(Matricola)

                    NomeParametroSQL = "@Note"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Trim(Note)

                    NomeParametroSQL = "@UUID"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CommandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = UUID

                    ' The handle is assigned only inside the Try below, and it is used only when
                    ' that Try did not set ErroreFunzione.
                    Dim RisultatoAsyncSQL As IAsyncResult

                    Try
                        ' A failure to start the call is tagged -101 and skips the wait entirely.
                        RisultatoAsyncSQL = CommandoSQL.BeginExecuteNonQuery()
                    Catch RunTimeException As Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = RunTimeException.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' True means the command finished within the allowed wait. On False,
                        ' the command is cancelled and ended and the output parameters are not
                        ' read.
                        If SPx.AttendiRitardoQueryAsincrona(RisultatoAsyncSQL, 2, 10) Then

                            Try
                                ' Output parameters are filled only once EndExecuteNonQuery
                                ' completes. A failure here is tagged 1001, a positive number even
                                ' though it is an error, so callers must test ErroreFunzione
                                ' rather than the sign of NumeroErrore.
                                CommandoSQL.EndExecuteNonQuery(RisultatoAsyncSQL)
                            Catch RunTimeException As Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = RunTimeException.Message
                            End Try

                            If Not ErroreFunzione Then

                                ' This read comes after EndExecuteNonQuery, so it picks up the
                                ' value the procedure set instead of the 0 assigned before the
                                ' call.
                                NumeroErrore = CommandoSQL.Parameters("@Ritorno").Value

                                Try
                                    ' Assigning DBNull to a String throws InvalidCastException.
                                    ' The Try turns a NULL message from the procedure into an
                                    ' empty string.
                                    StringaErrore = CommandoSQL.Parameters("@StringaErrore").Value
                                Catch RunTimeException As Exception
                                    StringaErrore = ""
                                End Try

                                ' Any positive code means success, and zero or a negative code
                                ' means failure. For example, 2 clears ErroreFunzione and selects
                                ' the modified message, while -7 sets it and selects the type,
                                ' producer or model message.
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If

                                Select Case NumeroErrore
                                    ' For -2 and -1 no local message is chosen, so StringaErrore
                                    ' keeps the text the procedure returned in @StringaErrore.
                                    Case -2
                                    Case -1
                                    Case 1
                                        StringaErrore = My.Resources.Oggetto_hardware_creato_correttamente
                                    Case 2
                                        StringaErrore = My.Resources.Oggetto_hardware_modificato_correttamente
                                    Case -15
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardware_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
                                    Case -14
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                                    Case -13
                                        StringaErrore = My.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti
                                    Case -12
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                                    Case -11
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                                    Case -10
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                                    Case -9
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                                    Case -8
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste
                                    Case -7
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti
                                    Case -6
                                        StringaErrore = My.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti
                                    Case -5
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                                    Case -4
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                                    Case -3
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                                    ' Any other code, including 0 and any positive code other than
                                    ' 1 and 2, lands here. It keeps the success flag already set
                                    ' above but replaces the message.
                                    Case Else
                                        ' For example, a return of -20 gives the unspecified-error
                                        ' text followed by the procedure name and [-20] in
                                        ' brackets, which is enough to trace the failing procedure
                                        ' and code.
                                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                                End Select

                            End If

                        Else

                            ' Reached when the wait returns False. The command is cancelled
                            ' through SPx and the timeout is tagged -1002, and no output parameter
                            ' is read on this path.
                            SPx.AnnullaQueryAsincrona(CommandoSQL, RisultatoAsyncSQL)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            ' The connection is closed on every path after a successful Open, including a missing
            ' procedure, a start failure and a cancelled query.
            Connessione.Close()

        Else
            ' Only a failed Open reaches this point. StringaErrore already holds the exception
            ' message and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub


#End Region

End Class

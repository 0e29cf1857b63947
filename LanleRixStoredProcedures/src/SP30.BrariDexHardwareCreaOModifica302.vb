' Sends one machine's collected details to a stored procedure that creates or modifies a hardware
' record, and runs the call asynchronously under a time limit. These details are its host name,
' last login, user, domain, operating system, CPU, memory, network addresses, BIOS, serials,
' manufacturer and model. The method opens a connection and checks that the procedure exists in
' the dbo schema through sysobjects. It then builds two output parameters and a typed input
' parameter for each detail, starts the call, and waits on it through the SP helper, which cancels
' it when the wait limit runs out. Every outcome is published in class-level state of SP30
' (ErroreFunzione, NumeroErrore, StringaErrore), which the caller reads after the call;
' NomeComando, StringaSQL, TabellaSQL and the parameter variables are also shared fields reused
' from step to step. A positive return code from the procedure means success and is mapped, like
' most failure codes, to a localized resource message.
Imports System.Data.SqlClient


Partial Public Class SP30


    ''' <summary>
    ''' Returns nothing: the caller must read ErroreFunzione, NumeroErrore and StringaErrore
    ''' afterwards. The string, date and numeric arguments are passed straight through to the
    ''' procedure parameters of matching SQL type, with no checks here. TipoAggiornamento is the
    ''' only argument that is translated, into a bit that chooses how the existing record is looked
    ''' up.
    ''' </summary>
    Friend Sub SPBrariDexHardwareCreaOModifica302_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, _
                                    ByVal DominioWorkGroupLimite As String, ByVal TipoAggiornamento As TipoAggiornamento, _
                                    ByVal NomeNetBIOS As String, ByVal DataUltimaLogin As Date, _
                                    ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, _
                                    ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, _
                                    ByVal RAM As Long, _
                                    ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal TipoCPU As String, ByVal VelocitàCPU As Short, _
                                    ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String, _
                                    ByVal VersioneBIOS As String, ByVal DataBIOS As Date, _
                                    ByVal Matricola As String, ByVal SerialNumber As String, ByVal UUID As Guid, _
                                    ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String)

        ' EsisteDB starts False and becomes True only when opening the connection fails; despite
        ' its name, True here means "stop", and it gates everything that follows.
        Dim EsisteDB As Boolean
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection

        Dim SP As SP
        ' Holds the handle returned by BeginExecuteNonQuery; it is needed both to wait for
        ' completion and to end or cancel the same call.
        Dim RisultatoAsincrono As IAsyncResult


        ' The SP helper is used only at the end, to wait on the asynchronous call and to cancel it
        ' on timeout; ConnectionTimeOut is a class-level setting.
        SP = New SP(ConnectionTimeOut)

        'Estraggo */
        'il nome del comando a partire dalla collezione */
        'degli oggetti del database attualmente caricata */
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexHardwareCreaOModifica).NomeOggetto

        'inizializzo la variabile booleana che conterrà l'esito dell'operazione */
        ErroreFunzione = False

        ' NumeroErrore and ErroreFunzione are shared fields, so they are reset on entry; otherwise
        ' a value left by an earlier call on the same instance could be read as this call's
        ' result.
        NumeroErrore = 0

        'alloco l'oggetto e gli passo la stringa di connessione */
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

        'apro la connessione */
        Try

            ' Open throws when the server cannot be reached, the login is refused or the database
            ' does not exist; the Catch keeps only the message text.
            ConnessioneSQL.Open()

        Catch Errore As Exception

            ' Marks the failure so the whole body is skipped and the Else branch at the end sets
            ' ErroreFunzione; NumeroErrore stays 0 in that path.
            EsisteDB = True

            StringaErrore = Errore.Message

        End Try

        If EsisteDB = False Then

            ' Existence check for the procedure: object_id returns NULL for an unknown name, so
            ' the query yields no rows when the procedure is missing from this database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"


            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is wrapped in dbo brackets so object_id resolves it in that schema, and it
            ' is sent as a parameter rather than concatenated into the SQL text.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")


            Try

                ' TabellaSQL is a class-level reader; it must be closed before the next command
                ' runs on this same connection.
                TabellaSQL = ComandoSQL.ExecuteReader

            Catch Errore As Exception

                ErroreFunzione = True

                StringaErrore = Errore.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' At least one row means the procedure exists; no rows means the database
                    ' lacks it, which is reported with the "not available for this version"
                    ' resource text.
                    If .HasRows = True Then

                        StringaErrore = ""

                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True

                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Closing the reader here is required: a SqlConnection allows only one open
                    ' reader at a time by default, and the procedure call below reuses the
                    ' connection.
                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ' ComandoSQL is replaced by a new command whose text is just the procedure
                    ' name; the StoredProcedure type makes ADO.NET call it by name with named
                    ' parameters.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)

                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch Errore As Exception

                    ErroreFunzione = True

                    StringaErrore = Errore.Message

                End Try

                If ErroreFunzione = False Then


                    'Parametri di output 

                    'Ritorno */
                    NomeParametroSQL = "@Ritorno"

                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Initial value 0 is overwritten by the procedure; after completion it is read
                    ' back as the result code that drives all the success and message logic below.
                    ParametroSQL.Value = 0

                    ParametroSQL.Direction = ParameterDirection.Output

                    'StringaErrore */
                    NomeParametroSQL = "@StringaErrore"

                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Variable-length output parameters need an explicit Size before execution, or
                    ' the call is rejected; 4000 is the NVarChar limit for non-max parameters.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""

                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri di input


                    'SwCreaMacchineNuoveInCarico
                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"

                    TipoParametroSQL = SqlDbType.Bit

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Values are assigned through Parameters.Item by name, which returns the same
                    ' parameter object just added, so each name must be unique within the command.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    'LimiteMacchineNuoveInCarico
                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"

                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    'SIDOrganizzazioneLimite
                    NomeParametroSQL = "@SIDOrganizzazioneLimite"

                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    'DominioWorkGroupLimite
                    NomeParametroSQL = "@DominioWorkGroupLimite"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DominioWorkGroupLimite

                    'AggiornaPerNomeNetBios
                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"

                    TipoParametroSQL = SqlDbType.Bit

                    ' This bit has no matching argument: it is derived from TipoAggiornamento in
                    ' the Select Case below.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Domain/workgroup plus NetBIOS name sends True, MAC address sends False; any
                    ' other enum value leaves this parameter with no value assigned.
                    Select Case TipoAggiornamento

                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS

                            ComandoSQL.Parameters.Item(NomeParametroSQL).Value = True

                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS

                            ComandoSQL.Parameters.Item(NomeParametroSQL).Value = False

                    End Select

                    'NomeNetBIOS
                    NomeParametroSQL = "@NomeNetBIOS"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NomeNetBIOS

                    'DataUltimaLogin
                    NomeParametroSQL = "@DataUltimaLogin"

                    ' SqlDbType.DateTime accepts only dates from 1753 onward, so a Date such as
                    ' Date.MinValue makes execution fail and ends in one of the Catch blocks
                    ' below.
                    TipoParametroSQL = SqlDbType.DateTime

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DataUltimaLogin

                    'LoginUtente
                    NomeParametroSQL = "@LoginUtente"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = LoginUtente

                    'NomeUtente
                    NomeParametroSQL = "@NomeUtente"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NomeUtente

                    'DominioWorkgroup
                    NomeParametroSQL = "@DominioWorkgroup"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DominioWorkgroup

                    'NomeSistemaOperativo
                    NomeParametroSQL = "@NomeSistemaOperativo"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NomeSistemaOperativo

                    'VersioneSistemaOperativo
                    NomeParametroSQL = "@VersioneSistemaOperativo"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = VersioneSistemaOperativo

                    'ServicePackSistemaOperatovo
                    NomeParametroSQL = "@ServicePackSistemaOperativo"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ServicePackSistemaOperativo

                    'LinguaSistemaOperativo
                    NomeParametroSQL = "@LinguaSistemaOperativo"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = LinguaSistemaOperativo

                    'RAM
                    NomeParametroSQL = "@RAM"

                    ' Long maps to BigInt and the Short arguments below map to SmallInt, so no
                    ' narrowing happens between the .NET values and the SQL parameters.
                    TipoParametroSQL = SqlDbType.BigInt

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = RAM

                    'NumeroCPU
                    NomeParametroSQL = "@NumeroCPU"

                    TipoParametroSQL = SqlDbType.SmallInt

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NumeroCPU

                    'NumeroCore
                    NomeParametroSQL = "@NumeroCore"

                    TipoParametroSQL = SqlDbType.SmallInt

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NumeroCore

                    'NumeroVCPU
                    NomeParametroSQL = "@NumeroVCPU"

                    TipoParametroSQL = SqlDbType.SmallInt

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = NumeroVCPU

                    'TipoCPU
                    NomeParametroSQL = "@TipoCPU"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = TipoCPU

                    'VelocitàCPU
                    NomeParametroSQL = "@VelocitàCPU"

                    TipoParametroSQL = SqlDbType.SmallInt

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = VelocitàCPU

                    'IndirizzoMAC
                    NomeParametroSQL = "@IndirizzoMAC"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = IndirizzoMAC

                    'IndirizzoIPv4
                    NomeParametroSQL = "@IndirizzoIPv4"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = IndirizzoIPv4

                    'IndirizzoIPv6
                    NomeParametroSQL = "@IndirizzoIPv6"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = IndirizzoIPv6

                    'VersioneBIOS
                    NomeParametroSQL = "@VersioneBIOS"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = VersioneBIOS

                    'DataBios
                    NomeParametroSQL = "@DataBIOS"

                    TipoParametroSQL = SqlDbType.DateTime

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DataBIOS

                    'Matricola
                    NomeParametroSQL = "@Matricola"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Matricola

                    'SerialNumber
                    NomeParametroSQL = "@SerialNumber"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SerialNumber

                    'UUID
                    NomeParametroSQL = "@UUID"

                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = UUID

                    'DescrizioneProduttoreRilevata
                    NomeParametroSQL = "@DescrizioneProduttoreRilevata"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DescrizioneProduttoreRilevata

                    'DescrizioneModelloRilevata
                    NomeParametroSQL = "@DescrizioneModelloRilevata"

                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = DescrizioneModelloRilevata

                    Try

                        ' Only starts the call and returns at once; a failure to start, for
                        ' example from a closed connection or a rejected parameter, is recorded as
                        ' -101 and skips the wait.
                        RisultatoAsincrono = ComandoSQL.BeginExecuteNonQuery

                    Catch Errore As Exception

                        ErroreFunzione = True
                        NumeroErrore = -101

                        StringaErrore = Errore.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' False means the wait limit passed first. The command is then cancelled
                        ' and ended, and the connection is closed below.
                        If SP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, AsyncQueryTimeOut, SleepThreadTimeOut) = True Then

                            Try

                                ' EndExecuteNonQuery completes the call and rethrows any error
                                ' raised inside the procedure. That case is recorded as 1001,
                                ' which is positive; so here the sign of NumeroErrore alone does
                                ' not separate success from failure, and ErroreFunzione does.
                                ComandoSQL.EndExecuteNonQuery(RisultatoAsincrono)

                            Catch Errore As Exception

                                ErroreFunzione = True
                                NumeroErrore = 1001

                                StringaErrore = Errore.Message

                            End Try

                            If ErroreFunzione = False Then

                                ' Output values are only filled in after EndExecuteNonQuery has
                                ' completed, which is why they are read here and not earlier.
                                NumeroErrore = ComandoSQL.Parameters.Item("@Ritorno").Value

                                Try

                                    ' The conversion to String throws when the procedure leaves
                                    ' the output as a database NULL; the Catch then falls back to
                                    ' an empty string instead of failing the call.
                                    StringaErrore = ComandoSQL.Parameters.Item("@StringaErrore").Value

                                Catch Errore As Exception

                                    StringaErrore = ""

                                End Try

                                ' Positive codes mean success and zero or negative means failure.
                                ' For example, Ritorno 2 gives ErroreFunzione False and the
                                ' "modified" message. Ritorno -14 gives True and the limit-reached
                                ' message.
                                If NumeroErrore > 0 Then

                                    ErroreFunzione = False

                                Else

                                    ErroreFunzione = True

                                End If

                                ' Known negative codes from -16 to -3 and the success codes 1 and
                                ' 2 replace any text from @StringaErrore with a localized resource
                                ' string. Only -1 and -2 keep the text the procedure supplied.
                                Select Case NumeroErrore

                                    Case -16

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso

                                    Case -15

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                                    Case -14

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato

                                    Case -13

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

                                    Case -12

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento

                                    Case -11

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento

                                    Case -10

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento

                                    Case -9

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura

                                    Case -8

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste

                                    Case -7

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento

                                    Case -6

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                                    Case -5

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste

                                    Case -4

                                        StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento

                                    Case -3

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                                    Case 1

                                        StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

                                    Case 2

                                        StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente

                                    Case -2

                                        'StringaErrore */
                                        'disponibile su Parametri(StringaErrore) */
                                        'già impostata */

                                    Case -1

                                        'StringaErrore */
                                        'disponibile su Parametri(StringaErrore) */
                                        'già impostata */

                                    Case Else

                                        ' Covers every code without its own case, including 0. For
                                        ' example, Ritorno 0 or 7 produces the unspecified-error
                                        ' text followed by the procedure name and the code in
                                        ' brackets, such as "(name [7])".
                                        StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" & NomeComando & " [" & NumeroErrore & "])"

                                End Select

                            End If

                        Else

                            ' Cancels the running command through the same handle before the
                            ' connection is closed. The failure is marked -1002, distinct from
                            ' -101 for a failed start and 1001 for an error ending the call.
                            SP.AnnullaQueryAsincrona(ComandoSQL, RisultatoAsincrono)
                            ErroreFunzione = True
                            NumeroErrore = -1002

                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            'liberto la memoria dell'oggetto connessione */
            ConnessioneSQL.Close()

        Else

            ' Reached only when the connection could not be opened; StringaErrore already holds
            ' that exception's message and NumeroErrore stays at the 0 set on entry.
            ErroreFunzione = True

        End If


    End Sub


End Class

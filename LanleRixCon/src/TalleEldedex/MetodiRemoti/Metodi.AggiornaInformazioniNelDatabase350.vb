' Adds remotable methods to the Metodi class (it inherits MarshalByRefObject) that work with a
' stored-procedure wrapper, a few string parsers and the connector's registry key.
' AggiornaInformazioniNelDatabase350 sends one hardware object to SQL Server through a stored
' procedure. It turns the procedure's numeric outcome into a ReturnGestioneAggiornamento value and
' a log line. EstraiDriverClass and EstraiDescrizioneDriver split a quoted-field text line, and
' ConvertiDataLocale builds a Date from a month/day/year string. The remaining methods each open
' the connector key under the 32-bit LocalMachine software view, read or write values, close it,
' and report the outcome through a status enum.
Imports System.Globalization
Imports Microsoft.Win32

Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject


    ''' <summary>
    ''' Creates or updates the hardware record through SPLanleRixConHardwareCreaOModifica. The
    ''' internal connector GUID and this machine's name identify the sender, and the organization
    ''' limit, new-machine flag, machine limit and domain/workgroup limit are passed through. The
    ''' result is a status, and StringaLog is set by reference to the last message written to the
    ''' event log.
    ''' </summary>
    Public Function AggiornaInformazioniNelDatabase350(ByRef StringaLog As String, ByVal NomeServerSQL As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NomeFileTesto As String, ByVal OggettoHardware As LanleRix.StoredProcedures.OggettoHardware, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento
        Dim Esito As ReturnGestioneAggiornamento
        ' The wrapper is built from the server, database and timeout, and the same server and
        ' database are passed again in the call below.
        Dim ProcedureSQL As New LanleRix.StoredProcedures.SP(NomeServerSQL, NomeDataBase, ConnectionTimeOut)

        ' The arguments are positional. The empty strings, zeros, DATA_DUMMY and GUID_NULLO fill
        ' the fields that are not supplied here, so the hardware details reach the procedure only
        ' through OggettoHardware.MainXElement.
        ProcedureSQL.SPLanleRixConHardwareCreaOModifica(NomeServerSQL, NomeDataBase, False, ModuloFunzioni.INTERNAL_CONNECTOR_GUID, Environment.MachineName, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, Nothing, "", ModuloFunzioni.DATA_DUMMY, "", "", "", "", "", "", "", 0, 0, 0, 0, "", 0, "", "", "", "", ModuloFunzioni.DATA_DUMMY, "", "", ModuloFunzioni.GUID_NULLO, "", "", OggettoHardware.MainXElement)

        ' When ErroreProcedura is False, NumeroErroreProcedura tells a creation (1) from an update
        ' (2).
        If Not ProcedureSQL.ErroreProcedura Then
            Select Case ProcedureSQL.NumeroErroreProcedura
                Case 1
                    Esito = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    ' For example, with NomeFileTesto "inv.txt", DominioWorkgroup "WG" and
                    ' NomeNetBIOS "PC01", the message is "inv.txt->" followed by the Oggetto
                    ' resource, " WG\PC01 ", the created resource and a final period.
                    StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.creato_correttamente & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case 2
                    Esito = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.aggiornato_correttamente & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select
        Else
            ' On failure each known code maps to its own status. Each code writes a critical log
            ' line prefixed with the file name and "->".
            Select Case ProcedureSQL.NumeroErroreProcedura
                ' For -1 and 1001 the database version is logged first as info. StringaLog is then
                ' overwritten with the critical message, which carries DescrizioneErrore, so the
                ' caller receives only the second text.
                Case -1, 1001
                    StringaLog = My.Resources.Versione_database & " = " & VersioneDataBaseInterna.ToString()
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Esito = ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.Errore_durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & ProcedureSQL.DescrizioneErrore
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -3
                    Esito = ReturnGestioneAggiornamento.DEMO_SCADUTA
                    StringaLog = NomeFileTesto & "->" & My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -4
                    Esito = ReturnGestioneAggiornamento.DATABASE_IN_FASE_DI_AGGIORNAMENTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.Il_database_è_in_fase_di_aggiornamento
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' Codes -5 and -6 both return ORGANIZZAZIONE_SOLA_LETTURA, so the caller can tell
                ' them apart only through StringaLog.
                Case -5
                    Esito = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_specificata_non_esiste
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -6
                    Esito = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_è_presente_in_una_organizzazione_di_sola_lettura
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -8
                    Esito = ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_è_presente_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -56
                    Esito = ReturnGestioneAggiornamento.LOG_HARDWARE_ATTIVATO_MA_SERVER_MODIFICHE_DIVERSO
                    StringaLog = NomeFileTesto & "->" & My.Resources.Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -145
                    Esito = ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -146
                    Esito = ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
                    ' The message names the missing key values. Both empty gives the combined
                    ' message, an empty NetBIOS name alone gives the NetBIOS message, and
                    ' otherwise the domain/workgroup is taken as missing. VB string equality
                    ' treats Nothing as "", so null names follow the same branches.
                    If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS & "."
                    ElseIf OggettoHardware.NomeNetBIOS = "" Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup & "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -147
                    Esito = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_limite_specificata_non_esiste
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -148
                    Esito = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_DI_SOLA_LETTURA
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_limite_specificata_è_di_sola_lettura
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -149
                    Esito = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_è_fuori_dai_requisiti_di_aggiornamento_del_contesto
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' Codes -149 and -150 share the same status. Code -150 reuses the "not present in
                ' context" text of -8 and adds a period.
                Case -150
                    Esito = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_è_presente_nel_contesto_di_aggiornamento & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -151
                    Esito = ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_può_essere_creato_a_causa_del_raggiungimento_dei_limiti_della_postazione_di_carico
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -152
                    Esito = ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_è_unico_nel_contesto_di_aggiornamento & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' Any unlisted failure code logs the database version, then embeds the code in
                ' parentheses. For example, -200 produces "(-200)" before the object name and
                ' DescrizioneErrore.
                Case Else
                    StringaLog = My.Resources.Versione_database & " = " & VersioneDataBaseInterna.ToString()
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Esito = ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso & " (" & CStr(ProcedureSQL.NumeroErroreProcedura) & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & ProcedureSQL.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select
        End If

        Return Esito
    End Function

    ''' <summary>
    ''' Returns the text between the first and second double quotes, trimmed and upper-cased. For
    ''' example, "pci" Disk (with the quotes) stops at position 1, copies p, c and i, stops at the
    ''' quote at position 5, and gives "PCI". A string with no quote, or an empty one, gives "".
    ''' </summary>
    Public Function EstraiDriverClass(ByVal Stringa As String) As String
        Dim Risultato As String = ""
        Dim Posizione As Integer = 1

        ' Besides stopping at a quote, the loop stops when Posizione reaches Len. With no quote at
        ' all, Posizione ends at Len and the increment below moves it past the end.
        Do While Mid(Stringa, Posizione, 1) <> """" And Posizione < Len(Stringa)
            Posizione += 1
        Loop
        Posizione += 1
        ' Mid returns "" beyond the end of the string, so this loop ends without error when the
        ' first scan ran off the end.
        Do While Mid(Stringa, Posizione, 1) <> """" And Posizione < Len(Stringa)
            Risultato &= Mid(Stringa, Posizione, 1)
            Posizione += 1
        Loop
        Risultato = UCase(Trim(Risultato))

        Return Risultato
    End Function

    ''' <summary>
    ''' Returns the trimmed text after the second double quote. For "pci" Disk, the scans stop at
    ''' positions 1 and 5. Right(Stringa, 10 - 5) gives " Disk", and Trim makes it "Disk".
    ''' </summary>
    Public Function EstraiDescrizioneDriver(ByVal Stringa As String) As String
        Dim Risultato As String = ""
        Dim Posizione As Integer = 1

        Do While Mid(Stringa, Posizione, 1) <> """" And Posizione < Len(Stringa)
            Posizione += 1
        Loop
        Posizione += 1
        Do While Mid(Stringa, Posizione, 1) <> """" And Posizione < Len(Stringa)
            Posizione += 1
        Loop
        ' Without quotes Posizione ends at Len + 1. Right would then get a negative length and
        ' throw, so that case returns "".
        If Len(Stringa) >= Posizione Then
            Risultato = Trim(Right(Stringa, Len(Stringa) - Posizione))
        Else
            Risultato = ""
        End If

        Return Risultato
    End Function

    ''' <summary>
    ''' Reads the separators \, / or -. Text before the first separator is the month, text between
    ''' the first two is the day, and text after the second is the year. Only strings of total
    ''' length 8 (two-digit year) or 10 (four-digit year) are converted, and any other length
    ''' returns Date.MinValue.
    ''' </summary>
    Public Function ConvertiDataLocale(ByVal DataAmericana As String) As Date
        Dim DataRisultato, DataIniziale As Date
        Dim Anno As String = ""
        Dim Mese As String = ""
        Dim Giorno As String = ""
        Dim Posizione, InizioGiorno As Integer
        Dim SeparatoreTrovato As Boolean = False
        Dim AnnoNumero As Integer
        Dim MeseNumero, GiornoNumero As Byte

        For Posizione = 1 To Len(DataAmericana)
            If Mid(DataAmericana, Posizione, 1) = "\" Or Mid(DataAmericana, Posizione, 1) = "/" Or Mid(DataAmericana, Posizione, 1) = "-" Then
                If Not SeparatoreTrovato Then
                    SeparatoreTrovato = True
                    Mese = Mid(DataAmericana, 1, Posizione - 1)
                    InizioGiorno = Posizione + 1
                Else
                    ' If more than two separators appear, each later one overwrites Giorno and
                    ' Anno, so the last pair of separators wins.
                    Giorno = Mid(DataAmericana, InizioGiorno, Posizione - InizioGiorno)
                    Anno = Mid(DataAmericana, Posizione + 1, Len(DataAmericana) - Posizione)
                End If
            End If
        Next

        Select Case Len(DataAmericana)
            Case 8
                DataRisultato = Date.MinValue
                DataIniziale = DataRisultato
                AnnoNumero = CInt(Val(Anno))
                ' Two-digit years use a pivot: 00–89 become 2000–2089, and 90–99 become 1990–1999.
                ' For example, "95" becomes 1995.
                If AnnoNumero < 90 Then
                    AnnoNumero += 2000
                Else
                    AnnoNumero += 1900
                End If
                MeseNumero = CByte(Val(Mese))
                GiornoNumero = CByte(Val(Giorno))
                ' Date.MinValue is 1 January of year 1, so adding Anno-1 years, Mese-1 months and
                ' Giorno-1 days reaches the target date. For example, "03/15/24" gives 2024-01-01,
                ' then 2024-03-01, then 2024-03-15.
                DataRisultato = DateAdd(DateInterval.Year, AnnoNumero - 1, DataIniziale)
                DataRisultato = DateAdd(DateInterval.Month, MeseNumero - 1, DataRisultato)
                DataRisultato = DateAdd(DateInterval.Day, GiornoNumero - 1, DataRisultato)
            Case 10
                DataRisultato = Date.MinValue
                DataIniziale = DataRisultato
                AnnoNumero = CInt(Val(Anno))
                MeseNumero = CByte(Val(Mese))
                GiornoNumero = CByte(Val(Giorno))
                DataRisultato = DateAdd(DateInterval.Year, AnnoNumero - 1, DataIniziale)
                DataRisultato = DateAdd(DateInterval.Month, MeseNumero - 1, DataRisultato)
                DataRisultato = DateAdd(DateInterval.Day, GiornoNumero - 1, DataRisultato)
            Case Else
                DataRisultato = Date.MinValue
        End Select

        Return DataRisultato
    End Function

    ''' <summary>
    ''' Stores the logging type and the log-deletion day count in the connector key. A failure to
    ''' open the key returns LETTURA_CHIAVE_CONNETTORE_FALLITA, and a failure to write returns
    ''' MODIFICA_TIPO_LOGGING_FALLITA. A missing subkey makes OpenSubKey return Nothing, so SetValue
    ''' fails inside the write Try and the write-failure status is returned.
    ''' </summary>
    Public Function ImpostaTipoLogging(ByVal TipoLogging As TipoLogging, ByVal NumeroGiorni As Integer) As ReturnGestioneTipoLogging
        Dim Esito As ReturnGestioneTipoLogging
        Dim ValoreTipoLogging As Byte
        Dim Chiave As RegistryKey = Registry.LocalMachine
        Dim ErroreApertura As Boolean = False
        Dim ErroreScrittura As Boolean = False
        Dim GestoreRegistro As New LanleRix.Registry.ChiaviRegistro

        Try
            ' The Using block disposes only the base key. The subkey returned by OpenSubKey is a
            ' separate RegistryKey that stays open until Close below.
            Using ChiaveBase As RegistryKey = GestoreRegistro.ChiaveLocalMachineSoftware32Bit(True)
                Chiave = ChiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
            End Using
        Catch ex As Exception
            ErroreApertura = True
        End Try

        If Not ErroreApertura Then
            ValoreTipoLogging = CByte(TipoLogging)
            ' The day count is clamped to at least 1, so 0 or -5 is stored as 1. LeggiTipoLogging
            ' applies the same lower bound.
            If NumeroGiorni < 1 Then
                NumeroGiorni = 1
            End If
            Try
                ' The value is a Byte rather than an Int32, so SetValue without a value kind
                ' stores it as a string. LeggiTipoLogging converts it back with CByte.
                Chiave.SetValue(REGISTRY_VALUE_TipoLogging, ValoreTipoLogging)
                Chiave.SetValue(REGISTRY_VALUE_GiorniCancellazioneLog, NumeroGiorni)
            Catch ex As Exception
                ErroreScrittura = True
            End Try
            If Chiave IsNot Nothing Then
                Chiave.Close()
            End If
            If Not ErroreScrittura Then
                Esito = ReturnGestioneTipoLogging.MODIFICA_TIPO_LOGGING_ESEGUITA
            Else
                Esito = ReturnGestioneTipoLogging.MODIFICA_TIPO_LOGGING_FALLITA
            End If
        Else
            Esito = ReturnGestioneTipoLogging.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

        Return Esito
    End Function

    Public Function LeggiVersioneTalleEldedexDaRegistry() As Version
        Dim Chiave As RegistryKey = Registry.LocalMachine
        Dim Errore As Boolean = False
        Dim GestoreRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim VersioneRegistry As New Version(0, 0, 0)
        Dim VersioneRisultato As New Version(0, 0, 0)

        Try
            Chiave = GestoreRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
        Catch ex As Exception
            Errore = True
            ' Only a failure to open the key records its message in DescrizioneErroreMetodo. A
            ' missing subkey or value fails in the next Try, which does not set that field.
            DescrizioneErroreMetodo = ex.Message
        End Try

        If Not Errore Then
            Try
                VersioneRegistry = New Version(Chiave.GetValue(REGISTRY_VALUE_ProductVersion).ToString())
            Catch ex As Exception
                Errore = True
            End Try
            If Chiave IsNot Nothing Then
                Chiave.Close()
            End If
            If Not Errore Then
                ' A two-part version has Build -1. VB integer division gives -1 \ 100 = 0, so
                ' "3.5" comes back as 3.5.0.
                If VersioneRegistry.Build > 0 AndAlso VersioneRegistry.Build Mod 100 <> 0 Then
                    VersioneRisultato = New Version(VersioneRegistry.Major, VersioneRegistry.Minor, VersioneRegistry.Build \ 100, VersioneRegistry.Build Mod 100)
                Else
                    VersioneRisultato = New Version(VersioneRegistry.Major, VersioneRegistry.Minor, VersioneRegistry.Build \ 100)
                End If
            End If
        End If

        Return VersioneRisultato
    End Function

    ''' <summary>
    ''' Reads the logging type and the deletion day count by reference. If the key cannot be opened,
    ''' TipoLogging becomes TIPO_CRITICAL_SYSTEM and GiorniCL keeps the caller's value. If a read
    ''' fails, both fall back to TIPO_CRITICAL_SYSTEM and 1.
    ''' </summary>
    Public Function LeggiTipoLogging(ByRef TipoLogging As TipoLogging, ByRef GiorniCL As Integer) As ReturnGestioneTipoLogging
        Dim Chiave As RegistryKey = Registry.LocalMachine
        Dim Errore As Boolean = False
        Dim GestoreRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim Esito As ReturnGestioneTipoLogging
        Dim ValoreTipoLogging As Byte

        Try
            Chiave = GestoreRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then
            Try
                ' GetValue returns Nothing for a missing value, and CByte(Nothing) and
                ' CInt(Nothing) give 0 without throwing. A missing TipoLogging therefore reads as
                ' 0 with a success status, and a missing day count becomes 1 through the clamp
                ' below.
                ValoreTipoLogging = CByte(Chiave.GetValue(REGISTRY_VALUE_TipoLogging))
                GiorniCL = CInt(Chiave.GetValue(REGISTRY_VALUE_GiorniCancellazioneLog))
            Catch ex As Exception
                Errore = True
                GiorniCL = 1
            End Try
            If Chiave IsNot Nothing Then
                Chiave.Close()
            End If
            If GiorniCL < 1 Then
                GiorniCL = 1
            End If
            If Not Errore Then
                ' CType does not check that the number is a defined TipoLogging member, so any
                ' stored byte passes through.
                TipoLogging = CType(ValoreTipoLogging, TipoLogging)
                Esito = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA
            Else
                TipoLogging = TipoLogging.TIPO_CRITICAL_SYSTEM
                Esito = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA
            End If
        Else
            TipoLogging = TipoLogging.TIPO_CRITICAL_SYSTEM
            Esito = ReturnGestioneTipoLogging.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

        Return Esito
    End Function

    ''' <summary>
    ''' Reads the default culture name from the connector key. If the value is missing (ToString on
    ''' Nothing throws) or is not a valid culture name, it falls back to it-IT and reports
    ''' LETTURA_DEFAULT_CULTURE_FALLITA. If the key cannot be opened, DefaultCulture is left as the
    ''' caller passed it.
    ''' </summary>
    Public Function LeggiDefaultCulture(ByRef DefaultCulture As CultureInfo) As ReturnGestioneDefaultCulture
        Dim Chiave As RegistryKey = Registry.LocalMachine
        Dim Errore As Boolean = False
        Dim GestoreRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim Esito As ReturnGestioneDefaultCulture

        Try
            Chiave = GestoreRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then
            Try
                DefaultCulture = New CultureInfo(Chiave.GetValue(REGISTRY_VALUE_DefaultCulture).ToString())
            Catch ex As Exception
                Errore = True
                DefaultCulture = New CultureInfo("it-IT")
            End Try
            If Chiave IsNot Nothing Then
                Chiave.Close()
            End If
            If Not Errore Then
                Esito = ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_ESEGUITA
            Else
                Esito = ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_FALLITA
            End If
        Else
            Esito = ReturnGestioneDefaultCulture.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

        Return Esito
    End Function

    ''' <summary>
    ''' Records the run time as five separate DWORD values: year, month, day, hour and minute.
    ''' Seconds are dropped, so 2024-03-15 14:07:42 is stored as 2024, 3, 15, 14 and 7.
    ''' </summary>
    Public Function ScriviUltimaEsecuzioneProcesso(ByVal DataOraEsecuzione As Date) As ReturnGestionePianificazione
        Dim Esito As ReturnGestionePianificazione
        Dim Chiave As RegistryKey = Nothing
        Dim ErroreApertura As Boolean = False
        Dim ErroreScrittura As Boolean = False
        Dim GestoreRegistro As New LanleRix.Registry.ChiaviRegistro

        Try
            Chiave = GestoreRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
        Catch ex As Exception
            ErroreApertura = True
        End Try

        If Not ErroreApertura Then
            Try
                ' The values are written one at a time. A failure partway leaves the earlier ones
                ' updated, and the method still returns SCRITTURA_ULTIMA_ESECUZIONE_FALLITA.
                Chiave.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoAnno, Year(DataOraEsecuzione), RegistryValueKind.DWord)
                Chiave.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoMese, Month(DataOraEsecuzione), RegistryValueKind.DWord)
                Chiave.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoGiorno, DateAndTime.Day(DataOraEsecuzione), RegistryValueKind.DWord)
                Chiave.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoOra, Hour(DataOraEsecuzione), RegistryValueKind.DWord)
                Chiave.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoMinuti, Minute(DataOraEsecuzione), RegistryValueKind.DWord)
            Catch ex As Exception
                ErroreScrittura = True
            End Try
            If Chiave IsNot Nothing Then
                Chiave.Close()
            End If
            If Not ErroreScrittura Then
                Esito = ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA
            Else
                Esito = ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_FALLITA
            End If
        Else
            Esito = ReturnGestionePianificazione.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

        Return Esito
    End Function

End Class
End Namespace

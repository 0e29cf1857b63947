' Records one hardware inventory report in the database and provides small string and timing
' helpers for the partial class Metodi. AggiornaInformazioniNelDatabase250 rebuilds the detection
' date, then calls a stored procedure that creates or modifies the Hardware row. The row is keyed
' either by domain plus NetBIOS name or by MAC address. The procedure's error number is mapped to
' a ReturnGestioneAggiornamento value and logged, and only a non-error outcome continues. On that
' path the method finds the row's organization and hardware SIDs again, runs a component-removal
' procedure, then makes one add call per software and hardware XML element. Every step reads its
' outcome from the shared SP object's ErroreProcedura, NumeroErroreProcedura and
' DescrizioneErrore, so each check has to come right after its own call.
Imports LanleRix.StoredProcedures
Imports System.ServiceProcess
Imports LanleRix.Registry
Imports System.Threading
Partial Public Class Metodi : Inherits MarshalByRefObject


    'Restituisce vero se la stringa è un IP in versione 4
    'utilizzato per testare la validità dell'invio via UDP
    Public Function IsIPv4(ByVal StringaIP As String) As Boolean



        ' True only for four dot-separated decimal parts, each from 0 to 255. False for an
        ' empty or Nothing string.
        IsIPv4 = False

        If StringaIP Is Nothing Then Exit Function
        ' Split keeps empty pieces, so "1.2.3.4." gives five parts and "1..3.4" gives an empty
        ' part; both are rejected.
        Dim Parti() As String = StringaIP.Split("."c)
        If Parti.Length <> 4 Then Exit Function
        For Each Parte As String In Parti
            Dim Valore As Integer
            ' NumberStyles.None rejects signs, spaces and separators, so "+1" and " 1" fail. The
            ' length limit rejects "0001", and "256" parses but fails the range test. Any failing
            ' part exits with the False set above.
            If Parte.Length = 0 OrElse Parte.Length > 3 OrElse Not Integer.TryParse(Parte, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, Valore) OrElse Valore > 255 Then Exit Function
        Next
        IsIPv4 = True

    End Function


    ''' <summary>
    ''' Blocks the caller until the asynchronous query completes, checking IsCompleted every
    ''' SleepThreadTO milliseconds. While it waits it writes one log line per elapsed minute, so
    ''' long-running queries show up in the log with rising severity.
    ''' </summary>
    Public Sub ScriviRitardoQuery(ByRef RisultatoQueryAsincrona As IAsyncResult, ByVal SleepThreadTO As Int16, ByVal StringaQuery As String, ByVal NomeOggetto As String)

        Dim MinutiQueryWarning As Int16 = 5
        Dim MinutiQueryCritical As Int16 = 20
        ' Counts the minute messages already written. It advances by at most one per loop pass, so
        ' with a sleep longer than a minute the reported count falls behind the real time.
        Dim MinutiCorrenti As Integer = 0

        Dim DescrizioneRitardo As String

        Dim CWR As New Stopwatch

        CWR.Start()
        Do Until RisultatoQueryAsincrona.IsCompleted

            ' The test is strictly greater, so the first message (reporting 1 minute) is written
            ' as soon as any time has passed. The next one follows after one full minute, and so
            ' on.
            If CWR.Elapsed.TotalMinutes > MinutiCorrenti Then

                MinutiCorrenti = MinutiCorrenti + 1

                ' Trim turns Nothing into "", so a missing object name takes the shorter message
                ' form. Only the first 50 characters of the query are quoted.
                If Trim(NomeOggetto) <> "" Then
                    DescrizioneRitardo = My.Resources.Resources.La_query_corrente_è_in_elaborazione_da & " " & MinutiCorrenti & " " & My.Resources.Resources.minuti_Oggetto & ": " & NomeOggetto & ". " & My.Resources.Resources.Query & ": " & Left(StringaQuery, 50) & "..."
                Else
                    DescrizioneRitardo = My.Resources.Resources.La_query_corrente_è_in_elaborazione_da & " " & MinutiCorrenti & " " & My.Resources.Resources.minuti_Query & ": " & Left(StringaQuery, 50) & "..."
                End If

                ' With the thresholds above, minutes 1 to 5 log as info, 6 to 20 as warning, and
                ' 21 onward as critical.
                Select Case MinutiCorrenti
                    Case Is <= MinutiQueryWarning
                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, DescrizioneRitardo, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                    Case Is <= MinutiQueryCritical
                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_WARNING, DescrizioneRitardo, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                    Case Else
                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, DescrizioneRitardo, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                End Select

            End If

            ' The pause is an Int16 in milliseconds, so the longest interval between checks is
            ' 32767 ms.
            Thread.Sleep(SleepThreadTO)

        Loop

    End Sub

    'Restituisce il nome del server senza il dominio
    Public Function EliminaDominio(ByVal Stringa As String) As String
        ' Starts empty, so a string without a backslash, or Nothing (Len gives 0), returns "".
        EliminaDominio = ""
        For x = 1 To Len(Stringa)
            ' Chr(92) is the backslash. Each one found overwrites the result, so the text after
            ' the last backslash wins. For "DOM\srv", x is 4 and Right takes 7-4=3 characters,
            ' giving "srv".
            If Mid(Stringa, x, 1) = Chr(92) Then
                EliminaDominio = Right(Stringa, Len(Stringa) - x)
            End If
        Next

    End Function

    'Restituisce la parte che precede lo user
    Public Function EliminaUser(ByVal Stringa As String) As String
        ' Gives the text before the last backslash: "A\B\C" yields "A\B". With no backslash the
        ' result stays "".
        EliminaUser = ""
        For x = 1 To Len(Stringa)
            If Mid(Stringa, x, 1) = Chr(92) Then
                EliminaUser = Left(Stringa, x - 1)
            End If
        Next

    End Function

    ''' <summary>
    ''' Builds a copy of Stringa without any occurrence of a single character. Mid returns one
    ''' character at a time, so a CarattereDaEliminare longer than one character never matches and
    ''' the input comes back unchanged. For example, ("AA:BB", ":") gives "AABB".
    ''' </summary>
    Public Function EliminaCarattere(ByVal Stringa As String, ByVal CarattereDaEliminare As String) As String
        Dim StringaRisultante As String = ""

        For x = 1 To Len(Stringa)
            If Mid(Stringa, x, 1) <> CarattereDaEliminare Then
                StringaRisultante = StringaRisultante & Mid(Stringa, x, 1)
            End If
        Next
        EliminaCarattere = StringaRisultante
    End Function

    ''' <summary>
    ''' The result is set only inside the outcome Select blocks. Error numbers return right there.
    ''' Success numbers 1 and 2 keep their result even if the later component phase fails, because
    ''' that phase only logs.
    ''' </summary>
    Public Function AggiornaInformazioniNelDatabase250(
                                ByVal NomeServerLanleRix As String,
                                ByVal NomeDataBaseLanleRix As String,
                                ByVal ConnectionTimeOut As Int16,
                                ByVal OggettoHardware As OggettoHardware,
                                ByVal TipoAggiornamento As TipoAggiornamento,
                                ByVal SIDOrganizzazioneLimite As Guid,
                                ByVal SwCreaMacchineNuoveInCarico As Boolean,
                                ByVal LimiteMacchineNuoveInCarico As Integer,
                                ByVal DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento


        Dim CN As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        Dim MyReader As SqlClient.SqlDataReader = Nothing
        Dim StringaErrore As String = ""
        Dim SwErrore As Boolean
        Dim SwErroreMyCommand As Boolean
        Dim StringaSQL As String = ""


        Dim SIDOrganizzazione As Guid
        Dim SIDHardware As Guid

        Dim SwTrovato As Boolean
        Dim OggettoComponenteHardware As OggettoHardwareComponenteHardware
        Dim OggettoComponenteSoftware As OggettoHardwareComponenteSoftware

        Dim OraRegistrazione As Date

        Dim TipoCPU As String = ""
        Dim VelocitaCPU As Int16 = 0

        ' Holds the connection settings and, after each procedure call, the error flag, number and
        ' description that this method checks.
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut)
        Dim TipoNomeMAC As LanleRix.StoredProcedures.TipoAggiornamento
        Dim StringaMessaggio As String
        Dim NomeOggettoMessaggio As String = ""

        ' OraRilevazione supplies the time of day. The year, month and day are then moved one at a
        ' time to the separately reported values by adding the difference.
        OraRegistrazione = OggettoHardware.OraRilevazione
        Try
            ' DateAdd clamps to the end of the month when needed. With a stored day of 31 and a
            ' target month of 30 days, the month step lands on 30, and the day step then adds the
            ' difference from 30. Out-of-range values throw and fall back to DATA_DUMMY.
            OraRegistrazione = DateAdd(DateInterval.Year, OggettoHardware.AnnoRilevazione - OraRegistrazione.Year, OraRegistrazione)
            OraRegistrazione = DateAdd(DateInterval.Month, OggettoHardware.MeseRilevazione - OraRegistrazione.Month, OraRegistrazione)
            OraRegistrazione = DateAdd(DateInterval.Day, OggettoHardware.GiornoRilevazione - OraRegistrazione.Day, OraRegistrazione)
        Catch ex As Exception
            OraRegistrazione = DATA_DUMMY

        End Try


        ' A blank CPU type sends "" and speed 0, even if a speed was reported.
        If Trim(OggettoHardware.TipoCPU) <> "" Then
            TipoCPU = OggettoHardware.TipoCPU
            VelocitaCPU = OggettoHardware.VelocitàCPU
        End If

        ' Chooses the key the procedure matches on and the label used in every message below:
        ' "[domain\NetBIOS]" or "[NetBIOS\MAC]". Any other value leaves the key at its default and
        ' the label "".
        Select Case TipoAggiornamento
            Case TipoAggiornamento.AGGIORNA_NET_BIOS
                TipoNomeMAC = CInt(TipoAggiornamento.AGGIORNA_NET_BIOS)
                NomeOggettoMessaggio = "[" & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "]"

            Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                TipoNomeMAC = TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                NomeOggettoMessaggio = "[" & OggettoHardware.NomeNetBIOS & "\" & OggettoHardware.IndirizzoMAC & "]"

        End Select

        ' Passes the organization limit, the intake flag and count, and the domain limit, which
        ' let the procedure refuse the row. It writes the outcome into SP. The two zeros, the
        ' empty strings, GUID_NULLO and Nothing are passed as literals whatever the object holds.
        SP.SPBrariDexHardwareCreaOModifica_ASYNC(
                            NomeServerLanleRix,
                            NomeDataBaseLanleRix,
                            False,
                            GUID_NULLO,
                            "",
                            SIDOrganizzazioneLimite,
                            SwCreaMacchineNuoveInCarico,
                            LimiteMacchineNuoveInCarico,
                            DominioWorkGroupLimite,
                            TipoNomeMAC,
                            OggettoHardware.NomeNetBIOS,
                            OraRegistrazione,
                            OggettoHardware.LoginUtente,
                            OggettoHardware.NomeUtente,
                            OggettoHardware.DominioWorkgroup,
                            OggettoHardware.NomeSistemaOperativo,
                            OggettoHardware.VersioneSistemaOperativo,
                            OggettoHardware.ServicePackSistemaOperativo,
                            OggettoHardware.LinguaSistemaOperativo,
                            OggettoHardware.RAM,
                            0,
                            0,
                            OggettoHardware.NumeroVCPU,
                            TipoCPU,
                            VelocitaCPU,
                            OggettoHardware.IndirizzoMAC,
                            OggettoHardware.IndirizzoIPv4,
                            "",
                            OggettoHardware.VersioneBIOS,
                            OggettoHardware.DataBIOS,
                            "",
                            "",
                            GUID_NULLO,
                            "",
                            "",
                            Nothing
                                    )

        ' Negative numbers -11 to -1 each map to their own result and a level-2 critical log line,
        ' then end the call without touching components. Any other error number reports the raw
        ' number in the message.
        If SP.ErroreProcedura Then
            Select Case SP.NumeroErroreProcedura
                Case -11
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    StringaMessaggio = My.Resources.Resources.L_oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico

                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -10
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    StringaMessaggio = My.Resources.Resources.L_oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto

                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -9
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    StringaMessaggio = My.Resources.Resources.L_oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.non_è_unico_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function


                Case -8
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    StringaMessaggio = My.Resources.Resources.L_oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.non_è_presente_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -7
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    StringaMessaggio = My.Resources.Resources.L_oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.è_fuori_dai_requisiti_del_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -6
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    StringaMessaggio = My.Resources.Resources.L_oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.è_presente_ma_l_organizzazione_è_di_sola_lettura
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -5
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    StringaMessaggio = My.Resources.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto & " " & NomeOggettoMessaggio & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -4
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO

                    ' Picks the message that names the missing key. String = treats Nothing as "".
                    ' With both values blank the combined message is used; otherwise a blank
                    ' NetBIOS name is named, and if not, the domain is.
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                            StringaMessaggio = My.Resources.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS
                        Else
                            If OggettoHardware.NomeNetBIOS = "" Then
                                StringaMessaggio = My.Resources.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_NetBIOS
                            Else
                                StringaMessaggio = My.Resources.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_dominio_o_nome_workgroup
                            End If
                        End If
                    Else
                        ' In MAC mode the only key is the MAC address, so it is the one reported
                        ' missing.
                        StringaMessaggio = My.Resources.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_MAC_address
                    End If
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -3
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.DEMO_SCADUTA
                    StringaMessaggio = My.Resources.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -2
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.ERRORI_DURANTE_AGGIORNAMENTO_OGGETTO
                    StringaMessaggio = My.Resources.Resources.Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto & " " & NomeOggettoMessaggio & ": " & SP.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

                Case -1
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    StringaMessaggio = My.Resources.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto & " " & NomeOggettoMessaggio & ": " & SP.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function


                Case Else
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    StringaMessaggio = My.Resources.Resources.Errore_inatteso & " (" & SP.NumeroErroreProcedura & ") " & My.Resources.Resources.durante_l_aggiornamento_dell_oggetto & " " & NomeOggettoMessaggio & ": " & SP.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Exit Function

            End Select
        Else
            ' When there is no error, 1 means the row was created and 2 that it was updated. Any
            ' other number leaves the result unassigned and logs nothing, but still continues into
            ' the component phase.
            Select Case SP.NumeroErroreProcedura
                Case 1
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    StringaMessaggio = My.Resources.Resources.Oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.creato_correttamente
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case 2
                    AggiornaInformazioniNelDatabase250 = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    StringaMessaggio = My.Resources.Resources.Oggetto & " " & NomeOggettoMessaggio & " " & My.Resources.Resources.aggiornato_correttamente
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select
        End If

        ' The component phase opens its own connection built from the same server and database. If
        ' the open fails, only the level-3 message at the end is written.
        CN = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServerLanleRix, NomeDataBaseLanleRix))
        Try
            CN.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If Not SwErrore Then
            Try
            ' Finds the row just written using the same key as the procedure. Both sides are
            ' upper-cased in the NetBIOS query so the match ignores case. The organization and
            ' domain limits narrow the match the same way they limit the procedure.
            Select Case TipoAggiornamento
                Case TipoAggiornamento.AGGIORNA_NET_BIOS
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                    StringaSQL = StringaSQL & " from Hardware"
                    StringaSQL = StringaSQL & " where upper(DominioWorkGroup) = @DominioWorkgroup"
                    StringaSQL = StringaSQL & "   and upper(NomeNetBIOS) = @NomeNetBIOS"

                    ' GUID_NULLO means no organization limit; otherwise the GUID's text form goes
                    ' straight into the filter.
                    If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                        StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                    End If

                    'Dominio work group
                    If DominioWorkGroupLimite <> "" Then
                        StringaSQL = StringaSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                    End If

                Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                    StringaSQL = StringaSQL & " from Hardware"
                    ' MAC addresses are compared exactly, without upper-casing, unlike the name
                    ' columns.
                    StringaSQL = StringaSQL & " where IndirizzoMAC = @IndirizzoMAC"
                    If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                        StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                    End If

                    'Dominio work group
                    If DominioWorkGroupLimite <> "" Then
                        StringaSQL = StringaSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                    End If
            End Select
            Try
                MyCommand = New SqlClient.SqlCommand(StringaSQL, CN)
                ' All four parameters are added for both query shapes; any not named in the text
                ' are simply unused. Names are upper-cased to match upper() in the SQL, and
                ' If(...,"") makes sure a Nothing value becomes "".
                MyCommand.Parameters.AddWithValue("@DominioWorkgroup", If(UCase(OggettoHardware.DominioWorkgroup), ""))
                MyCommand.Parameters.AddWithValue("@NomeNetBIOS", If(UCase(OggettoHardware.NomeNetBIOS), ""))
                MyCommand.Parameters.AddWithValue("@IndirizzoMAC", If(OggettoHardware.IndirizzoMAC, ""))
                MyCommand.Parameters.AddWithValue("@DominioWorkGroupLimite", If(UCase(DominioWorkGroupLimite), ""))
            Catch ex As Exception
                SwErroreMyCommand = True
                StringaErrore = ex.Message
            End Try
            If Not SwErroreMyCommand Then
                Try
                    ' Errors from building or running the command share SwErroreMyCommand and
                    ' StringaErrore, and are reported together in the Else branch further down.
                    MyReader = MyCommand.ExecuteReader
                Catch ex As Exception
                    SwErroreMyCommand = True
                    StringaErrore = ex.Message
                End Try
            End If

            If Not SwErroreMyCommand Then
                With MyReader
                    ' Only the first returned row is read. If the limits allow several matches,
                    ' the components attach to whichever comes first.
                    If .HasRows Then
                        .Read()
                        SwTrovato = True
                        Try
                            ' A NULL or non-GUID column throws here and counts as not found.
                            SIDOrganizzazione = .GetGuid(0)
                        Catch ex As Exception
                            SwTrovato = False
                        End Try

                        Try
                            SIDHardware = .GetGuid(1)
                        Catch ex As Exception
                            SwTrovato = False
                        End Try

                    Else
                        SwTrovato = False
                    End If
                    ' Closes the reader before the next procedure calls, and on the not-found path
                    ' too.
                    .Close()
                End With

                'Se il sid dell'organizzazione ed il sid dell'hardware sono popolati allora l'oggetto è stato aggiornato
                'Solo in questo caso è possibile aggiornare i componenti hardware e software da includere nell'oggetto
                'Se questo è successo
                If SwTrovato Then

                    'Se questo è successo lancio la stored procedure sinconizza le Applicazioni giacenti nel database.
                    'questa procedura verifica se vi siano delle applicazioni da eliminare dal database in quanto non più presenti
                    'nella macchina controllata
                    SP.SPBrariDexComponentiHardwareSoftwareElimina_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHardware)

                    If SP.ErroreProcedura Then
                        StringaMessaggio = My.Resources.Resources.Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_per_l_oggetto & " " & NomeOggettoMessaggio & ". " & My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & SP.DescrizioneErrore & "."
                        LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    Else
                        'A questo punto inserisco i componenti software nel database
                        For Each OggettoXElement As XElement In OggettoHardware.ComponentiSoftwareXElement.Elements
                            ' Each child element of the software XML becomes one add call. All
                            ' four attributes must be present: a missing one makes Attribute
                            ' return Nothing, and the exception leaves the method through the
                            ' Finally below.
                            OggettoComponenteSoftware = New OggettoHardwareComponenteSoftware

                            OggettoComponenteSoftware.SoftwareProvider = OggettoXElement.Attribute("SoftwareProvider").Value
                            OggettoComponenteSoftware.Descrizione = OggettoXElement.Attribute("Descrizione").Value

                            ' CType to Boolean accepts "True"/"False" and numeric text such as "0"
                            ' or "1"; other text throws.
                            OggettoComponenteSoftware.Aggiornamento = CType(OggettoXElement.Attribute("Patch").Value, Boolean)
                            OggettoComponenteSoftware.SystemComponent = CType(OggettoXElement.Attribute("SystemComponent").Value, Boolean)
                            ' Entries with a blank description are skipped, not written.
                            If Trim(OggettoComponenteSoftware.Descrizione) <> "" Then
                                SP.SPBrariDexComponenteSoftwareAggiungi_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHardware, OggettoComponenteSoftware)

                                If SP.ErroreProcedura Then
                                    'in questo caso la procedura può dare errore in un caso particolare.
                                    'se l'applicazione è stata già inserita dal server (forse a causa di altre macchine in aggiornamento)
                                    'si dovrebbe avere solo un update.
                                    'Non si trovano motivi per far interrompere l'aggiornamento per questo motivo. verrà solo segnalato l'errore
                                    If SP.NumeroErroreProcedura <> -43 Then
                                        StringaMessaggio = My.Resources.Resources.Errore_durante_la_scrittura_dell_applicazione & " [" & OggettoComponenteSoftware.Descrizione & "] " & My.Resources.Resources.per_l_oggetto & " " & NomeOggettoMessaggio & ": " & SP.DescrizioneErrore & "."
                                        LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    End If
                                End If
                            End If
                        Next

                        'A questo punto inserisco i componenti hardware nel database
                        For Each OggettoXElement As XElement In OggettoHardware.ComponentiHardwareXElement.Elements
                            ' Hardware elements need DriverClass and Descrizione. Unlike software,
                            ' every add error is logged here, with no number exempted.
                            OggettoComponenteHardware = New OggettoHardwareComponenteHardware

                            OggettoComponenteHardware.DriverClass = OggettoXElement.Attribute("DriverClass").Value
                            OggettoComponenteHardware.Descrizione = OggettoXElement.Attribute("Descrizione").Value

                            If Trim(OggettoComponenteHardware.Descrizione) <> "" Then

                                SP.SPBrariDexComponenteHardwareAggiungi_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHardware, OggettoComponenteHardware)

                                If SP.ErroreProcedura Then
                                    StringaMessaggio = My.Resources.Resources.Errore_durante_la_scrittura_del_componente_hardware & " [" & OggettoComponenteHardware.Descrizione & "] " & My.Resources.Resources.per_l_oggetto & " " & NomeOggettoMessaggio & ": " & SP.DescrizioneErrore & "."
                                    LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                End If
                            End If
                        Next

                    End If

                Else
                    ' Reached when the procedure succeeded but the lookup found no row, or found a
                    ' row with unreadable SIDs. No components are written in that case.
                    StringaMessaggio = My.Resources.Resources.Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database
                    LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                End If
            Else
                ' Covers failures in building or executing the lookup command; StringaErrore
                ' carries the exception text.
                StringaMessaggio = My.Resources.Resources.Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & StringaErrore & "."
                LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End If
            Finally
                ' Runs on every exit from the block, including exceptions from the XML loops, so
                ' the connection opened above is always closed.
                CN.Close()
            End Try

        Else
            ' Only a failed open reaches this branch, and the result already set by the outcome
            ' block is kept.
            StringaMessaggio = My.Resources.Resources.Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & StringaErrore & "."
            LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaMessaggio, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
        End If


    End Function

End Class

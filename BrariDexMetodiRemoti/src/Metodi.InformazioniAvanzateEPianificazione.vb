' Reads and writes the connector's settings under LocalMachine registry keys: timeouts, product
' version, logging type and day count, default culture, the last run time, and the full and
' incremental update schedules. Most methods follow the same steps: get a base key from
' ChiaviRegistro.ChiaveLocalMachineSoftware32Bit (False when reading, True when writing), open the
' connector subkey, read or write inside Try blocks, close the key, then map the outcome to a
' status enum while filling ByRef outputs with fallback values. Apart from the registry itself,
' the only state touched is DescrizioneErroreMetodo, which some methods set to the last exception
' message. The schedule writers and LeggiAggiornamentoCompleto share value formats, so a change to
' one side must be matched on the other.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Globalization
Imports Microsoft.Win32
Imports System.Data.Odbc

Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class Metodi
    Inherits MarshalByRefObject ' ereditata per poter essere richiamata da AppDomain separato

#Region "Costanti Private e Variabili Private"

#Region "REGISTRY"
#Region "Registrazione Servizio/Impostazioni Avanzate"
#End Region

#Region "ProductVersion"
#End Region

#Region "Pianificazione"
#End Region

#End Region

#End Region ' "Costanti Private e Variabili Private"


#Region "Gestione Informazioni Avanzate del servizio"


    ''' <summary>
    ''' Legge da registry le informazioni avanzate del servizio relative ai parametri di ConnectionTimeOut, 
    ''' AsyncQueryTimeOut e SleepThread.TimeOut memorizzate nel registry e da utilizzare con la classe SQLConnector
    ''' </summary>
    ''' <param name="ConnectionTO">ConnectionTO</param>
    ''' <param name="AsyncQueryTO">AsyncQueryTO</param>
    ''' <param name="SleepThreadTO">SleepThreadTO</param>
    ''' <returns>ReturnGestioneInformazioniAvanzate</returns>
    ''' <remarks></remarks>
    Public Function LeggiInformazioniAvanzate20(ByRef ConnectionTO As Short, ByRef AsyncQueryTO As Short, ByRef SleepThreadTO As Short) As ReturnGestioneInformazioniAvanzate

        ' Declared without a value, so it is Nothing until OpenSubKey returns; it stays Nothing
        ' when the subkey does not exist.
        Dim RegistryKeyApplications As RegistryKey

        Dim ErroreRilevato As Boolean = False

        Dim ChiaviRegistro As New ChiaviRegistro

        Dim RKL As RegistryKey = Registry.LocalMachine

        Try

            ' OpenSubKey returns Nothing for a missing key instead of raising. This Try therefore
            ' only catches errors raised while getting or opening the key. A missing key shows up
            ' later, when GetValue is called on Nothing and raises.
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)

        Catch ex As Exception

            ErroreRilevato = True
            ' The exception text is kept in DescrizioneErroreMetodo, while the return value only
            ' says that the key step failed.
            DescrizioneErroreMetodo = ex.Message

        End Try

        If ErroreRilevato = False Then

            ' Per rimuovere l'errore dovuto alla chiave rimossa viene comunque ottenuto un valore coerente...

            Try

                ' GetValue returns Object, which is converted to Short on assignment. A missing
                ' value comes back as Nothing and becomes 0 without raising. A stored DWORD
                ' outside the Short range, such as 40000, raises an overflow and lands in the
                ' Catch.
                ConnectionTO = RegistryKeyApplications.GetValue(REGISTRY_VALUE_ConnectionTimeOut)

            Catch ex As Exception

                ConnectionTO = VALORE_MINIMO_CONNECTION_TIME_OUT
                ' Only this read marks the whole call as failed. The two reads below fall back to
                ' their own minimums without changing the status.
                ErroreRilevato = True

            End Try

            Try

                ' A failure here, for example a value too large for Short, sets only AsyncQueryTO
                ' to its minimum; ErroreRilevato is not touched.
                AsyncQueryTO = RegistryKeyApplications.GetValue(REGISTRY_VALUE_AsyncQueryTimeOut)

            Catch ex As Exception

                AsyncQueryTO = VALORE_MINIMO_ASYNCQUERY_TIME_OUT

            End Try

            Try

                ' A failure here sets only SleepThreadTO to its minimum, like the read above.
                SleepThreadTO = RegistryKeyApplications.GetValue(REGISTRY_VALUE_SleepThreadTimeOut)

            Catch ex As Exception

                SleepThreadTO = VALORE_MINIMO_SLEEPTHREAD_TIME_OUT

            End Try
            ' Reached whether the reads succeeded or not. When the subkey was missing the variable
            ' is Nothing, so there is nothing to close.
            If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

            ' When the ConnectionTO read failed, the Else branch resets all three outputs to their
            ' minimums, including AsyncQueryTO and SleepThreadTO values that were read correctly.
            If ErroreRilevato = False Then

                LeggiInformazioniAvanzate20 = ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA

            Else

                LeggiInformazioniAvanzate20 = ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_FALLITA
                ConnectionTO = VALORE_MINIMO_CONNECTION_TIME_OUT
                AsyncQueryTO = VALORE_MINIMO_ASYNCQUERY_TIME_OUT
                SleepThreadTO = VALORE_MINIMO_SLEEPTHREAD_TIME_OUT

            End If

        Else

            ' Reached only when getting or opening the key raised. A subkey that simply does not
            ' exist goes through the branch above and yields LETTURA_INFORMAZIONI_FALLITA instead.
            LeggiInformazioniAvanzate20 = ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA
            ConnectionTO = VALORE_MINIMO_CONNECTION_TIME_OUT
            AsyncQueryTO = VALORE_MINIMO_ASYNCQUERY_TIME_OUT
            SleepThreadTO = VALORE_MINIMO_SLEEPTHREAD_TIME_OUT

        End If

    End Function


    ''' <summary>
    ''' Legge da registry le informazioni avanzate del servizio relative al parametro ConnectionTimeOut
    ''' memorizzate nel registry e da utilizzare con la classe SQLConnector
    ''' </summary>
    ''' <param name="ConnectionTO">ConnectionTO</param>
    ''' <returns>ReturnGestioneInformazioniAvanzate</returns>
    ''' <remarks></remarks>
    Public Function LeggiInformazioniAvanzate(ByRef ConnectionTO As Short) As ReturnGestioneInformazioniAvanzate

        ' Same steps as LeggiInformazioniAvanzate20, limited to ConnectionTO, so the status
        ' depends on this one value alone.
        Dim RegistryKeyApplications As RegistryKey
        Dim ErroreRilevato As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro
        Dim RKL As RegistryKey = Registry.LocalMachine
        Try
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)
        Catch ex As Exception

            ErroreRilevato = True
            DescrizioneErroreMetodo = ex.Message

        End Try

        If ErroreRilevato = False Then

            ' Per rimuovere l'errore dovuto alla chiave rimossa viene comunque ottenuto un valore coerente...

            Try

                ' A missing value converts from Nothing to 0 and counts as success. Only an
                ' exception, such as a Nothing key or a value outside the Short range, selects the
                ' minimum.
                ConnectionTO = RegistryKeyApplications.GetValue(REGISTRY_VALUE_ConnectionTimeOut)

            Catch ex As Exception

                ErroreRilevato = True
                ConnectionTO = VALORE_MINIMO_CONNECTION_TIME_OUT

            End Try
            ' The key is closed before the status is chosen, so no branch below uses it.
            If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()


            If ErroreRilevato = False Then

                LeggiInformazioniAvanzate = ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA

            Else

                LeggiInformazioniAvanzate = ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_FALLITA
                ConnectionTO = VALORE_MINIMO_CONNECTION_TIME_OUT

            End If

        Else

            ' All three outcomes leave ConnectionTO with a usable value: the value read, or the
            ' minimum.
            LeggiInformazioniAvanzate = ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA
            ConnectionTO = VALORE_MINIMO_CONNECTION_TIME_OUT

        End If

    End Function

#End Region ' "Gestione Informazioni Avanzate del servizio"

#Region "ProductVersion"

    Public Function VersioneConnettore() As Version

        Dim RegistryKeyApplications As RegistryKey
        Dim ErroreRilevato As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro
        ' VO holds the parsed registry text and VF the reshaped result. Both start at 0.0.0, so
        ' every failure path returns that value.
        Dim VO As New Version(0, 0, 0) ' valore di partenza nullo
        Dim VF As New Version(0, 0, 0) ' valore di partenza nullo

        Dim RKL As RegistryKey = Registry.LocalMachine

        Try

            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)

        Catch ex As Exception

            ErroreRilevato = True
            DescrizioneErroreMetodo = ex.Message

        End Try

        If ErroreRilevato = False Then

            Try

                ' ToString raises when the value is missing (Nothing), and the Version constructor
                ' raises on text that is not two to four numeric parts. Both cases end in the
                ' Catch, and VF stays 0.0.0.
                VO = New Version(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ProductVersion).ToString)

            Catch ex As Exception

                ErroreRilevato = True

            End Try
            ' Closed before the version is reshaped, because the key is not needed after the read.
            If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

            If ErroreRilevato = False Then

                ' The fourth part is added only when the last two digits are non-zero. A two-part
                ' value such as 3.2 has Build -1, fails this test and goes to the Else, where -1 \
                ' 100 truncates to 0, giving 3.2.0. Any Revision in the stored value is dropped.
                If VO.Build > 0 AndAlso VO.Build Mod 100 <> 0 Then
                    VF = New Version(VO.Major, VO.Minor, VO.Build \ 100, VO.Build Mod 100)
                Else
                    VF = New Version(VO.Major, VO.Minor, VO.Build \ 100)
                End If

            End If

        End If

        Return VF

    End Function

#End Region

#Region "TipoLogging: gestione delle informazioni di tipologia delle tracce"


    ''' <summary>
    ''' Reads the logging type as a byte together with the GiorniCL day count. GiorniCL is forced to
    ''' at least 1 whenever the key opens, and TipoLogging falls back to TIPO_CRITICAL_SYSTEM on any
    ''' failure.
    ''' </summary>
    Public Function LeggiTipoLogging(ByRef TipoLogging As TipoLogging, ByRef GiorniCL As Short) As ReturnGestioneTipoLogging

        Dim RegistryKeyApplications As RegistryKey
        Dim ErroreRilevato As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro

        Dim RKL As RegistryKey = Registry.LocalMachine

        Dim TemporaneoByte As Byte

        Try

            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)

        Catch ex As Exception

            ErroreRilevato = True

            Dim MessaggioErrore As String = ex.Message

        End Try

        If ErroreRilevato = False Then

            Try

                ' The type is read first and converted to Byte, so a stored number above 255
                ' raises. In that case GiorniCL is never read and is set to 1 in the Catch. A
                ' missing type becomes 0 and is passed on as is.
                TemporaneoByte = RegistryKeyApplications.GetValue(REGISTRY_VALUE_TipoLogging)
                ' Converted to Short like the timeouts. A missing value gives 0 here, which the
                ' clamp below raises to 1.
                GiorniCL = RegistryKeyApplications.GetValue(REGISTRY_VALUE_GiorniCancellazioneLog)

            Catch ex As Exception

                ' pongo il valore di default ad 1 
                GiorniCL = 1
                ErroreRilevato = True

            End Try
            If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

            ' This clamp also covers zero or negative stored counts: a stored 0 or -5 both return
            ' 1. On the key-failure branch below this line is never reached, and GiorniCL keeps
            ' the caller's value.
            If GiorniCL < 1 Then GiorniCL = 1


            ' The later CType to the enum does not check the byte against the defined members, so
            ' any value from 0 to 255 passes through unchanged.
            If ErroreRilevato = False Then
                ' informazioni lette

                TipoLogging = CType(TemporaneoByte, TipoLogging)
                LeggiTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA

            Else

                TipoLogging = TipoLogging.TIPO_CRITICAL_SYSTEM
                LeggiTipoLogging = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA

            End If

        Else

            ' Only TipoLogging gets a fallback here; GiorniCL is left as the caller passed it.
            TipoLogging = TipoLogging.TIPO_CRITICAL_SYSTEM
            LeggiTipoLogging = ReturnGestioneTipoLogging.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function

#End Region ' End Region "TipoLogging: gestione delle informazioni di tipologia delle tracce"

#Region "Gestione DefaultCulture"


    ''' <summary>
    ''' Builds a CultureInfo from the culture name stored in the registry. It falls back to en-US
    ''' when the value is missing or not a recognised name. When the key itself cannot be obtained,
    ''' DefaultCulture keeps the caller's value.
    ''' </summary>
    Public Function LeggiDefaultCulture(ByRef DefaultCulture As CultureInfo) As ReturnGestioneDefaultCulture

        Dim RKL As RegistryKey = Registry.LocalMachine

        Dim RegistryKeyApplications As RegistryKey = Registry.LocalMachine
        Dim ErroreRilevato As Boolean = False

        Dim ChiaviRegistro As New ChiaviRegistro
        Try

            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)

        Catch ex As Exception

            ErroreRilevato = True

            Dim MessaggioErrore As String = ex.Message

        End Try

        If ErroreRilevato = False Then

            Try

                ' A missing value makes ToString raise on Nothing, and an unknown name makes the
                ' CultureInfo constructor raise. Either way, en-US is used and the status reports
                ' failure.
                DefaultCulture = New CultureInfo(RegistryKeyApplications.GetValue(REGISTRY_VALUE_DefaultCulture).ToString)

            Catch ex As Exception

                ErroreRilevato = True
                DefaultCulture = New CultureInfo("en-US")

            End Try
            ' Closed after the read, whether or not the read succeeded.
            If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

            If ErroreRilevato = False Then

                ' informazioni lette

                LeggiDefaultCulture = ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_ESEGUITA

            Else

                LeggiDefaultCulture = ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_FALLITA

            End If

        Else

            LeggiDefaultCulture = ReturnGestioneDefaultCulture.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function
#End Region 'End Region "Gestione DefaultCulture"

#Region "Gestione Ultima Esecuzione"


    ''' <summary>
    ''' Scrive su Registry la data e l'ora (anno, mese, giorno, ora e minuti) dell'esecuzione del processo
    ''' </summary>
    ''' <param name="DataOraEsecuzione">DataOraEsecuzione</param>
    ''' <returns>ReturnGestionePianificazione</returns>
    ''' <remarks></remarks>
    Public Function ScriviUltimaEsecuzioneProcesso(ByVal DataOraEsecuzione As Date) As ReturnGestionePianificazione

        Dim RKL As RegistryKey = Registry.LocalMachine

        ' apertura della chiave di registry in scrittura
        Dim RegistryKeyApplications As RegistryKey = Nothing
        Dim ErroreRilevato As Boolean = False
        Dim ErroreEvento As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro

        Try

            ' Opened writable. This method never creates the key, so a missing key returns Nothing
            ' and the first SetValue raises. The call then reports
            ' SCRITTURA_ULTIMA_ESECUZIONE_FALLITA rather than LETTURA_CHIAVE_CONNETTORE_FALLITA.
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, True)

        Catch ex As Exception

            ErroreRilevato = True

        End Try

        If ErroreRilevato = False Then

            Try

                ' Each component is written as a separate DWORD, down to the minute: 14:05:59 is
                ' stored as hour 14 and minute 5, and the seconds are lost. Values written before
                ' a failing SetValue stay in the registry, so a failure can leave a mix of old and
                ' new components.
                RegistryKeyApplications.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoAnno, Year(DataOraEsecuzione), RegistryValueKind.DWord)
                RegistryKeyApplications.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoMese, Month(DataOraEsecuzione), RegistryValueKind.DWord)
                RegistryKeyApplications.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoGiorno, Day(DataOraEsecuzione), RegistryValueKind.DWord)
                RegistryKeyApplications.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoOra, Hour(DataOraEsecuzione), RegistryValueKind.DWord)
                RegistryKeyApplications.SetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoMinuti, Minute(DataOraEsecuzione), RegistryValueKind.DWord)

            Catch ex As Exception

                ErroreEvento = True

            End Try
            If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

            ' The status depends only on the writes; the Close above always runs first.
            If ErroreEvento = False Then

                ScriviUltimaEsecuzioneProcesso = ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA

            Else

                ScriviUltimaEsecuzioneProcesso = ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_FALLITA

            End If

        Else

            ScriviUltimaEsecuzioneProcesso = ReturnGestionePianificazione.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function ' "ScriviUltimaEsecuzioneProcesso"

    ''' <summary>
    ''' Legge da Registry la data e ora dell'ultima esecuzione processo riuscita
    ''' </summary>
    ''' <param name="DataOraEsecuzione">DataOra ultima esecuzione</param>
    ''' <returns>ReturnGestionePianificazione</returns>
    ''' <remarks></remarks>
    Public Function LeggiUltimaEsecuzioneProcesso(ByRef DataOraEsecuzione As Date) As ReturnGestionePianificazione

        Dim RKL As RegistryKey = Registry.LocalMachine

        ' apertura della chiave di registry in lettura
        Dim RegistryKeyApplications As RegistryKey = Nothing
        Dim ErroreRilevato As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro

        Dim Anno As Integer = 0
        Dim Mese As Integer = 0
        Dim Giorno As Integer = 0
        Dim Ora As Integer = 0
        Dim Minuti As Integer = 0

        Try

            ' Opened read-only. It must be closed on every path that opened it, which the Close
            ' below does.
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, False)

        Catch ex As Exception

            ErroreRilevato = True

            DescrizioneErroreMetodo = ex.Message

        End Try

        If ErroreRilevato = False Then

            Try

                ' Each value is converted to Integer. A missing value gives 0 without raising, and
                ' that 0 then makes the Date constructor below fail.
                Anno = RegistryKeyApplications.GetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoAnno)
                Mese = RegistryKeyApplications.GetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoMese)
                Giorno = RegistryKeyApplications.GetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoGiorno)
                Ora = RegistryKeyApplications.GetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoOra)
                Minuti = RegistryKeyApplications.GetValue(REGISTRY_VALUE_UltimaEsecuzioneProcessoMinuti)

            Catch ex As Exception

                ErroreRilevato = True

            End Try
            If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

            If ErroreRilevato = False Then

                Try

                    ' Seconds are always 0, matching the minute resolution that
                    ' ScriviUltimaEsecuzioneProcesso writes. Month or day 0, or a day that does
                    ' not exist, such as 31 in a 30-day month, raises here.
                    DataOraEsecuzione = New Date(Anno, Mese, Giorno, Ora, Minuti, 0)

                Catch ex As Exception

                    ' data memorizzata non valida: viene restituita la data di default
                    DataOraEsecuzione = New Date(567709344000000000)


                End Try


                ' Also returned when the stored date was invalid and replaced by the fixed default
                ' tick value. Callers can only tell the two cases apart by comparing the date with
                ' that default.
                LeggiUltimaEsecuzioneProcesso = ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA

            Else

                ' Uses the same tick value as the Catch above, so every failure path returns the
                ' same date.
                DataOraEsecuzione = New Date(567709344000000000)

                LeggiUltimaEsecuzioneProcesso = ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_FALLITA

            End If

        Else

            ' The key-failure path returns the same default date; only the status differs.
            DataOraEsecuzione = New Date(567709344000000000)

            LeggiUltimaEsecuzioneProcesso = ReturnGestionePianificazione.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function ' "LeggiUltimaEsecuzioneProcesso"

#End Region  ' "Gestione Ultima Esecuzione"

#Region "Gestione Pianificazione"


    ''' <summary>
    ''' Stores the full-update schedule in the update subkey, creating the subkey when it is
    ''' missing, and reports whether every value was written.
    ''' </summary>
    Public Function PianificaAggiornamentoCompleto(ByVal ACAbilitato As Boolean, ByVal ACOraInizio As Date, ByVal ACRipetiOgniMinuti As Integer, ByVal ACSwLun As Boolean, ByVal ACSwMar As Boolean, ByVal ACSwMer As Boolean, ByVal ACSwGio As Boolean, ByVal ACSwVen As Boolean, ByVal ACSwSab As Boolean, ByVal ACSwDom As Boolean) As ReturnGestionePianificazione

        ' apertura della chiave di registry in scrittura
        Dim RegistryKeyApplications As RegistryKey = Registry.LocalMachine
        Dim ErroreRilevato As Boolean = False
        Dim ErroreEvento As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro

        ' senza alcun giorno di ripetizione la pianificazione non può essere abilitata
        If ACSwLun = False And ACSwMar = False And ACSwMer = False And ACSwGio = False And ACSwVen = False And ACSwSab = False And ACSwDom = False Then

            ' ACAbilitato is ByVal, so this forced False only changes what is stored; the caller's
            ' variable stays as it was.
            ACAbilitato = False

        End If

        Try

            ' A missing subkey does not raise here: OpenSubKey returns Nothing and the
            ' CreateSubKey below makes the key.
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex_Aggiornamento, True)

        Catch ex As Exception

            ErroreRilevato = True

        End Try

        If ErroreRilevato = False Then

            If RegistryKeyApplications Is Nothing Then

                Try

                    RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).CreateSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex_Aggiornamento)

                Catch ex As Exception

                    ErroreEvento = True

                End Try

            End If

            If ErroreEvento = False Then

                Try

                    ' The formats must match LeggiAggiornamentoCompleto. Booleans are passed
                    ' without a value kind, so they are stored as the strings True or False. The
                    ' Integer interval becomes a DWORD. The start time keeps only HH:mm, for
                    ' example 07:30, and the reader parses back its first and last two characters.
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACAbilitato, ACAbilitato)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACOraInizio, Format(ACOraInizio, "HH:mm"))
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACRipetiOgniMinuti, ACRipetiOgniMinuti)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACSwLun, ACSwLun)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACSwMar, ACSwMar)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACSwMer, ACSwMer)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACSwGio, ACSwGio)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACSwVen, ACSwVen)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACSwSab, ACSwSab)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_ACSwDom, ACSwDom)

                Catch ex As Exception

                    ' If a write fails part way, the values written before it stay stored, and the
                    ' status reports MODIFICA_PIANIFICAZIONE_FALLITA.
                    ErroreEvento = True

                End Try
                If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

                If ErroreEvento = False Then

                    PianificaAggiornamentoCompleto = ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA
                Else

                    PianificaAggiornamentoCompleto = ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA
                End If

            Else

                ' Reached when CreateSubKey raised, so no value was written.
                PianificaAggiornamentoCompleto = ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA
            End If

        Else

            PianificaAggiornamentoCompleto = ReturnGestionePianificazione.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function


    ''' <summary>
    ''' Mirrors PianificaAggiornamentoCompleto with the AI value-name constants in the same update
    ''' subkey, so writing this schedule does not touch the full-update values.
    ''' </summary>
    Public Function PianificaAggiornamentoIncrementale(ByVal AIAbilitato As Boolean, ByVal AIOraInizio As Date, ByVal AIRipetiOgniMinuti As Integer, ByVal AISwLun As Boolean, ByVal AISwMar As Boolean, ByVal AISwMer As Boolean, ByVal AISwGio As Boolean, ByVal AISwVen As Boolean, ByVal AISwSab As Boolean, ByVal AISwDom As Boolean) As ReturnGestionePianificazione

        ' apertura della chiave di registry in scrittura
        Dim RegistryKeyApplications As RegistryKey = Registry.LocalMachine
        Dim ErroreRilevato As Boolean = False
        Dim ErroreEvento As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro

        ' senza alcun giorno di ripetizione la pianificazione non può essere abilitata
        If AISwLun = False And AISwMar = False And AISwMer = False And AISwGio = False And AISwVen = False And AISwSab = False And AISwDom = False Then

            ' The same rule as the full schedule: with no day selected, the schedule is stored as
            ' disabled.
            AIAbilitato = False

        End If

        Try

            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex_Aggiornamento, True)

        Catch ex As Exception

            ErroreRilevato = True

        End Try

        If ErroreRilevato = False Then

            If RegistryKeyApplications Is Nothing Then

                Try

                    RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).CreateSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex_Aggiornamento)

                Catch ex As Exception

                    ErroreEvento = True

                End Try

            End If

            If ErroreEvento = False Then

                Try

                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AIAbilitato, AIAbilitato)
                    ' Stored in the same HH:mm text form as the full schedule's start time, so any
                    ' reader must split it the same way.
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AIOraInizio, Format(AIOraInizio, "HH:mm"))
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AIRipetiOgniMinuti, AIRipetiOgniMinuti)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AISwLun, AISwLun)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AISwMar, AISwMar)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AISwMer, AISwMer)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AISwGio, AISwGio)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AISwVen, AISwVen)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AISwSab, AISwSab)
                    RegistryKeyApplications.SetValue(REGISTRY_VALUE_AISwDom, AISwDom)

                Catch ex As Exception

                    ' A partial write is possible here too: the values before the failing call
                    ' remain stored.
                    ErroreEvento = True

                End Try
                If RegistryKeyApplications IsNot Nothing Then RegistryKeyApplications.Close()

                If ErroreEvento = False Then

                    PianificaAggiornamentoIncrementale = ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA

                Else

                    PianificaAggiornamentoIncrementale = ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA

                End If

            Else

                ' CreateSubKey failed, so nothing was written.
                PianificaAggiornamentoIncrementale = ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA

            End If

        Else

            PianificaAggiornamentoIncrementale = ReturnGestionePianificazione.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function

    ''' <summary>
    ''' Legge da registry le informazioni sulla pianificazione dell'aggiornamento completo
    ''' </summary>
    ''' <param name="ACAbilitato">ACAbilitato</param>
    ''' <param name="ACOraInizio">ACOraInizio</param>
    ''' <param name="ACRipetiOgniMinuti">ACRipetiOgniMinuti</param>
    ''' <param name="ACSwLun">ACSwLun</param>
    ''' <param name="ACSwMar">ACSwMar</param>
    ''' <param name="ACSwMer">ACSwMer</param>
    ''' <param name="ACSwGio">ACSwGio</param>
    ''' <param name="ACSwVen">ACSwVen</param>
    ''' <param name="ACSwSab">ACSwSab</param>
    ''' <param name="ACSwDom">ACSwDom</param>
    ''' <remarks></remarks>
    Public Sub LeggiAggiornamentoCompleto(ByRef ACAbilitato As Boolean, ByRef ACOraInizio As Date, ByRef ACRipetiOgniMinuti As Integer, ByRef ACSwLun As Boolean, ByRef ACSwMar As Boolean, ByRef ACSwMer As Boolean, ByRef ACSwGio As Boolean, ByRef ACSwVen As Boolean, ByRef ACSwSab As Boolean, ByRef ACSwDom As Boolean)

        ' Reads the full-update schedule back without returning a status. On failure the outputs
        ' are reset to False, 0 and DATA_DUMMY. The start time is rebuilt at the end of the method
        ' from the stored HH:mm text.
        Dim RegistryKeyApplications As RegistryKey = Registry.LocalMachine
        Dim ErroreRilevato As Boolean = False
        Dim ChiaviRegistro As New ChiaviRegistro
        Dim Temporaneo As String = ""

        Try

            ' Opened read-only. A missing subkey gives Nothing, which the check below handles
            ' without an exception.
            RegistryKeyApplications = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex_Aggiornamento, False)

        Catch ex As Exception

            ErroreRilevato = True

        End Try

        If Not ErroreRilevato Then

            If Not (RegistryKeyApplications Is Nothing) Then

                Try

                    ' CType turns the stored text True or False back into a Boolean. A missing
                    ' value is Nothing, which converts to False, and a missing interval converts
                    ' to 0, neither raising.
                    ACAbilitato = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACAbilitato), Boolean)
                    ' Temporaneo is set before the later conversions. If one of them raises, the
                    ' defaults are applied, but the start time is still rebuilt from this text at
                    ' the end of the method.
                    Temporaneo = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACOraInizio), String)
                    ACRipetiOgniMinuti = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACRipetiOgniMinuti), Integer)
                    ACSwLun = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACSwLun), Boolean)
                    ACSwMar = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACSwMar), Boolean)
                    ACSwMer = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACSwMer), Boolean)
                    ACSwGio = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACSwGio), Boolean)
                    ACSwVen = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACSwVen), Boolean)
                    ACSwSab = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACSwSab), Boolean)
                    ACSwDom = CType(RegistryKeyApplications.GetValue(REGISTRY_VALUE_ACSwDom), Boolean)

                Catch ex As Exception

                    ' ripristinare i vecchi valori di partenza...
                    ACAbilitato = False
                    ACOraInizio = DATA_DUMMY
                    ACRipetiOgniMinuti = 0
                    ACSwLun = False
                    ACSwMar = False
                    ACSwMer = False
                    ACSwGio = False
                    ACSwVen = False
                    ACSwSab = False
                    ACSwDom = False

                End Try
                ' The key is closed only on this branch, where it was actually opened.
                RegistryKeyApplications.Close()

            Else

                ' ripristinare i vecchi valori di partenza... 
                ACAbilitato = False
                ' The subkey does not exist yet, for example before any schedule was saved, so the
                ' defaults are returned.
                ACOraInizio = DATA_DUMMY
                ACRipetiOgniMinuti = 0
                ACSwLun = False
                ACSwMar = False
                ACSwMer = False
                ACSwGio = False
                ACSwVen = False
                ACSwSab = False
                ACSwDom = False

            End If

        Else

            ' ripristinare i vecchi valori di partenza...
            ACAbilitato = False
            ' Getting the key raised, so the same defaults apply and Temporaneo stays empty.
            ACOraInizio = DATA_DUMMY
            ACRipetiOgniMinuti = 0
            ACSwLun = False
            ACSwMar = False
            ACSwMer = False
            ACSwGio = False
            ACSwVen = False
            ACSwSab = False
            ACSwDom = False

        End If

        ' Solo se esiste l'ora di inizio trasformata in data di inizio
        If Trim(Temporaneo) <> "" Then

            ' When the stored time was missing, Temporaneo is empty (Trim of Nothing gives an
            ' empty string) and this block is skipped. ACOraInizio then keeps whatever it already
            ' held, which after a successful read is the caller's incoming value.
            Try

                ' Only the time of day is stored, so the result takes today's date: 07:30 becomes
                ' today at 07:30:00. Val turns non-numeric text into 0. An hour above 23 or
                ' minutes above 59 raise, and the time falls back to midnight today.
                ACOraInizio = New DateTime(Today.Year, Today.Month, Today.Day, CInt(Val(Left(Temporaneo, 2))), CInt(Val(Right(Temporaneo, 2))), 0)

            Catch ex As Exception

                ACOraInizio = New DateTime(Today.Year, Today.Month, Today.Day, 0, 0, 0)

            End Try

        End If


    End Sub
#End Region  ' "Gestione Pianificazione"

End Class

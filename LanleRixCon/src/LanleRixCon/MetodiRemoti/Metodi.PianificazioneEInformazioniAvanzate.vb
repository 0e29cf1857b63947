' Reads and writes the connector's settings in the registry: the last run time of the process, the
' full-update schedule, the three timeouts, the KiXtart path and the update type. Every method
' follows one pattern: get a base key from ChiaviRegistro.ChiaveLocalMachineSoftware32Bit, open a
' subkey under it, read or write named values, close the subkey, and map the outcome onto a Return
' enum member while exceptions are swallowed into flags. Writers and readers share value names, so
' the stored forms must match: the start time as "HH:mm" text, flags as Boolean text, and timeouts
' as integers that readers narrow to Short. Some readers put the exception text in
' DescrizioneErroreMetodo when the key cannot be opened.
#Region " Imports "

Imports System.ServiceProcess
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports Microsoft.Win32

#End Region

Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject

#Region " Variabili "

    '*******************************************************************
    'COSTANTI PER I MASSIMI E MINIMI DEVONO ESSERE ALLINEATE AL FILE 
    'MODIMP CostantiGlobali, LA CUI COMPILAZIONE AVVIENE SUCCESSIVAMENTE
    'Inizio
    '*******************************************************************

    '*******************************************************************
    'COSTANTI PER I MASSIMI E MINIMI DEVONO ESSERE ALLINEATE AL FILE 
    'MODIMP CostantiGlobali, LA CUI COMPILAZIONE AVVIENE SUCCESSIVAMENTE
    'Fine
    '*******************************************************************

    'Chiavi Registro Sistema Operativo

    'Informazioni Avanzate
    'Chiavi Registro Sistema Operativo

    'Ultima esecuzione del processo

    'Pianificazione processo di aggiornamento

    'Descrizione dell'Errore da inviare al Client

#End Region

#Region " Pianificazione Processo di Aggiornamento "

    ''' <summary>
    ''' Returns LETTURA_CHIAVE_CONNETTORE_FALLITA when opening throws,
    ''' LETTURA_ULTIMA_ESECUZIONE_FALLITA when a value cannot be read, and
    ''' LETTURA_ULTIMA_ESECUZIONE_ESEGUITA otherwise; on both failures DataOraEsecuzione is 1
    ''' January 1800. Seconds are always zero because only year, month, day, hour and minutes are
    ''' stored.
    ''' </summary>
    Public Function LeggiUltimaEsecuzioneProcesso(ByRef DataOraEsecuzione As Date) As ReturnGestionePianificazione

        ' The initial LocalMachine value is replaced by the subkey opened below; when that subkey
        ' does not exist OpenSubKey returns Nothing, the first GetValue throws, and the method
        ' reports a failed value read rather than a failed key.
        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro

        'Inizializzazione delle variabili
        Dim UltimaEsecuzioneAnno As Integer = 0
        Dim UltimaEsecuzioneMese As Integer = 0
        Dim UltimaEsecuzioneGiorno As Integer = 0
        Dim UltimaEsecuzioneOra As Integer = 0
        Dim UltimaEsecuzioneMinuti As Integer = 0

        'Lettura della chiave
        Try
            ' The base key is disposed at the end of the Using block, while the subkey it returned
            ' keeps its own handle and is closed separately further down; OpenSubKey with False
            ' opens it read-only.
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(False)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
            End Using
        Catch ex As Exception
            SwErrore = True
            ' Only a failure to open is recorded in DescrizioneErroreMetodo; a failed value read
            ' leaves it as it was.
            Me.DescrizioneErroreMetodo = ex.Message
        End Try

        'Se si è verificato un errore torna False
        If Not SwErrore Then
            ' A missing value converts to 0 through CType instead of throwing, so a key with no
            ' stored values reads cleanly here and only fails later, when the date is built.
            Try
                'Lettura dei valori
                UltimaEsecuzioneAnno = CType(regKey.GetValue(Me.REGISTRY_VALUE_UltimaEsecuzioneProcessoAnno), Integer)
                UltimaEsecuzioneMese = CType(regKey.GetValue(Me.REGISTRY_VALUE_UltimaEsecuzioneProcessoMese), Integer)
                UltimaEsecuzioneGiorno = CType(regKey.GetValue(Me.REGISTRY_VALUE_UltimaEsecuzioneProcessoGiorno), Integer)
                UltimaEsecuzioneOra = CType(regKey.GetValue(Me.REGISTRY_VALUE_UltimaEsecuzioneProcessoOra), Integer)
                UltimaEsecuzioneMinuti = CType(regKey.GetValue(Me.REGISTRY_VALUE_UltimaEsecuzioneProcessoMinuti), Integer)
            Catch ex As Exception
                SwErrore = True
            End Try
            ' Close runs whether or not the reads succeeded, because the catch above only sets the
            ' flag.
            If regKey IsNot Nothing Then regKey.Close()

            If Not SwErrore Then

                ' Any stored combination that is not a valid date, such as month 0 from a missing
                ' value, month 13 or day 31 in a 30-day month, lands in the catch and yields 1
                ' January 1800, yet the method still returns LETTURA_ULTIMA_ESECUZIONE_ESEGUITA.
                Try
                    'Variabile di Restituzione
                    DataOraEsecuzione = New Date(UltimaEsecuzioneAnno, UltimaEsecuzioneMese, UltimaEsecuzioneGiorno, UltimaEsecuzioneOra, UltimaEsecuzioneMinuti, 0)
                Catch ex As Exception
                    DataOraEsecuzione = New Date(1800, 1, 1)
                End Try

                'Output
                Return ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA
            Else
                'Variabile di Restituzione
                DataOraEsecuzione = New Date(1800, 1, 1)

                'Output
                Return ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_FALLITA
            End If
        Else
            'Variabile di Restituzione
            DataOraEsecuzione = New Date(1800, 1, 1)

            'Output
            Return ReturnGestionePianificazione.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function

    ''' <summary>
    ''' Stores the full-update schedule: enabled flag, start time, repeat interval in minutes and
    ''' one flag each for ACSwLun through ACSwDom. Returns LETTURA_CHIAVE_CONNETTORE_FALLITA when
    ''' opening throws, MODIFICA_PIANIFICAZIONE_FALLITA when creating the key or any write fails,
    ''' and MODIFICA_PIANIFICAZIONE_ESEGUITA otherwise.
    ''' </summary>
    Public Function PianificaAggiornamentoCompleto(ByVal ACAbilitato As Boolean, _
                                                   ByVal ACOraInizio As Date, _
                                                   ByVal ACRipetiOgniMinuti As Integer, _
                                                   ByVal ACSwLun As Boolean, _
                                                   ByVal ACSwMar As Boolean, _
                                                   ByVal ACSwMer As Boolean, _
                                                   ByVal ACSwGio As Boolean, _
                                                   ByVal ACSwVen As Boolean, _
                                                   ByVal ACSwSab As Boolean, _
                                                   ByVal ACSwDom As Boolean) As ReturnGestionePianificazione

        'Inizializza Le Variabili
        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        ' The two flags keep a failure to open the key, which returns the connector-key code,
        ' apart from a failure to create it or write to it, which returns
        ' MODIFICA_PIANIFICAZIONE_FALLITA.
        Dim SwErroreLettura As Boolean = False
        Dim SwErroreScrittura As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro

        'Tutto falso imposta Abilitato a Falso
        If Not (ACSwLun Or ACSwMar Or ACSwMer Or ACSwGio Or ACSwVen Or ACSwSab Or ACSwDom) Then
            ' With no day flag set the enabled flag is forced off before saving; e.g. ACAbilitato
            ' True with all seven day flags False is stored as False. ACAbilitato is ByVal, so the
            ' caller's variable is unchanged.
            ACAbilitato = False
        End If

        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(True)
                ' Opened writable; when the subkey is missing OpenSubKey returns Nothing instead
                ' of throwing, which is the case the creation step below handles.
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_Aggiornamento, True)
            End Using
        Catch ex As Exception
            SwErroreLettura = True
        End Try

        'Se si è verificato un errore termina, altrimenti prosegue
        If Not SwErroreLettura Then

            'Se la chiave non esiste la crea
            If regKey Is Nothing Then
                Try
                    Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(True)
                        ' CreateSubKey opens the key if it exists or creates it, and returns it
                        ' with write access, so the SetValue calls below work on either path.
                        regKey = chiaveBase.CreateSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_Aggiornamento)
                    End Using
                Catch ex As Exception
                    SwErroreScrittura = True
                End Try
            End If

            'Se non si è verificato un errore scrive le informazioed avanzate
            If Not SwErroreScrittura Then

                ' All ten values are written inside one Try, so writing stops at the first
                ' SetValue that throws: earlier values stay written and later ones keep their
                ' previous contents.
                Try
                    regKey.SetValue(Me.REGISTRY_VALUE_ACAbilitato, ACAbilitato)
                    ' The time is stored as 24-hour text with minutes only; e.g. 14:07:45 becomes
                    ' "14:07", and LeggiAggiornamentoCompleto parses its first two and last two
                    ' characters.
                    regKey.SetValue(Me.REGISTRY_VALUE_ACOraInizio, Format(ACOraInizio, "HH:mm"))
                    regKey.SetValue(Me.REGISTRY_VALUE_ACRipetiOgniMinuti, ACRipetiOgniMinuti)

                    ' Boolean has no registry type of its own, so SetValue stores these flags as
                    ' their text, "True" or "False", which CType converts back when reading.
                    regKey.SetValue(Me.REGISTRY_VALUE_ACSwLun, ACSwLun)
                    regKey.SetValue(Me.REGISTRY_VALUE_ACSwMar, ACSwMar)
                    regKey.SetValue(Me.REGISTRY_VALUE_ACSwMer, ACSwMer)
                    regKey.SetValue(Me.REGISTRY_VALUE_ACSwGio, ACSwGio)
                    regKey.SetValue(Me.REGISTRY_VALUE_ACSwVen, ACSwVen)
                    regKey.SetValue(Me.REGISTRY_VALUE_ACSwSab, ACSwSab)
                    regKey.SetValue(Me.REGISTRY_VALUE_ACSwDom, ACSwDom)

                Catch ex As Exception
                    SwErroreScrittura = True
                End Try
                ' Close runs before the result is returned, including after a failed write.
                If regKey IsNot Nothing Then regKey.Close()

                'Se non si è verificato un errore restituisce l'esito positivo
                If Not SwErroreScrittura Then
                    Return ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA
                Else
                    Return ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA
                End If

            Else
                ' Reached only when CreateSubKey threw.
                Return ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA
            End If

        Else
            Return ReturnGestionePianificazione.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function


    ''' <summary>
    ''' Fills all ten ByRef outputs from the schedule key written by PianificaAggiornamentoCompleto.
    ''' When the key cannot be opened, is missing or any value fails to convert, every output is
    ''' reset to False, 0 and ModuloFunzioni.DATA_DUMMY; the Sub returns no result code, so failure
    ''' shows only through these reset values.
    ''' </summary>
    Public Sub LeggiAggiornamentoCompleto(ByRef ACAbilitato As Boolean, _
                                            ByRef ACOraInizio As Date, _
                                            ByRef ACRipetiOgniMinuti As Integer, _
                                            ByRef ACSwLun As Boolean, _
                                            ByRef ACSwMar As Boolean, _
                                            ByRef ACSwMer As Boolean, _
                                            ByRef ACSwGio As Boolean, _
                                            ByRef ACSwVen As Boolean, _
                                            ByRef ACSwSab As Boolean, _
                                            ByRef ACSwDom As Boolean)

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro
        ' Holds the raw "HH:mm" text; it stays empty on every path that fails before the time is
        ' read, which keeps the final block from overwriting DATA_DUMMY.
        Dim HH_mm As String = ""

        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(False)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_Aggiornamento, False)
            End Using
        Catch ex As Exception
            SwErrore = True
        End Try

        'Se si è verificato un errore torna False
        If Not SwErrore Then

            'Verifica Che La chiave Esista, Se non esiste esce
            If Not regKey Is Nothing Then

                ' A missing value converts to False, 0 or Nothing rather than throwing, so only
                ' malformed values, such as text that is not a Boolean, reach the catch.
                Try
                    'Lettura dei valori
                    ACAbilitato = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACAbilitato), Boolean)
                    ' ACOraInizio is not assigned on the successful path; it gets its value from
                    ' the block at the end of the Sub, or stays as the caller passed it when the
                    ' stored text is empty or missing.
                    HH_mm = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACOraInizio), String)
                    ACRipetiOgniMinuti = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACRipetiOgniMinuti), Integer)

                    ACSwLun = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACSwLun), Boolean)
                    ACSwMar = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACSwMar), Boolean)
                    ACSwMer = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACSwMer), Boolean)
                    ACSwGio = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACSwGio), Boolean)
                    ACSwVen = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACSwVen), Boolean)
                    ACSwSab = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACSwSab), Boolean)
                    ACSwDom = CType(regKey.GetValue(Me.REGISTRY_VALUE_ACSwDom), Boolean)

                Catch ex As Exception

                    'Impostazione Variabili in caso di Errore
                    ACAbilitato = False
                    ' HH_mm keeps whatever was read before the failing value, so if the start time
                    ' itself was read, the final block still replaces DATA_DUMMY with today's date
                    ' at that time.
                    ACOraInizio = ModuloFunzioni.DATA_DUMMY

                    ACRipetiOgniMinuti = 0

                    ACSwLun = False
                    ACSwMar = False
                    ACSwMer = False
                    ACSwGio = False
                    ACSwVen = False
                    ACSwSab = False
                    ACSwDom = False

                End Try
                ' Only reached when the subkey was opened, so it is closed without a Nothing
                ' check.
                regKey.Close()

            Else
                'Impostazione Variabili in caso di Errore
                ACAbilitato = False
                ' Reached when the base key opened but the schedule subkey does not exist, for
                ' example before PianificaAggiornamentoCompleto has ever created it.
                ACOraInizio = ModuloFunzioni.DATA_DUMMY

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
            'Impostazione Variabili in caso di Errore
            ACAbilitato = False
            ACOraInizio = ModuloFunzioni.DATA_DUMMY

            ACRipetiOgniMinuti = 0

            ACSwLun = False
            ACSwMar = False
            ACSwMer = False
            ACSwGio = False
            ACSwVen = False
            ACSwSab = False
            ACSwDom = False

        End If

        ' The stored time is rebuilt on today's date: "08:30" gives hour Val("08") = 8 and minutes
        ' Val("30") = 30. Text that yields an out-of-range part, such as "25:00", makes the
        ' constructor throw, and the start time falls back to midnight today.
        If Trim(HH_mm) <> "" Then
            Try
                'Output
                ACOraInizio = New Date(Today.Year, _
                                       Today.Month, _
                                       Today.Day, _
                                       CInt(Val(Left(HH_mm, 2))), _
                                       CInt(Val(Right(HH_mm, 2))), _
                                       0)

            Catch ex As Exception
                'Output
                ACOraInizio = New Date(Today.Year, _
                                       Today.Month, _
                                       Today.Day, _
                                       0, 0, 0)
            End Try
        End If

    End Sub

#End Region

#Region " Informazioni Avanzate "

    ''' <summary>
    ''' Writes the three timeouts into the connector key, each in its own Try so that a failure of
    ''' one does not skip the others; any failure turns the result into
    ''' MODIFICA_INFORMAZIONI_FALLITA. The ByRef parameters are only read.
    ''' </summary>
    Public Function ImpostaInformazioniAvanzate20(ByRef ConnectionTO As Integer, _
                                                  ByRef AsyncQueryTO As Integer, _
                                                  ByRef SleepThreadTO As Integer) _
                                                  As ReturnGestioneInformazioniAvanzate

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErroreLettura As Boolean = False
        Dim SwErroreScrittura As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro

        'Lettura della chiave
        Try
            ' If the subkey does not exist, OpenSubKey returns Nothing, every SetValue below
            ' throws and the result is MODIFICA_INFORMAZIONI_FALLITA; the connector-key code is
            ' returned only when opening itself throws.
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(True)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
            End Using
        Catch ex As Exception
            SwErroreLettura = True
        End Try

        'Se si è verificato un errore termina, altrimenti prosegue
        If Not SwErroreLettura Then

            'Scrive le informazioed avanzate
            Try
                ' No kind is given here, but as an Integer the value is still stored as a DWord,
                ' like the other two.
                regKey.SetValue(Me.REGISTRY_VALUE_ConnectionTimeOut, ConnectionTO)
            Catch ex As Exception
                SwErroreScrittura = True
            End Try

            Try
                regKey.SetValue(Me.REGISTRY_VALUE_AsyncQueryTimeOut, AsyncQueryTO, Microsoft.Win32.RegistryValueKind.DWord)
            Catch ex As Exception
                SwErroreScrittura = True
            End Try

            Try
                regKey.SetValue(Me.REGISTRY_VALUE_SleepThreadTimeOut, SleepThreadTO, Microsoft.Win32.RegistryValueKind.DWord)
            Catch ex As Exception
                SwErroreScrittura = True
            End Try
            ' Closing happens after all three writes have been attempted and before the result is
            ' chosen.
            If regKey IsNot Nothing Then regKey.Close()

            'Se non si è verificato un errore restituisce l'esito positivo
            If Not SwErroreScrittura Then
                Return ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_ESEGUITA
            Else
                Return ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_FALLITA
            End If

        Else
            Return ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function

    ''' <summary>
    ''' Single-timeout form of ImpostaInformazioniAvanzate20: it writes only the connection timeout
    ''' and returns the same result codes.
    ''' </summary>
    Public Function ImpostaInformazioniAvanzate(ByRef ConnectionTO As Integer) As ReturnGestioneInformazioniAvanzate

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErroreLettura As Boolean = False
        Dim SwErroreScrittura As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro

        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(True)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
            End Using
        Catch ex As Exception
            SwErroreLettura = True
        End Try

        'Se si è verificato un errore termina, altrimenti prosegue
        If Not SwErroreLettura Then

            'Scrive le informazioed avanzate
            Try
                regKey.SetValue(Me.REGISTRY_VALUE_ConnectionTimeOut, ConnectionTO)
            Catch ex As Exception
                SwErroreScrittura = True
            End Try
            If regKey IsNot Nothing Then regKey.Close()

            'Se non si è verificato un errore restituisce l'esito positivo
            If Not SwErroreScrittura Then
                Return ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_ESEGUITA
            Else
                Return ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_FALLITA
            End If

        Else
            Return ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function

    ''' <summary>
    ''' Reads the connection timeout back as a Short. On a failed open or read it returns
    ''' VALORE_MINIMO_CONNECTION_TIME_OUT with the matching failure code; a missing value converts
    ''' to 0 and counts as success.
    ''' </summary>
    Public Function LeggiInformazioniAvanzate(ByRef ConnectionTO As Short) As ReturnGestioneInformazioniAvanzate

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro


        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(False)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
            End Using
        Catch ex As Exception
            SwErrore = True
            ' Only an open failure records the exception message; read failures leave
            ' DescrizioneErroreMetodo as it was.
            Me.DescrizioneErroreMetodo = ex.Message
        End Try

        'Se si è verificato un errore torna False
        If Not SwErrore Then

            ' The DWord comes back as an Integer, so a stored value above 32767 overflows the
            ' Short conversion and is reported as LETTURA_INFORMAZIONI_FALLITA.
            Try
                'Lettura dei valori
                ConnectionTO = CType(regKey.GetValue(Me.REGISTRY_VALUE_ConnectionTimeOut), Short)

            Catch ex As Exception
                SwErrore = True
            End Try
            If regKey IsNot Nothing Then regKey.Close()

            If Not SwErrore Then
                Return ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA
            Else
                'Variabile di Restituzione
                ConnectionTO = Me.VALORE_MINIMO_CONNECTION_TIME_OUT

                'Output
                Return ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_FALLITA
            End If

        Else
            'Variabile di Restituzione
            ConnectionTO = Me.VALORE_MINIMO_CONNECTION_TIME_OUT

            'Output
            Return ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function

    ''' <summary>
    ''' Reads the three timeouts stored by ImpostaInformazioniAvanzate20. Only the connection
    ''' timeout decides the result: a failure on AsyncQueryTO or SleepThreadTO just substitutes that
    ''' value's own minimum and still returns LETTURA_INFORMAZIONI_ESEGUITA.
    ''' </summary>
    Public Function LeggiInformazioniAvanzate20(ByRef ConnectionTO As Short, _
                                       ByRef AsyncQueryTO As Short, _
                                       ByRef SleepThreadTO As Short) As ReturnGestioneInformazioniAvanzate

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro


        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(False)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
            End Using
        Catch ex As Exception
            SwErrore = True
            Me.DescrizioneErroreMetodo = ex.Message
        End Try

        'Se si è verificato un errore torna False
        If Not SwErrore Then

            Try
                'Lettura dei valori
                ConnectionTO = CType(regKey.GetValue(Me.REGISTRY_VALUE_ConnectionTimeOut), Short)
            Catch ex As Exception
                ConnectionTO = Me.VALORE_MINIMO_CONNECTION_TIME_OUT
                SwErrore = True
            End Try

            ' This read and the next do not depend on SwErrore, so they run even after the
            ' connection timeout failed; their results are then overwritten by the minimums in the
            ' failure branch.
            Try
                AsyncQueryTO = CType(regKey.GetValue(Me.REGISTRY_VALUE_AsyncQueryTimeOut), Short)
            Catch ex As Exception
                AsyncQueryTO = Me.VALORE_MINIMO_ASYNCQUERY_TIME_OUT
            End Try

            Try
                SleepThreadTO = CType(regKey.GetValue(Me.REGISTRY_VALUE_SleepThreadTimeOut), Short)
            Catch ex As Exception
                SleepThreadTO = Me.VALORE_MINIMO_SLEEPTHREAD_TIME_OUT
            End Try
            If regKey IsNot Nothing Then regKey.Close()

            ' When the connection timeout failed, all three outputs are reset to their minimums,
            ' discarding any async-query or sleep-thread value that was read successfully.
            If Not SwErrore Then
                Return ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA
            Else
                'Variabile di Restituzione
                ConnectionTO = Me.VALORE_MINIMO_CONNECTION_TIME_OUT
                AsyncQueryTO = Me.VALORE_MINIMO_ASYNCQUERY_TIME_OUT
                SleepThreadTO = Me.VALORE_MINIMO_SLEEPTHREAD_TIME_OUT

                'Output
                Return ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_FALLITA
            End If

        Else
            'Variabile di Restituzione
            ConnectionTO = Me.VALORE_MINIMO_CONNECTION_TIME_OUT
            AsyncQueryTO = Me.VALORE_MINIMO_ASYNCQUERY_TIME_OUT
            SleepThreadTO = Me.VALORE_MINIMO_SLEEPTHREAD_TIME_OUT

            'Output
            Return ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function

#End Region

#Region " KiXtart "

    ''' <summary>
    ''' Writes Percorso as the KiXtart path in the connector key. Returns
    ''' MODIFICA_PERCORSO_KIXTART_FALLITA when the write throws, which includes the case where the
    ''' subkey is missing and OpenSubKey returned Nothing, and LETTURA_CHIAVE_CONNETTORE_FALLITA
    ''' when opening throws.
    ''' </summary>
    Public Function ImpostaPercorsoKiXtart(ByVal Percorso As String) As ReturnGestioneKiXtart

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErroreLettura As Boolean = False
        Dim SwErroreScrittura As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro

        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(True)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
            End Using
        Catch ex As Exception
            SwErroreLettura = True
        End Try

        'Se si è verificato un errore termina, altrimenti prosegue
        If Not SwErroreLettura Then

            'Scrive le informazioed avanzate
            Try
                regKey.SetValue(Me.REGISTRY_VALUE_PercorsoKixtart, Percorso)
            Catch ex As Exception
                SwErroreScrittura = True
            End Try
            If regKey IsNot Nothing Then regKey.Close()

            'Se non si è verificato un errore restituisce l'esito positivo
            If Not SwErroreScrittura Then
                Return ReturnGestioneKiXtart.MODIFICA_PERCORSO_KIXTART_ESEGUITA
            Else
                Return ReturnGestioneKiXtart.MODIFICA_PERCORSO_KIXTART_FALLITA
            End If

        Else
            Return ReturnGestioneKiXtart.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function

    ''' <summary>
    ''' Reads the KiXtart path into Percorso, which is always assigned: "" when the key cannot be
    ''' opened or read, and Nothing when the key exists but the value is missing.
    ''' </summary>
    Public Function LeggiPercorsoKiXtart(ByRef Percorso As String) As ReturnGestioneKiXtart

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErrore As Boolean = False
        Dim Percorso_loc As String = ""
        ' The outcome is tracked with ReturnGestioneTipoAggiornamento members and converted to the
        ' KiXtart result type only at the return.
        Dim Esito As ReturnGestioneTipoAggiornamento
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro

        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(False)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
            End Using
        Catch ex As Exception
            SwErrore = True
            Me.DescrizioneErroreMetodo = ex.Message
        End Try

        'Se si è verificato un errore torna False
        If Not SwErrore Then

            Try
                'Lettura dei valori
                Percorso_loc = CType(regKey.GetValue(Me.REGISTRY_VALUE_PercorsoKixtart), String)

            Catch ex As Exception
                SwErrore = True
            End Try
            If regKey IsNot Nothing Then regKey.Close()

            If Not SwErrore Then
                Esito = ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA
            Else
                'Output
                Esito = ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
            End If

        Else
            'Output
            Esito = ReturnGestioneTipoAggiornamento.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

        'Outputs
        Percorso = Percorso_loc

        ' The conversion goes through the underlying numeric value, so the caller receives
        ' whichever ReturnGestioneKiXtart member has the same number as the chosen
        ' ReturnGestioneTipoAggiornamento member.
        Return CType(Esito, ReturnGestioneKiXtart)

    End Function

#End Region


#Region " Tipo Aggiornamento "
    ''' <summary>
    ''' Saves the update type and the six other parameters to the connector key. Returns
    ''' LETTURA_CHIAVE_CONNETTORE_FALLITA when opening throws, MODIFICA_TIPO_AGGIORNAMENTO_FALLITA
    ''' when any write throws (including when the subkey is missing), and
    ''' MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA otherwise.
    ''' </summary>
    Public Function ImpostaTipoAggiornamento(ByVal TipoAggiornamento As TipoAggiornamento, _
                                             ByVal SIDOrganizzazioneLimite As System.Guid, _
                                             ByVal SwCreaMacchineNuoveInCarico As Boolean, _
                                             ByVal LimiteMacchineNuoveInCarico As Integer, _
                                             ByVal DominioWorkGroupLimite As String, _
                                             ByVal GeneraScriptPerFloppy As Boolean, _
                                             ByVal SwUploadFileDatiXML As Boolean) As ReturnGestioneTipoAggiornamento

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwErroreLettura As Boolean = False
        Dim SwErroreScrittura As Boolean = False
        Dim chiavi As New LanleRix.Registry.ChiaviRegistro

        'Lettura della chiave
        Try
            Using chiaveBase As RegistryKey = chiavi.ChiaveLocalMachineSoftware32Bit(True)
                regKey = chiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
            End Using
        Catch ex As Exception
            SwErroreLettura = True
        End Try

        'Se si è verificato un errore termina, altrimenti prosegue
        If Not SwErroreLettura Then

            ' The enum is mapped to a stored byte: AGGIORNA_NET_BIOS gives 0 and
            ' AGGIORNA_MAC_ADDRESS gives 1, while any other value leaves the Byte at its default
            ' 0, the same as AGGIORNA_NET_BIOS.
            Dim TipoAggiornamento_locBYTE As Byte

            Select Case TipoAggiornamento
                Case Global.LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                    TipoAggiornamento_locBYTE = 0
                Case Global.LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                    TipoAggiornamento_locBYTE = 1
            End Select

            'Scrive le informazioed avanzate
            Try
                ' Writes stop at the first exception, leaving earlier values updated and later
                ' ones unchanged.
                regKey.SetValue(Me.REGISTRY_VALUE_TipoAggiornamento, TipoAggiornamento_locBYTE)

                ' SetValue without a kind stores anything that is not an Integer or an array as
                ' text, so the Guid is saved in its string form, and so are the Byte above and the
                ' Booleans below.
                regKey.SetValue(Me.REGISTRY_VALUE_SIDOrganizzazioneLimite, SIDOrganizzazioneLimite)

                regKey.SetValue(Me.REGISTRY_VALUE_CreaMacchineNuoveInCarico, SwCreaMacchineNuoveInCarico)
                ' An Integer, so this one is stored as a DWord.
                regKey.SetValue(Me.REGISTRY_VALUE_LimiteMacchineNuoveInCarico, LimiteMacchineNuoveInCarico)

                regKey.SetValue(Me.REGISTRY_VALUE_DominioWorkgroupLimite, DominioWorkGroupLimite)
                regKey.SetValue(Me.REGISTRY_VALUE_GeneraScriptPerFloppy, GeneraScriptPerFloppy)
                regKey.SetValue(Me.REGISTRY_VALUE_UploadFileDatiXML, SwUploadFileDatiXML)

            Catch ex As Exception
                SwErroreScrittura = True
            End Try
            If regKey IsNot Nothing Then regKey.Close()

            'Se non si è verificato un errore restituisce l'esito positivo
            If Not SwErroreScrittura Then
                Return ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA
            Else
                Return ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_FALLITA
            End If

        Else
            Return ReturnGestioneTipoAggiornamento.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If

    End Function
#End Region

End Class
End Namespace

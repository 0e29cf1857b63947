Imports System.Globalization
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures

Partial Public Class ChiaviRegistro

#Region "Chiavi e valori tipici delle applicazioni di installazione LanleRix"

    Public Const REGISTRY_KEY_LM_LogiXtica As String = "LogiXtica"
    ''' <summary>
    ''' This path is relative to the Software root returned by ChiaveLocalMachineSoftware32Bit. It
    ''' is read only, never created here.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_SOFTWARE_LogiXtica_LanleRixNet As String = "LogiXtica\LanleRixNet"
    Public Const REGISTRY_KEY_LM_LogiXtica_Connettori As String = "Connettori"

    ''' <summary>
    ''' These partial paths are relative to the Software root from ChiaveLocalMachineSoftware32Bit.
    ''' Each one must match the chain of single key names (LogiXtica, Connettori, LanleRixCon,
    ''' BrariDex) that the Crea functions create step by step.
    ''' </summary>
    Private REGISTRY_PARTIAL_PATH_LogiXtica_Connettori As String
    Private REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_LanleRixCon As String
    Private REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_BrariDex As String

#End Region

    ''' <summary>
    ''' Returns the update path stored under LogiXtica\LanleRixNet. The result is empty when the key
    ''' is missing or reading fails.
    ''' </summary>
    Public Function LeggiChiaveLocalMachineSoftwareLogiXticaPercorsoAggiornamentiAutomatici() As String

        ' Starts empty, so a missing LanleRixNet key gives an empty path rather than an error.
        LeggiChiaveLocalMachineSoftwareLogiXticaPercorsoAggiornamentiAutomatici = ""

        ' Legge questa chiave al fine di determinare se l'utente debba eseguire una query dei dati dell'impianto direttamente dall'unità di rete oppure localmente
        Try
            ' The LanleRixNet key is opened read-only, so reading the update path needs no write
            ' rights on LocalMachine.
            Using KeyLogiXnetRegistry As RegistryKey = ChiaveLocalMachineSoftware32Bit(False)
                Using KeyLogiXnetEnviromentLogiXtica As RegistryKey = KeyLogiXnetRegistry.OpenSubKey(REGISTRY_KEY_LM_SOFTWARE_LogiXtica_LanleRixNet, False)

                    If KeyLogiXnetEnviromentLogiXtica IsNot Nothing Then
                        ' If the value holds a type CStr cannot convert, the exception lands in the Catch
                        ' and the function returns an empty string.
                        LeggiChiaveLocalMachineSoftwareLogiXticaPercorsoAggiornamentiAutomatici = CStr(KeyLogiXnetEnviromentLogiXtica.GetValue(REGISTRY_VALUE_PERCORSO_AGGIORNAMENTI))
                    End If
                End Using
            End Using

        Catch ex As Exception
            ' Every failure to read the path ends as an empty string. Callers cannot tell a read
            ' error from an absent key.
            LeggiChiaveLocalMachineSoftwareLogiXticaPercorsoAggiornamentiAutomatici = ""
        End Try
    End Function

#Region "Gestione chiavi LanleRixCon per installazione e aggiornamento connettori"

    ''' <summary>
    ''' Apre la chiave LogiXtica all'interno di LocalMachine\Software nel registro di sistema e la crea se non è presente
    ''' </summary>
    ''' <returns>True se la chiave è presente o è stata creata, False nel caso in cui si verifichi
    ''' qualche errore durante la sua ricerca o creazione</returns>
    Public Function InstallazioneConnettoriLeggiChiaveLogiXtica() As Boolean

        ' Impiega direttamente RegistryView di Microsoft.Win32.Registry proveniente dalla gestione dei sistemi 64bit, perché
        ' RegistryKey non mantiene nemmeno il puntamento esatto già impiegato per scrivere la chiave, quindi il register view in cui è
        ' stata scritta la chiave LogiXtica può essere ottenuto solo da Registry.LocalMachine, che espone la variabile View direttamente
        ' con il valore inserito nel momento della richiesta della sua apertura
        Dim KeyLogiXtica As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Dim errore As Boolean = False

        Try
            KeyLogiXtica = ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_LogiXtica, False)

        Catch ex As Exception
            ' Errors in this region are shown in a modal message box and never rethrown. Callers
            ' only ever see False, so any caller that runs without a user at the screen waits on
            ' the box.
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        ' A key that is simply absent, with no exception, leads to creation. After a reported
        ' exception the function returns False without trying to create. Both operands of And are
        ' always evaluated, which is harmless here.
        If Not errore And KeyLogiXtica Is Nothing Then
            Return InstallazioneConnettoriCreaChiaveLogiXtica()
        Else
            Return Not errore
        End If

    End Function

    ''' <summary>
    ''' Crea la chiave LogiXtica all'interno di LocalMachine\Software nel registro di sistema
    ''' </summary>
    ''' <returns>Valore True o False in caso di errore di creazione</returns>
    Private Function InstallazioneConnettoriCreaChiaveLogiXtica() As Boolean

        ' Impiega direttamente RegistryView di Microsoft.Win32.Registry proveniente dalla gestione dei sistemi 64bit, perché
        ' RegistryKey non mantiene nemmeno il puntamento esatto già impiegato per scrivere la chiave, quindi il register view in cui è
        ' stata scritta la chiave LogiXtica può essere ottenuto solo da Registry.LocalMachine, che espone la variabile View direttamente
        ' con il valore inserito nel momento della richiesta della sua apertura
        Dim RegistryChiaveMacchinaManager As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistryChiaveMacchinaSoftware32bitCon64bitWOW As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistryChiaveMacchinaSoftware32bitEn64bit As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim errore As Boolean = False

        Try
            ' The Software root is picked by hand here instead of through
            ' ChiaveLocalMachineSoftware32Bit. On a 64-bit Windows the WOW6432Node branch is the
            ' area where 32-bit programs keep their HKLM\Software data.
            If WoW64() Then
                'Stiamo lavorando in ambiente a 64bit, quindi apro con WOW la chiave su cui lavorare
                RegistryChiaveMacchinaSoftware32bitCon64bitWOW = RegistryChiaveMacchinaManager.OpenSubKey(REGISTRY_KEY_LM_SOFTWARE_WOW6432NODE, True)
            Else
                'Siamo su un ambiente 32bit, quindi apro la chiave Software all'interno del sistema
                RegistryChiaveMacchinaSoftware32bitCon64bitWOW = RegistryChiaveMacchinaManager.OpenSubKey(REGISTRY_KEY_LM_SOFTWARE, True)
            End If
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        ' Crea la chiave LogiXtica
        If Not errore And RegistryChiaveMacchinaSoftware32bitCon64bitWOW IsNot Nothing Then
            Try
                ' CreateSubKey also opens the key when it already exists, so a key made meanwhile
                ' by another process does not count as an error.
                RegistryChiaveMacchinaSoftware32bitCon64bitWOW.CreateSubKey(REGISTRY_KEY_LM_LogiXtica)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
        Return Not errore
    End Function

    ''' <summary>
    ''' Apre la chiave LogiXtica\Connettori all'interno di LocalMachine\Software nel registro di sistema e la crea se non è presente
    ''' </summary>
    ''' <returns>True se la chiave è presente o è stata creata, False nel caso in cui si verifichi
    ''' qualche errore durante la sua ricerca o creazione</returns>
    Public Function InstallazioneConnettoriLeggiChiaveLogiXticaConnettori() As Boolean

        ' Impiega direttamente RegistryView di Microsoft.Win32.Registry proveniente dalla gestione dei sistemi 64bit, perché
        ' RegistryKey non mantiene nemmeno il puntamento esatto già impiegato per scrivere la chiave, quindi il register view in cui è
        ' stata scritta la chiave LogiXtica può essere ottenuto solo da Registry.LocalMachine, che espone la variabile View direttamente
        ' con il valore inserito nel momento della richiesta della sua apertura
        Dim RegistryChiaveMacchinaSoftware32bitCon64bitWOW As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Dim errore As Boolean = False
        Dim KeyLogiXticaConnettori As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Try
            ' Connettori must sit under LogiXtica. InstallazioneConnettoriLeggiChiaveLogiXtica is
            ' meant to run first so the parent exists.
            KeyLogiXticaConnettori = ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori, False)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If Not errore And KeyLogiXticaConnettori Is Nothing Then
            Return InstallazioneConnettoriCreaChiaveLogiXticaConnettori()
        Else
            Return Not errore
        End If

    End Function

    ''' <summary>
    ''' Crea la sottochiave LogiXtica\Connettori all'interno di LocalMachine\Software nel registro di sistema
    ''' </summary>
    ''' <returns>Valore True o False in caso di errore di creazione</returns>
    Private Function InstallazioneConnettoriCreaChiaveLogiXticaConnettori() As Boolean

        Dim RegistryChiaveMacchinaManager As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistryChiaveMacchinaSoftware32bitCon64bitWOW As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistryChiaveMacchinaSoftware32bitEn64bit As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Dim errore As Boolean = False

        Try
            ' Writable access (True) is needed for the CreateSubKey below. On HKLM this normally
            ' requires an elevated process, and otherwise the open throws into the Catch.
            RegistryChiaveMacchinaSoftware32bitCon64bitWOW = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_LogiXtica, True)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        ' When LogiXtica does not exist, OpenSubKey returns Nothing and Connettori is not created,
        ' so the function returns False.
        If RegistryChiaveMacchinaSoftware32bitCon64bitWOW Is Nothing Then errore = True
        If Not errore Then
            Try
                RegistryChiaveMacchinaSoftware32bitCon64bitWOW.CreateSubKey(REGISTRY_KEY_LM_LogiXtica_Connettori)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If

        Return Not errore

    End Function

    ''' <summary>Scrive la chiave LanleRixCon sotto le chiave LogiXtica\Connettori della configurazione del registro di sistema</summary>
    ''' <param name="CulturaDiDefault">Una variabile di tipo CultureInfo che contiene una rappresentazione delle impostazioni dell'utente
    ''' nei sistemi di visualizzazione</param>
    ''' <returns>Una variabile booleana con valore True se non è stato riscontrato alcun errore, oppure False nel caso in cui si verifichi 
    ''' qualche errore durante la scrittura della chiave</returns>
    Public Function InstallazioneConnettoriScriviChiaveLanleRixCon(ByVal CulturaDiDefault As CultureInfo) As Boolean

        Dim errore As Boolean = False
        Dim KeyLogiXticaConnettoriLanleRixCon As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Try
            ' Opening for write may throw for lack of rights. A missing key returns Nothing
            ' instead, and the Else branch below handles that.
            KeyLogiXticaConnettoriLanleRixCon = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_LanleRixCon, True)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        ' The Else branch also runs after an exception on the open, so creation is tried in that
        ' case too. Because errore is already True, the result stays False even if the later write
        ' succeeds.
        If Not errore And KeyLogiXticaConnettoriLanleRixCon IsNot Nothing Then

            Try
                ' CultureInfo.ToString returns the culture name, for example "it-IT". A Nothing
                ' argument throws here and is reported as a write error.
                KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString(), RegistryValueKind.String)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

        Else ' la chiave non esiste e va creata

            ' Creating LanleRixCon needs LogiXtica\Connettori to exist already. Otherwise creation
            ' is skipped and no value is written.
            If Not InstallazioneConnettoriCreaChiaveLanleRixCon() Then
                errore = True
            Else

                Try
                    ' The key is reopened after creation because the RegistryKey returned by
                    ' CreateSubKey is not kept.
                    KeyLogiXticaConnettoriLanleRixCon = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_LanleRixCon, True)
                Catch ex As Exception
                    errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                If Not errore And KeyLogiXticaConnettoriLanleRixCon IsNot Nothing Then
                    Try
                        KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString(), RegistryValueKind.String)
                    Catch ex As Exception
                        errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                End If
            End If
        End If
        Return Not errore
    End Function

    ''' <summary>Scrive la chiave LanleRixCon sotto le chiave LogiXtica\Connettori della configurazione del registro di sistema</summary>
    ''' <param name="CulturaDiDefault">Una variabile di tipo CultureInfo che contiene una rappresentazione delle impostazioni dell'utente
    ''' nei sistemi di visualizzazione</param>
    ''' <param name="TipoAccount">Una variabile di tipo Byte che rappresenta l'account attraverso il quale il servizio deve essere eseguito.
    ''' Se la variabile non è impostata verrà piazzato il valore zero facendo eseguire il servizio all'utente SYSTEM della macchina.</param>
    ''' <param name="AccountUtente">Una variabile di tipo String che rappresenta il nome di account dell'utente che manda in esecuzione il
    ''' servizio sulla macchina.
    ''' Se la variabile non è impostata verrà piazzato un valore nullo per questa chiave.</param>
    ''' <param name="Password">Una variabile di tipo String rappresentante la password da associare all'utente che esegue il servizio in memoria,
    ''' solo nel caso in cui si verifichi che quest'ultimo non sia automatico (TipoAccount<>0) </param>
    ''' <param name="Chiave">Un'array di Byte da impiegarsi come chiave per la cifratura della password da memorizzare nel registro di sistema, in
    ''' quanto né la chiave né l'array vengono salvati nel registro e andranno perciò gestiti manualmente</param>
    ''' <param name="Vettore">Il vettore di inizializzazione da usare, come per la chiave, per la cifratura della password da memorizzare nel registro
    ''' di sistema, in quanto, anche in questo caso, non viene memorizzato nel registro e va gestito manualmente</param>
    ''' <param name="VersioneHash">Variabile di tipo Integer che contiene la versione dell'algoritmo utilizzato per cifrare il testo di partenza contenuto 
    ''' nella variabile Password</param>
    ''' <param name="Dominio">Nome del dominio cui appartiene l'account utente con cui andrà eseguito il monitor del servizio</param>
    ''' <returns>Una variabile booleana con valore True se non è stato riscontrato alcun errore, oppure False nel caso in cui si verifichi 
    ''' qualche errore durante la scrittura della chiave</returns>
    Public Function InstallazioneConnettoriScriviChiaveLanleRixCon(ByVal CulturaDiDefault As CultureInfo, _
                                                               ByVal TipoAccount As LanleRix.StoredProcedures.TipoAccount, _
                                                               ByVal AccountUtente As String, _
                                                               ByVal Password As String, _
                                                               ByVal Chiave() As Byte, _
                                                               ByVal Vettore() As Byte, _
                                                               ByVal VersioneHash As Integer, _
                                                               ByVal Dominio As String _
                                                               ) As Boolean

        Dim errore As Boolean = False
        Dim KeyLogiXticaConnettoriLanleRixCon As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Try
            KeyLogiXticaConnettoriLanleRixCon = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_LanleRixCon, True)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        ' The six values are written one after another with no rollback. If one SetValue throws,
        ' the values before it stay written and those after it are not. The two copies of this
        ' block must keep the same order.
        If Not errore And KeyLogiXticaConnettoriLanleRixCon IsNot Nothing Then

            Try
                KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString(), RegistryValueKind.String)
                ' The TipoAccount enumeration is stored as its numeric value in a DWORD.
                KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_TipoAccount, TipoAccount, RegistryValueKind.DWord)
                ' SetValue throws ArgumentNullException for a Nothing value. AccountUtente and
                ' Dominio therefore have to be strings, at least empty ones, for the remaining
                ' values to be written.
                KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_AccountUtente, AccountUtente, RegistryValueKind.String)
                KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_DominioUtente, Dominio, RegistryValueKind.String)
                ' Only the result of Crittografa is stored. Chiave and Vettore are never written,
                ' so anyone reading the token back needs the same key and vector supplied
                ' separately.
                KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_TokenUtente, Crittografa(Password, Chiave, Vettore), RegistryValueKind.String)
                ' VersioneHash is written after the token. It records which algorithm produced
                ' TokenUtente, so both must change together. A failure on the token leaves the
                ' previous version number in place.
                KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_VersioneHash, VersioneHash, RegistryValueKind.DWord)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

        Else ' la chiave non esiste e va creata

            ' Creation depends on LogiXtica\Connettori as for the single-value overload.
            If Not InstallazioneConnettoriCreaChiaveLanleRixCon() Then
                errore = True
            Else

                Try
                    KeyLogiXticaConnettoriLanleRixCon = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_LanleRixCon, True)
                Catch ex As Exception
                    errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                If Not errore And KeyLogiXticaConnettoriLanleRixCon IsNot Nothing Then
                    Try
                        KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString(), RegistryValueKind.String)
                        KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_TipoAccount, TipoAccount, RegistryValueKind.DWord)
                        KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_AccountUtente, AccountUtente, RegistryValueKind.String)
                        KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_DominioUtente, Dominio, RegistryValueKind.String)
                        KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_TokenUtente, Crittografa(Password, Chiave, Vettore), RegistryValueKind.String)
                        KeyLogiXticaConnettoriLanleRixCon.SetValue(REGISTRY_VALUE_VersioneHash, VersioneHash, RegistryValueKind.DWord)
                    Catch ex As Exception
                        errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                End If
            End If
        End If
        Return Not errore
    End Function


    ''' <summary>
    ''' Crea la sottochiave LanleRixCon all'interno di LocalMachine\Software\LogiXtica\Connettori nel registro di sistema
    ''' </summary>
    ''' <returns>Valore True o False in caso di errore di creazione</returns>
    Private Function InstallazioneConnettoriCreaChiaveLanleRixCon() As Boolean

        Dim RegistryChiaveMacchinaSoftware32bitCon64bitWOW As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistryChiaveMacchinaSoftware32bitEn64bit As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim errore As Boolean = False

        Try
            ' The parent Connettori key is opened writable so that LanleRixCon can be added under
            ' it. A missing parent gives Nothing, and the function returns False without creating
            ' anything.
            RegistryChiaveMacchinaSoftware32bitCon64bitWOW = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori, True)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If RegistryChiaveMacchinaSoftware32bitCon64bitWOW Is Nothing Then errore = True
        ' Crea la chiave LanleRixCon
        If Not errore Then
            Try
                ' Opens the key when it already exists, so repeated installs do not fail here.
                RegistryChiaveMacchinaSoftware32bitCon64bitWOW.CreateSubKey(REGISTRY_KEY_LM_LanleRixCon)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
        Return Not errore
    End Function

#End Region

#Region "Gestione chiavi BrariDex per installazione e aggiornamento connettori"

    ''' <summary>Scrive la chiave BrariDex sotto le chiave LogiXtica\Connettori della configurazione del registro di sistema</summary>
    ''' <param name="CulturaDiDefault">Una variabile di tipo CultureInfo che contiene una rappresentazione delle impostazioni dell'utente
    ''' nei sistemi di visualizzazione</param>
    ''' <returns>Una variabile booleana con valore True se non è stato riscontrato alcun errore, oppure False nel caso in cui si verifichi 
    ''' qualche errore durante la scrittura della chiave</returns>
    Public Function InstallazioneConnettoriScriviChiaveBrariDex(ByVal CulturaDiDefault As CultureInfo) As Boolean

        ' This BrariDex method mirrors the LanleRixCon one. The two connectors keep the same value
        ' layout under their own subkeys.
        Dim errore As Boolean = False
        Dim KeyLogiXticaConnettoriBrariDex As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Try
            KeyLogiXticaConnettoriBrariDex = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_BrariDex, True)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If Not errore And KeyLogiXticaConnettoriBrariDex IsNot Nothing Then
            Try
                KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString(), RegistryValueKind.String)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        Else ' la chiave non esiste e va creata
            ' BrariDex is created under Connettori, which must already exist.
            If Not InstallazioneConnettoriCreaChiaveBrariDex() Then
                errore = True
            Else
                Try
                    KeyLogiXticaConnettoriBrariDex = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_BrariDex, True)
                Catch ex As Exception
                    errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If Not errore And KeyLogiXticaConnettoriBrariDex IsNot Nothing Then
                    Try
                        KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString(), RegistryValueKind.String)
                    Catch ex As Exception
                        errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                End If
            End If
        End If
        Return Not errore
    End Function

    ''' <summary>Scrive la chiave BrariDex nella configurazione di registro sotto le chiave LogiXtica\Connettori</summary>
    ''' <param name="CulturaDiDefault">Una variabile di tipo CultureInfo che contiene una rappresentazione delle impostazioni dell'utente
    ''' nei sistemi di visualizzazione</param>
    ''' <param name="VersioneHash">Variabile di tipo Integer che contiene la versione dell'algoritmo utilizzato per cifrare il testo di partenza contenuto
    ''' nella variabile Password</param>
    ''' <param name="TipoAccount">Una variabile di tipo Byte che rappresenta l'account attraverso il quale il servizio deve essere eseguito.
    ''' Se la variabile non è impostata verrà piazzato il valore zero facendo eseguire il servizio all'utente SYSTEM della macchina.</param>
    ''' <param name="AccountUtente">Una variabile di tipo String che rappresenta il nome di account dell'utente che manda in esecuzione il
    ''' servizio sulla macchina.
    ''' Se la variabile non è impostata verrà piazzato un valore nullo per questa chiave</param>
    ''' <param name="Password">Una variabile di tipo String rappresentante la password da associare all'utente che esegue il servizio in memoria,
    ''' solo nel caso in cui si verifichi che quest'ultimo non sia automatico (TipoAccount<>0)</param>
    ''' <param name="Chiave">Un'array di Byte da impiegarsi come chiave per la cifratura della password da memorizzare nel registro di sistema, in
    ''' quanto né la chiave né l'array vengono salvati nel registro e andranno perciò gestiti manualmente</param>
    ''' <param name="Vettore">Il vettore di inizializzazione da usare, come per la chiave, per la cifratura della password da memorizzare nel registro
    ''' di sistema, in quanto, anche in questo caso, non viene memorizzato nel registro e va gestito manualmente</param>
    ''' <param name="Dominio">Nome del dominio cui appartiene l'account utente con cui andrà eseguito il monitor del servizio</param>
    ''' <returns>Una variabile booleana con valore True se non è stato riscontrato alcun errore, oppure False nel caso in cui si verifichi 
    ''' qualche errore durante la scrittura della chiave.</returns>
    Public Function InstallazioneConnettoriScriviChiaveBrariDex(ByVal CulturaDiDefault As CultureInfo,
                                                                ByVal TipoAccount As LanleRix.StoredProcedures.TipoAccount,
                                                                ByVal AccountUtente As String,
                                                                ByVal Password As String,
                                                                ByVal Chiave() As Byte,
                                                                ByVal Vettore() As Byte,
                                                                ByVal VersioneHash As Integer,
                                                                ByVal Dominio As String) As Boolean

        Dim errore As Boolean = False
        Dim KeyLogiXticaConnettoriBrariDex As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Try
            KeyLogiXticaConnettoriBrariDex = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_BrariDex, True)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        ' The same non-transactional order as for LanleRixCon applies: DefaultCulture,
        ' TipoAccount, AccountUtente, DominioUtente, TokenUtente, VersioneHash.
        If Not errore And KeyLogiXticaConnettoriBrariDex IsNot Nothing Then
            Try
                KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString, RegistryValueKind.String)
                KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_TipoAccount, TipoAccount, RegistryValueKind.DWord)
                KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_AccountUtente, AccountUtente, RegistryValueKind.String)
                KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_DominioUtente, Dominio, RegistryValueKind.String)
                ' The key and vector are not stored here either; decrypting the token needs the
                ' same pair and the VersioneHash written next.
                KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_TokenUtente, Crittografa(Password, Chiave, Vettore), RegistryValueKind.String)
                KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_VersioneHash, VersioneHash, RegistryValueKind.DWord)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

        Else ' la chiave non esiste e va creata
            If Not InstallazioneConnettoriCreaChiaveBrariDex() Then
                errore = True
            Else
                Try
                    KeyLogiXticaConnettoriBrariDex = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori_BrariDex, True)
                Catch ex As Exception
                    errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If Not errore And KeyLogiXticaConnettoriBrariDex IsNot Nothing Then
                    Try
                        KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_DefaultCulture, CulturaDiDefault.ToString, RegistryValueKind.String)
                        KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_TipoAccount, TipoAccount, RegistryValueKind.DWord)
                        KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_AccountUtente, AccountUtente, RegistryValueKind.String)
                        KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_DominioUtente, Dominio, RegistryValueKind.String)
                        KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_TokenUtente, Crittografa(Password, Chiave, Vettore), RegistryValueKind.String)
                        KeyLogiXticaConnettoriBrariDex.SetValue(REGISTRY_VALUE_VersioneHash, VersioneHash, RegistryValueKind.DWord)
                    Catch ex As Exception
                        errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                End If
            End If
        End If
        Return Not errore
    End Function

    ''' <summary>Crea la chiave BrariDex all'interno di LocalMachine\Software\LogiXtica\Connettori nel registro di sistema</summary>
    ''' <returns>Valore True o False in caso di errore di creazione</returns>
    Private Function InstallazioneConnettoriCreaChiaveBrariDex() As Boolean
        Dim RegistryChiaveMacchinaSoftware32bitCon64bitWOW As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistryChiaveMacchinaSoftware32bitEn64bit As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim errore As Boolean = False
        Try
            ' The parent Connettori key must exist and be writable; if it is missing, nothing is
            ' created and False is returned.
            RegistryChiaveMacchinaSoftware32bitCon64bitWOW = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_PARTIAL_PATH_LogiXtica_Connettori, True)
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If RegistryChiaveMacchinaSoftware32bitCon64bitWOW Is Nothing Then errore = True
        ' Crea la chiave BrariDex
        If Not errore Then
            Try
                RegistryChiaveMacchinaSoftware32bitCon64bitWOW.CreateSubKey(REGISTRY_KEY_LM_BrariDex)
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
        Return Not errore
    End Function

#End Region

#Region "Gestione chiavi Component Based Servicing e PendingFileRenameOperations per installazione e aggiornamento connettori"

    ''' <summary>Esegue un controllo sulla chiave PendingFileRenameOperations dell'hive LocalMachine\System\CurrentControlSet\Control\Session Manager
    ''' del registro di sistema per capire se è richiesto un riavvio del computer prima della ripartenza dell'esecutore dei comandi di installazione 
    ''' connettori.</summary>
    ''' <param name="PendingFileRenameOperations">Array di string che contiene i file che dovranno essere resi disponibili alle applicazioni in fase di
    ''' installazione di LanleRixCon, prima della ripartenza del processo InstallaConnettori</param>
    ''' <returns>Una variabile booleana con valore True se è in sospeso un riavvio oppure si verifica qualche errore, False in caso
    ''' contrario.</returns>
    Public Function InstallazioneConnettoriRichiestaRiavvioFileRenameInSospeso(ByRef PendingFileRenameOperations() As String) As Boolean

        ' In this region the variable errore is the answer itself. True means "do not proceed,
        ' wait for a reboot", whether the cause is a pending operation, a missing key or an
        ' exception.
        Dim keyLocalMachineCurrentControlSetControlSessionManager As RegistryKey = Nothing
        Dim errore As Boolean = False

        ' Apre la chiave all'interno del registro di sistema
        Try
            ' HKLM\SYSTEM is shared by 32-bit and 64-bit programs, so Registry.LocalMachine is
            ' used directly here, not the 32-bit Software root.
            keyLocalMachineCurrentControlSetControlSessionManager = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LM_SYSTEM_CURRENTCONTROLSET_CONTROL_SESSION_MANAGER, False)
        Catch ex As Exception
            MsgBox(My.Resources.Resources.Errore_durante_il_controllo_delle_richieste_di_riavvio_in_sospeso + " " + My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Resources.Attenzione _
                   )
            errore = True
        End Try

        If Not errore Then

            ' Legge il valore chiave se questa risulta aperta
            If keyLocalMachineCurrentControlSetControlSessionManager IsNot Nothing Then
                Try
                    ' PendingFileRenameOperations is a multi-string value, and GetValue returns it
                    ' as a String array. An absent value gives Nothing. A value of another type
                    ' makes CType throw, which is reported and counted as a pending reboot. The
                    ' array is handed back to the caller through ByRef.
                    PendingFileRenameOperations = CType(keyLocalMachineCurrentControlSetControlSessionManager.GetValue(REGISTRY_VALUE_PENDING_FILE_RENAME_OPERATIONS), String())
                Catch ex As Exception
                    MsgBox(My.Resources.Resources.Errore_durante_il_controllo_delle_richieste_di_riavvio_in_sospeso + " " + My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, _
                           MsgBoxStyle.Critical, _
                           My.Resources.Resources.Attenzione _
                           )
                    errore = True
                End Try

                ' Se il valore è restituito (PendingFileRenameOperations<>Nothing) allora è in sospeso un riavvio e si attende la ripartenza del PC
                If Not errore AndAlso PendingFileRenameOperations IsNot Nothing Then
                    ' Any value at all, even an empty array, is treated as a pending reboot,
                    ' because only Nothing is tested.
                    errore = True
                End If

            Else
                ' La chiave non può essere aperta perché o è mancante o l'utente non ha diritti per aprirla
                errore = True
            End If
        End If
        ' A missing Session Manager key or no read rights also returns True. The caller then waits
        ' instead of going on.
        Return errore
    End Function

    ''' <summary>Esegue un controllo sulla chiave RebootPending della gerarchia Software\Microsoft\Windows\CurrentVersion\Component Based Servicing 
    ''' nel registro di sistema per capire se è sospeso un riavvio della macchina dovuto a qualche aggiornamento software in corso</summary>
    ''' <returns>Una variabile booleana con valore True se è in sospeso un riavvio oppure si verifica qualche errore, False in caso
    ''' contrario</returns>
    Public Function InstallazioneConnettoriRichiestaRiavvioComponentBasedServicingInSospeso() As Boolean

        Dim keyRegistryMachineSoftwareMicrosoftWindowsCurrentVersionComponentBasedServicingRebootPending As RegistryKey = Nothing
        Dim errore As Boolean = False

        Try
            ' Only the existence of the RebootPending key matters. None of its values are read,
            ' and the key is opened read-only.
            keyRegistryMachineSoftwareMicrosoftWindowsCurrentVersionComponentBasedServicingRebootPending = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LM_SOFTWARE_MICROSOFT_WINDOWS_CURRENTVERSION_COMPONENTBASEDSERVICING_REBOOTPENDING, False)
        Catch ex As Exception
            MsgBox(My.Resources.Resources.Errore_durante_il_controllo_delle_richieste_di_riavvio_in_sospeso + " " + My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, _
                    MsgBoxStyle.Critical, _
                    My.Resources.Resources.Attenzione _
            )
            errore = True
        End Try

        ' Unlike the Session Manager check, a missing key here means no reboot is pending and
        ' gives False.
        If Not errore AndAlso keyRegistryMachineSoftwareMicrosoftWindowsCurrentVersionComponentBasedServicingRebootPending IsNot Nothing Then
            errore = True
        End If

        ' True after an exception on the open, or when RebootPending exists. False otherwise.
        Return errore
    End Function

#End Region

    ''' <summary>Richiede e scrive una variabile di tipo Boolean che rappresenta il valore che indica se la libreria LanleRixGrafici debba visualizzare o meno
    ''' sullo schema grafico del sistema di backlog gli indicatori di conteggio dei pezzi nelle varie uscite di campo.</summary>
    ''' <value>Una variabile booleana con valore True se devono essere proiettati sullo schema gli indicatori di conteggio, False in caso contrario</value>
    ''' <returns>Una variabile booleana con valore True o False dipendentemente dal valore spostato sul registro di sistema</returns>
    Public Property GraficiBacklogMostraValori() As Boolean
        Get
            ' The display flag lives under the current user's hive, so each user keeps a separate
            ' setting. When the value is absent, the default passed here is returned.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_MostraValori, REGISTRY_VALUE_GRAFICI_BACKLOG_MostraValori_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            'Scrive il nuovo valore sulla macchina locale
            ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_MostraValori, value)
        End Set
    End Property

    ''' <summary>Richiede e scrive una variabile di tipo INT16 che indica l'offset in pixels della geometria del rettangolo di ombra che viene creata sotto i 
    ''' grafici di posizione quando questi vengono visualizzati sullo schema grafico del sistema di backlog.</summary>
    ''' <value>Una variabile INT16 che indica la distanza dell'offset</value>
    ''' <returns>Una variabile INT16 con il valore risultante dopo la scrittura o la lettura del valore nel registro di sistema</returns>
    Public Property GraficiBacklogShadowOffset() As Short
        Get
            ' The DWORD read from the registry is narrowed with CShort. A result outside -32768 to
            ' 32767 would make CShort throw OverflowException, so the bounds passed must keep it
            ' inside the Short range.
            Return CShort(LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_DEFAULT, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MAXVALUE))
        End Get
        Set(ByVal value As Short)
            'Scrive il nuovo valore sulla macchina locale
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>Restituisce il valore minimo ammissibile come distanza di offset dell'ombreggiatura (espressa in pixels) delle immagini nel contesto delle librerie LanleRixGrafici.</summary>
    ''' <value>Viene restituita una variabile Short che indica il valore minimo ammissibile per il valore della distanza di offset del rettangolo di ombra
    ''' in cui si alloggiano le immagini nel contesto delle librerie LanleRixGrafici. Nella sottochiave del registro ad essa legata, di questa impostazione,
    ''' se ci risulta il controllo del valore deve essere un controllo attivo, rimane infatti in carico alle librerie grafiche l'esecuzione del controllo
    ''' sul valore appena prima di assegnarlo.</value>
    ''' <returns>Una varibile Short rappresentante il valore minimo ammesso</returns>
    Public ReadOnly Property GraficiBacklogShadowOffset_MinValue() As Short
        Get
            ' This only exposes the bound. The doc comment above leaves checking the offset
            ' against it to the graphics libraries before they use it.
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MINVALUE
        End Get
    End Property

    ''' <summary>Restituisce il valore massimo ammissibile come distanza di offset dell'ombreggiatura (espressa in pixels) delle immagini nel contesto delle librerie LanleRixGrafici.</summary>
    ''' <value>Viene restituita una variabile Short che indica il valore massimo ammissibile per il valore della distanza di offset del rettangolo di ombra
    ''' in cui si alloggiano le immagini nel contesto delle librerie LanleRixGrafici. Nella sottochiave del registro ad essa legata, di questa impostazione,
    ''' se ci risulta il controllo del valore deve essere un controllo attivo, rimane infatti in carico alle librerie grafiche l'esecuzione del controllo
    ''' sul valore appena prima di assegnarlo.</value>
    ''' <returns>Una varibile Short rappresentante il valore massimo ammesso</returns>
    Public ReadOnly Property GraficiBacklogShadowOffset_MaxValue() As Short
        Get
            ' This is the upper counterpart of GraficiBacklogShadowOffset_MinValue. Both are
            ' passed to the read and the write of the offset, so changing one affects both paths.
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowOffset_MAXVALUE
        End Get
    End Property

End Class

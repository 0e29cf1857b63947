' Keeps two lists in the registry, both opened through
' LanleRix.Registry.ChiaviRegistro.ChiaveLocalMachineSoftware32Bit at the paths in the
' REGISTRY_KEY_LM_ constants. In the ScriptShares key, each value name is a share. In the
' DataShares key, each value holds a multi-string list of site strings that SitoAggiornamento
' parses. Each registry method opens the keys it needs, copies what it reads into locals, writes
' back with at most one SetValue, closes the keys and returns a ReturnGestioneScriptShare or
' ReturnGestioneSiti code. No state carries over between calls except the registry, so the methods
' can be called in any order. The class inherits MarshalByRefObject, so remoting clients call it
' by reference; small string and path helpers follow.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports System.Net.Sockets
Imports LanleRix.SistemaOperativo
Imports System.Math
Imports System.Security
Imports System.Security.Cryptography
Imports LanleRix.Drives

Namespace LanleRixCon.MetodiRemoti
    Partial Public Class Metodi
        Inherits MarshalByRefObject

#Region "DICHIARAZIONI Funzioni e nomi chiave di registro che vengono utilizzati in più funzioni"

#End Region

#Region "FUNZIONI E METODI Gestione Chiavi di Registro: Script Shares"

        ''' <summary>
        ''' Adds StringaShare as a value name under ScriptShares, creating that key under the
        ''' connectors key if needed. The result says which stage failed, or whether the share was
        ''' already there.
        ''' </summary>
        Public Function AggiungiScriptShare(ByVal StringaShare As String) As ReturnGestioneScriptShare

            Dim ChiaveRegistroLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaConnettori As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaScriptShare As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine

            Dim ErroreGenerico As Boolean = False

            Dim IndiceChiave As Integer
            Dim StringaShareEsistente As String = ""
            Dim ShareGiaPresente As Boolean = False

            Dim EsitoScrittura As ReturnGestioneScriptShare

            Dim AccessoRegistro As New LanleRix.Registry.ChiaviRegistro

            Try
                ' The connectors key is opened writable because it is the parent used by
                ' CreateSubKey below. OpenSubKey returns Nothing for a missing key, which is not
                ' an exception, so only a thrown error gives LETTURA_CHIAVE_CONNETTORE_FALLITA.
                ChiaveStrutturaConnettori = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
            Catch ex As Exception
                ErroreGenerico = True
                Dim DescrizioneErrore As String = ex.Message
            End Try

            If Not ErroreGenerico Then

                Try
                    ChiaveStrutturaScriptShare = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_ScriptShares, True)
                Catch ex As Exception
                    ErroreGenerico = True
                    Dim DescrizioneErrore As String = ex.Message
                End Try

                If Not ErroreGenerico Then

                    ' A missing ScriptShares key is created on demand. If the connectors key was
                    ' also missing, the CreateSubKey call on Nothing throws, and the result is
                    ' CREAZIONE_CHIAVE_SCRIPTSHARES_FALLITA.
                    If ChiaveStrutturaScriptShare Is Nothing Then
                        Try
                            ChiaveStrutturaScriptShare = ChiaveStrutturaConnettori.CreateSubKey("ScriptShares")
                        Catch ex As Exception
                            ErroreGenerico = True
                            Dim DescrizioneErrore As String = ex.Message
                        End Try
                    End If

                    If Not ErroreGenerico Then

                        IndiceChiave = 0

                        ShareGiaPresente = False

                        Try
                            ' GetValueNames(IndiceChiave) reads the whole name array and then
                            ' indexes it. On a key with no values this throws
                            ' IndexOutOfRangeException, so the scan below is skipped and the share
                            ' is treated as new.
                            StringaShareEsistente = ChiaveStrutturaScriptShare.GetValueNames(IndiceChiave).ToString
                        Catch ex As Exception
                            ErroreGenerico = True
                        End Try

                        If Not ErroreGenerico Then

                            ' The scan stops when the index passes the last name and the indexing
                            ' throws. Names are compared trimmed and upper-cased, so "
                            ' \\Srv\Scripts" and "\\SRV\scripts" count as the same share.
                            Do While (StringaShareEsistente IsNot Nothing) And (ErroreGenerico = False)

                                If UCase(Trim(StringaShareEsistente)) = UCase(Trim(StringaShare)) Then
                                    ShareGiaPresente = True
                                End If

                                IndiceChiave = IndiceChiave + 1
                                Try
                                    StringaShareEsistente = ChiaveStrutturaScriptShare.GetValueNames(IndiceChiave).ToString
                                Catch ex As Exception
                                    ErroreGenerico = True
                                End Try

                            Loop

                        End If

                        ' The scan normally ends by setting the error flag, so it is cleared here.
                        ' Without this reset, a successful SetValue would still be reported as
                        ' CREAZIONE_VALORE_SCRIPTSHARE_FALLITO.
                        ErroreGenerico = False

                        If Not ShareGiaPresente Then   'DataShare da aggiungere non presente 

                            Try
                                ' The share is stored as the value name with empty data;
                                ' LeggiScriptShare returns only names. The name is written exactly
                                ' as passed, without the trimming used by the duplicate check.
                                ChiaveStrutturaScriptShare.SetValue(StringaShare, "")
                            Catch ex As Exception
                                ErroreGenerico = True
                            End Try

                            If ErroreGenerico Then
                                EsitoScrittura = ReturnGestioneScriptShare.CREAZIONE_VALORE_SCRIPTSHARE_FALLITO
                            Else
                                EsitoScrittura = ReturnGestioneScriptShare.CREAZIONE_VALORE_SCRIPTSHARE_ESEGUITO
                            End If

                        Else
                            EsitoScrittura = ReturnGestioneScriptShare.VALORE_SCRIPTSHARE_GIA_PRESENTE
                        End If

                    Else
                        EsitoScrittura = ReturnGestioneScriptShare.CREAZIONE_CHIAVE_SCRIPTSHARES_FALLITA
                    End If

                Else
                    EsitoScrittura = ReturnGestioneScriptShare.LETTURA_CHIAVE_SCRIPTSHARES_FALLITA
                End If

            Else
                EsitoScrittura = ReturnGestioneScriptShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
            End If

            ' Every branch reaches this single exit, so both handles are closed whatever the
            ' result.
            If ChiaveStrutturaScriptShare IsNot Nothing Then ChiaveStrutturaScriptShare.Close()
            If ChiaveStrutturaConnettori IsNot Nothing Then ChiaveStrutturaConnettori.Close()
            Return EsitoScrittura

        End Function

        ''' <summary>
        ''' Returns the value name at zero-based index PosizioneShare through ShareScript. Calling
        ''' with 0, 1, 2 and so on until the result is LETTURA_VALORE_SCRIPTSHARE_FALLITO lists
        ''' every share in GetValueNames order.
        ''' </summary>
        Public Function LeggiScriptShare(ByVal PosizioneShare As Integer, ByRef ShareScript As String) As ReturnGestioneScriptShare

            Dim ChiaveRegistroLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaConnettori As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaScriptShare As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine

            Dim ErroreGenerico As Boolean

            Dim EsitoScrittura As ReturnGestioneScriptShare

            Dim AccessoRegistro As New LanleRix.Registry.ChiaviRegistro

            Try

                ' Opened read-only, and nothing is created here, unlike AggiungiScriptShare.
                ChiaveStrutturaConnettori = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)

            Catch ex As Exception
                ErroreGenerico = True
                Dim DescrizioneErrore As String = ex.Message
            End Try

            If Not ErroreGenerico Then

                Try

                    ChiaveStrutturaScriptShare = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_ScriptShares, False)

                Catch ex As Exception
                    ErroreGenerico = True
                    Dim DescrizioneErrore As String = ex.Message

                End Try

                If Not ErroreGenerico Then

                    Try

                        ' A missing ScriptShares key, where GetValueNames runs on Nothing, and an
                        ' index outside 0 to count-1 both throw. Both end with an empty
                        ' ShareScript and LETTURA_VALORE_SCRIPTSHARE_FALLITO.
                        ShareScript = ChiaveStrutturaScriptShare.GetValueNames(PosizioneShare).ToString

                    Catch ex As Exception
                        ErroreGenerico = True
                        ShareScript = ""
                    End Try

                    If Not ErroreGenerico Then
                        EsitoScrittura = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO
                    Else
                        EsitoScrittura = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_FALLITO
                    End If


                Else
                    EsitoScrittura = ReturnGestioneScriptShare.LETTURA_CHIAVE_SCRIPTSHARES_FALLITA
                End If

            Else
                EsitoScrittura = ReturnGestioneScriptShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
            End If


            If ChiaveStrutturaScriptShare IsNot Nothing Then ChiaveStrutturaScriptShare.Close()
            If ChiaveStrutturaConnettori IsNot Nothing Then ChiaveStrutturaConnettori.Close()
            Return EsitoScrittura

        End Function

#End Region

#Region "FUNZIONI E METODI Gestione Chiavi di Registro: Data Shares"

        ''' <summary>
        ''' Removes from the multi-string value StringaShare the site whose ChiaveStringa equals
        ''' that of VecchioSito. The remaining strings keep their order. The value stays in place
        ''' even when it becomes empty.
        ''' </summary>
        Public Function EliminaSito(ByVal StringaShare As String, ByVal VecchioSito As SitoAggiornamento) As ReturnGestioneSiti

            Dim ChiaveRegistroLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaDataShare As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine

            Dim ErroreGenerico As Boolean = False
            Dim ErroreDurantePrescansione As Boolean = False

            Dim CopiaVecchiSiti As String() = Nothing  'Array di appoggio 
            Dim NuovoVettoreSiti As String() = Nothing
            Dim SitoModificato As SitoAggiornamento
            Dim IndiceChiave As Integer
            Dim IndiceSito As Integer

            Dim SitoTrovato As Boolean
            Dim PosizioneSito As Integer

            Dim EsitoScrittura As ReturnGestioneSiti

            Dim AccessoRegistro As New LanleRix.Registry.ChiaviRegistro

            Try

                ChiaveStrutturaDataShare = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)

            Catch ex As Exception
                ErroreGenerico = True
                Dim DescrizioneErrore As String = ex.Message
            End Try

            If Not ErroreGenerico Then

                IndiceChiave = 0
                SitoTrovato = False
                PosizioneSito = 0

                Try
                    ' GetValue returns the Nothing default when the value is absent. If the
                    ' DataShares key itself is missing, the call on Nothing throws. Both cases end
                    ' in CHIAVE_DATASHARE_NON_TROVATA through the check below.
                    CopiaVecchiSiti = ChiaveStrutturaDataShare.GetValue(StringaShare, CopiaVecchiSiti)
                Catch ex As Exception
                    ErroreGenerico = True
                End Try

                'Eseguita la copia da registro a variabile il codice è separato 
                'in due blocchi a seconda del risultato ottenuto        

                If (Not ErroreGenerico = True) And (CopiaVecchiSiti IsNot Nothing) Then   'Si sono dei siti presenti

                    'Viene fatta qui una pre-scansione per individuare la posizione del sito da eliminare

                    For IndiceSito = 0 To CopiaVecchiSiti.Length - 1  'Per ognuno degli elementi ora stringhe
                        ' Each stored string is rebuilt as a SitoAggiornamento, and only
                        ' ChiaveStringa is compared. There is no early exit, so if several strings
                        ' share the key, the last one's position is removed.
                        SitoModificato = New SitoAggiornamento(CopiaVecchiSiti(IndiceSito))
                        If VecchioSito.ChiaveStringa = SitoModificato.ChiaveStringa Then
                            SitoTrovato = True
                            PosizioneSito = IndiceSito
                        End If
                    Next

                    If SitoTrovato Then

                        ' An upper bound of Length-2 gives one slot fewer. Example: ["A","B","C"]
                        ' with the match at 1 gives a two-slot array filled as ["A","C"], skipping
                        ' index 1 while IndiceSito packs the rest.
                        ReDim NuovoVettoreSiti(CopiaVecchiSiti.Length - 2)
                        IndiceSito = 0

                        For IndiceChiave = 0 To CopiaVecchiSiti.Length - 1
                            If Not IndiceChiave = PosizioneSito Then
                                NuovoVettoreSiti(IndiceSito) = CopiaVecchiSiti(IndiceChiave)
                                IndiceSito += 1
                            End If
                        Next

                        Try
                            ' A String() is written back as a multi-string. Removing the only site
                            ' writes an empty list under the same name.
                            ChiaveStrutturaDataShare.SetValue(StringaShare, NuovoVettoreSiti)
                        Catch ex As Exception
                            ErroreDurantePrescansione = True
                        End Try

                        If Not ErroreDurantePrescansione Then
                            EsitoScrittura = ReturnGestioneSiti.ELIMINAZIONE_SITO_ESEGUITA
                        Else
                            EsitoScrittura = ReturnGestioneSiti.ELIMINAZIONE_SITO_FALLITA
                        End If

                    Else
                        EsitoScrittura = ReturnGestioneSiti.SITO_NON_TROVATO
                    End If

                Else
                    EsitoScrittura = ReturnGestioneSiti.CHIAVE_DATASHARE_NON_TROVATA
                End If

            Else
                EsitoScrittura = ReturnGestioneSiti.LETTURA_CHIAVE_DATASHARES_FALLITA
            End If

            If ChiaveStrutturaDataShare IsNot Nothing Then ChiaveStrutturaDataShare.Close()
            Return EsitoScrittura

        End Function

        ''' <summary>
        ''' Reads one site of share StringaShare into the ByRef Sito. The caller's position is
        ''' offset by one before indexing.
        ''' </summary>
        Public Function LeggiSito(ByVal StringaShare As String, ByVal PosizioneSito As Integer, ByRef Sito As SitoAggiornamento) As ReturnGestioneSiti

            Dim ChiaveRegistroLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaDataShare As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine

            Dim SitoLetto As SitoAggiornamento
            Dim CopiaVettoreSiti As String()
            Dim ErroreGenerico As Boolean

            Dim EsitoLettura As ReturnGestioneSiti
            Dim AccessoRegistro As New LanleRix.Registry.ChiaviRegistro

            Try

                ChiaveStrutturaDataShare = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, False)

            Catch ex As Exception
                ErroreGenerico = True
                Dim DescrizioneErrore As String = ex.Message
            End Try

            If Not ErroreGenerico Then

                Try
                    ' A missing DataShares key throws here, giving SITO_NON_TROVATO. A missing
                    ' value returns Nothing, which makes the indexing below throw instead.
                    CopiaVettoreSiti = ChiaveStrutturaDataShare.GetValue(StringaShare)
                Catch ex As Exception
                    ErroreGenerico = True
                End Try

                If Not ErroreGenerico Then

                    Try
                        ' Index is PosizioneSito + 1. Example: PosizioneSito 0 parses the second
                        ' string of the array, and PosizioneSito 2 on a three-string array is out
                        ' of range and fails.
                        SitoLetto = New SitoAggiornamento(CopiaVettoreSiti(PosizioneSito + 1))
                    Catch ex As Exception
                        ErroreGenerico = True
                    End Try

                    ' On failure the caller receives a default SitoAggiornamento, so Sito is never
                    ' left half-built.
                    If ErroreGenerico Then
                        SitoLetto = New SitoAggiornamento
                        EsitoLettura = ReturnGestioneSiti.LETTURA_SITO_FALLITA
                    Else
                        EsitoLettura = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA
                    End If

                    ' Sito is assigned only on this branch. After the two outer failures it keeps
                    ' whatever the caller passed in.
                    Sito = SitoLetto

                Else
                    EsitoLettura = ReturnGestioneSiti.SITO_NON_TROVATO
                End If

            Else
                EsitoLettura = ReturnGestioneSiti.LETTURA_CHIAVE_DATASHARES_FALLITA
            End If

            If ChiaveStrutturaDataShare IsNot Nothing Then ChiaveStrutturaDataShare.Close()
            Return EsitoLettura

        End Function

        ''' <summary>
        ''' Inserts NuovoSito into the list of the share whose name matches StringaShare, trimmed
        ''' and case-insensitive, keeping the list sorted. The insert is refused if any share
        ''' already holds a site with the same ChiaveStringa.
        ''' </summary>
        Public Function AggiungiSito(ByVal StringaShare As String, ByVal NuovoSito As SitoAggiornamento) As ReturnGestioneSiti

            Dim ChiaveRegistroLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaDataShare As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine

            Dim ErroreGenerico As Boolean = False
            Dim ErroreDurantePrescansione As Boolean = False

            Dim NuovoVettoreSiti As String() = Nothing
            Dim IndiceChiave As Integer
            Dim IndiceSito As Integer

            Dim EsitoScrittura As ReturnGestioneSiti
            Dim AccessoRegistro As New LanleRix.Registry.ChiaviRegistro

            Dim NomeChiaveExist As String = ""
            Dim NomeChiaveExistOnTarget As Boolean = False
            Dim CopiaValoreSiti As String() = Nothing  'Array di appoggio per valori DataSahre Esistente
            Dim SitoGiaInserito As Boolean = False
            Dim NomeChiaveTarget As String = StringaShare
            Dim CopiaValoreSitiAppoggio As String() = Nothing  'Array di appoggio per inserimento nuovoi siti
            Dim CopiaSitoAppoggio As SitoAggiornamento
            Dim ValoreDuplicatiServerConflicts As New SortedList

            Try

                ChiaveStrutturaDataShare = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)

            Catch ex As Exception
                ErroreGenerico = True
                Dim DescrizioneErrore As String = ex.Message
            End Try

            If Not ErroreGenerico Then

                IndiceChiave = 0
                SitoGiaInserito = False

                Try
                    ' The first name and its data are read together. An empty DataShares key, or a
                    ' missing one, throws here and gives LETTURA_VALORE_DATASHARE_FALLITO. The
                    ' previous array is passed as the GetValue default.
                    NomeChiaveExist = ChiaveStrutturaDataShare.GetValueNames(IndiceChiave).ToString
                    CopiaValoreSiti = ChiaveStrutturaDataShare.GetValue(NomeChiaveExist, CopiaValoreSiti)
                Catch ex As Exception
                    ErroreGenerico = True
                End Try

                If Not ErroreGenerico Then

                    ' The loop walks every value under DataShares. It ends when a name index or
                    ' value read throws, which normally happens just past the last name.
                    Do While (NomeChiaveExist IsNot Nothing) And (ErroreGenerico = False)

                        ' The matching share's array and its stored spelling are kept, so the
                        ' write goes to the existing value name rather than to a differently cased
                        ' copy.
                        If UCase(Trim(NomeChiaveExist)) = UCase(Trim(StringaShare)) Then
                            NomeChiaveExistOnTarget = True
                            CopiaValoreSitiAppoggio = CopiaValoreSiti
                            NomeChiaveTarget = NomeChiaveExist
                        End If

                        ' This runs for every share, not only the target, so a ChiaveStringa
                        ' present anywhere blocks the insert.
                        For IndiceSito = 0 To CopiaValoreSiti.Length - 1
                            CopiaSitoAppoggio = New SitoAggiornamento(CopiaValoreSiti(IndiceSito))
                            If NuovoSito.ChiaveStringa = CopiaSitoAppoggio.ChiaveStringa Then
                                SitoGiaInserito = True
                            End If
                        Next

                        IndiceChiave = IndiceChiave + 1
                        Try
                            NomeChiaveExist = ChiaveStrutturaDataShare.GetValueNames(IndiceChiave).ToString
                            CopiaValoreSiti = ChiaveStrutturaDataShare.GetValue(NomeChiaveExist, CopiaValoreSiti)
                        Catch ex As Exception
                            ErroreGenerico = True
                        End Try

                    Loop


                    ' A duplicate is checked before the target. A site already present elsewhere
                    ' gives SITO_GIA_PRESENTE even when StringaShare does not exist.
                    If Not SitoGiaInserito Then

                        If NomeChiaveExistOnTarget Then

                            ' The upper bound of Length gives one extra slot for the new site.
                            ReDim NuovoVettoreSiti(CopiaValoreSitiAppoggio.Length)

                            For IndiceChiave = 0 To CopiaValoreSitiAppoggio.Length - 1
                                ' SortedList keys are the strings themselves, so adding sorts
                                ' them. Add throws ArgumentException on an equal key, for example
                                ' two identical stored strings, and no Try surrounds it, so that
                                ' error reaches the caller.
                                ValoreDuplicatiServerConflicts.Add(CopiaValoreSitiAppoggio(IndiceChiave), CopiaValoreSitiAppoggio(IndiceChiave))
                            Next

                            ValoreDuplicatiServerConflicts.Add(NuovoSito.ToString, NuovoSito.ToString)

                            For IndiceChiave = 0 To CopiaValoreSitiAppoggio.Length
                                ' GetByIndex returns values in key order. Example: stored
                                ' ["b","d"] plus new "c" is written as ["b","c","d"].
                                NuovoVettoreSiti(IndiceChiave) = ValoreDuplicatiServerConflicts.GetByIndex(IndiceChiave)
                            Next

                            Try
                                ChiaveStrutturaDataShare.SetValue(NomeChiaveTarget, NuovoVettoreSiti)
                            Catch ex As Exception
                                ErroreDurantePrescansione = True
                            End Try

                            If Not ErroreDurantePrescansione Then
                                EsitoScrittura = ReturnGestioneSiti.CREAZIONE_SITO_ESEGUITA
                            Else
                                EsitoScrittura = ReturnGestioneSiti.CREAZIONE_SITO_FALLITA
                            End If

                        Else
                            EsitoScrittura = ReturnGestioneSiti.CHIAVE_DATASHARE_NON_TROVATA
                        End If

                    Else
                        EsitoScrittura = ReturnGestioneSiti.SITO_GIA_PRESENTE
                    End If

                Else
                    EsitoScrittura = ReturnGestioneSiti.LETTURA_VALORE_DATASHARE_FALLITO
                End If

            Else
                EsitoScrittura = ReturnGestioneSiti.LETTURA_CHIAVE_DATASHARES_FALLITA
            End If

            If ChiaveStrutturaDataShare IsNot Nothing Then ChiaveStrutturaDataShare.Close()
            Return EsitoScrittura

        End Function

        ''' <summary>
        ''' Replaces the site matching VecchioSito in share StringaShare with NuovoSito, then
        ''' re-sorts that share's list. It refuses when another site in any share already carries
        ''' NuovoSito's ChiaveStringa.
        ''' </summary>
        Public Function ModificaSito(ByVal StringaShare As String, ByVal VecchioSito As SitoAggiornamento, ByVal NuovoSito As SitoAggiornamento) As ReturnGestioneSiti

            Dim ChiaveRegistroLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim ChiaveStrutturaDataShare As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine

            Dim ErroreGenerico As Boolean = False
            Dim ErroreDurantePrescansione As Boolean = False

            Dim IndiceChiave As Integer
            Dim IndiceSito As Integer

            Dim SitoTrovato As Boolean
            Dim PosizioneSito As Integer
            Dim SitoGiaInserito As Boolean
            Dim PosizioneSitoGiaInserito As Integer
            Dim StringaShareGiaInserita As String = ""

            Dim EsitoScrittura As ReturnGestioneSiti
            Dim AccessoRegistro As New LanleRix.Registry.ChiaviRegistro

            Dim NomeChiaveExist As String = ""
            Dim NomeChiaveExistOnTarget As Boolean = False
            Dim CopiaValoreSiti As String() = Nothing  'Array di appoggio per valori DataSahre Esistente
            Dim CopiaValoreSitiAppoggio As String() = Nothing  'Array di appoggio per inserimento nuovoi siti
            Dim CopiaSitoAppoggio As SitoAggiornamento
            Dim ValoreDuplicatiServerConflicts As New SortedList


            Try

                ChiaveStrutturaDataShare = AccessoRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)

            Catch ex As Exception
                ErroreGenerico = True
                Dim DescrizioneErrore As String = ex.Message
            End Try

            If Not ErroreGenerico Then

                IndiceChiave = 0
                SitoTrovato = False
                SitoGiaInserito = False
                PosizioneSito = 0
                Try
                    NomeChiaveExist = ChiaveStrutturaDataShare.GetValueNames(IndiceChiave).ToString
                    CopiaValoreSiti = ChiaveStrutturaDataShare.GetValue(NomeChiaveExist, CopiaValoreSiti)
                Catch ex As Exception
                    ErroreGenerico = True
                End Try

                If Not ErroreGenerico Then

                    Do While (NomeChiaveExist IsNot Nothing) And (ErroreGenerico = False)

                        ' When the share matches, StringaShare is replaced by the stored name, so
                        ' the later SetValue targets the existing value. The old site's last
                        ' matching position in this share is also recorded.
                        If UCase(Trim(NomeChiaveExist)) = UCase(Trim(StringaShare)) Then
                            NomeChiaveExistOnTarget = True
                            CopiaValoreSitiAppoggio = CopiaValoreSiti
                            StringaShare = NomeChiaveExist

                            For IndiceSito = 0 To CopiaValoreSiti.Length - 1
                                CopiaSitoAppoggio = New SitoAggiornamento(CopiaValoreSiti(IndiceSito))
                                If VecchioSito.ChiaveStringa = CopiaSitoAppoggio.ChiaveStringa Then
                                    SitoTrovato = True
                                    PosizioneSito = IndiceSito
                                End If
                            Next

                        End If

                        ' Every share is searched for NuovoSito's key. The position and share of
                        ' the last match are kept for the equal-key test in the second block.
                        For IndiceSito = 0 To CopiaValoreSiti.Length - 1
                            CopiaSitoAppoggio = New SitoAggiornamento(CopiaValoreSiti(IndiceSito))
                            If NuovoSito.ChiaveStringa = CopiaSitoAppoggio.ChiaveStringa Then
                                SitoGiaInserito = True
                                PosizioneSitoGiaInserito = IndiceSito
                                StringaShareGiaInserita = NomeChiaveExist
                            End If
                        Next

                        IndiceChiave = IndiceChiave + 1
                        Try
                            NomeChiaveExist = ChiaveStrutturaDataShare.GetValueNames(IndiceChiave).ToString
                            CopiaValoreSiti = ChiaveStrutturaDataShare.GetValue(NomeChiaveExist, CopiaValoreSiti)
                        Catch ex As Exception
                            ErroreGenerico = True
                        End Try

                    Loop

                    'PRIMO BLOCCO: se non c'è un nuovo sito equivalente già presente procede con modifica

                    If Not SitoGiaInserito Then

                        ' With no clash on the new key, the outcome is
                        ' CHIAVE_DATASHARE_NON_TROVATA when the share is missing and
                        ' SITO_NON_TROVATO when the old site is missing. Otherwise the string is
                        ' replaced and the list rewritten.
                        If NomeChiaveExistOnTarget Then

                            If SitoTrovato Then

                                ' The slot is overwritten and then the whole array is re-sorted
                                ' through the SortedList, with the same length. Example:
                                ' ["a","m","x"], replacing "m" with "z", is written as
                                ' ["a","x","z"]. Equal strings make Add throw, as in AggiungiSito.
                                CopiaValoreSitiAppoggio(PosizioneSito) = NuovoSito.ToString

                                For IndiceChiave = 0 To CopiaValoreSitiAppoggio.Length - 1
                                    ValoreDuplicatiServerConflicts.Add(CopiaValoreSitiAppoggio(IndiceChiave), CopiaValoreSitiAppoggio(IndiceChiave))
                                Next

                                For IndiceChiave = 0 To CopiaValoreSitiAppoggio.Length - 1
                                    CopiaValoreSitiAppoggio(IndiceChiave) = ValoreDuplicatiServerConflicts.GetByIndex(IndiceChiave)
                                Next

                                Try
                                    ChiaveStrutturaDataShare.SetValue(StringaShare, CopiaValoreSitiAppoggio)
                                Catch ex As Exception
                                    ErroreDurantePrescansione = True
                                End Try

                                If Not ErroreDurantePrescansione Then
                                    EsitoScrittura = ReturnGestioneSiti.MODIFICA_SITO_ESEGUITA
                                Else
                                    EsitoScrittura = ReturnGestioneSiti.MODIFICA_SITO_FALLITA
                                End If

                            Else
                                EsitoScrittura = ReturnGestioneSiti.SITO_NON_TROVATO
                            End If


                        Else
                            EsitoScrittura = ReturnGestioneSiti.CHIAVE_DATASHARE_NON_TROVATA
                        End If

                        'SECONDO BLOCCO if: sito equivalente gia' presente viene comunque eseguita la modifica per mantenere allineato server e SoureReplicationHistory 

                    ElseIf NomeChiaveExistOnTarget And SitoTrovato And UCase(Trim(StringaShareGiaInserita)) = UCase(Trim(StringaShare)) And PosizioneSitoGiaInserito = PosizioneSito Then

                        ' This runs when NuovoSito's key already exists but its last occurrence is
                        ' the very slot being edited, in the same share at the same position. That
                        ' happens when only fields outside ChiaveStringa change. If the key also
                        ' appears later in another share, the recorded match differs and the
                        ' result is SITO_GIA_PRESENTE.
                        CopiaValoreSitiAppoggio(PosizioneSito) = NuovoSito.ToString

                        For IndiceChiave = 0 To CopiaValoreSitiAppoggio.Length - 1
                            ValoreDuplicatiServerConflicts.Add(CopiaValoreSitiAppoggio(IndiceChiave), CopiaValoreSitiAppoggio(IndiceChiave))
                        Next

                        For IndiceChiave = 0 To CopiaValoreSitiAppoggio.Length - 1
                            CopiaValoreSitiAppoggio(IndiceChiave) = ValoreDuplicatiServerConflicts.GetByIndex(IndiceChiave)
                        Next

                        Try
                            ChiaveStrutturaDataShare.SetValue(StringaShare, CopiaValoreSitiAppoggio)
                        Catch ex As Exception
                            ErroreDurantePrescansione = True
                        End Try

                        If Not ErroreDurantePrescansione Then
                            EsitoScrittura = ReturnGestioneSiti.MODIFICA_SITO_ESEGUITA
                        Else
                            EsitoScrittura = ReturnGestioneSiti.MODIFICA_SITO_FALLITA
                        End If

                    Else
                        ' The new key belongs to a different site, so nothing is written.
                        EsitoScrittura = ReturnGestioneSiti.SITO_GIA_PRESENTE
                    End If

                Else
                    EsitoScrittura = ReturnGestioneSiti.LETTURA_VALORE_DATASHARE_FALLITO
                End If

            Else
                EsitoScrittura = ReturnGestioneSiti.LETTURA_CHIAVE_DATASHARES_FALLITA
            End If


            If ChiaveStrutturaDataShare IsNot Nothing Then ChiaveStrutturaDataShare.Close()
            Return EsitoScrittura

        End Function

        ''' <summary>
        ''' Returns the characters before the first occurrence of a one-character Separatore.
        ''' Example: ("abc=def", "=") gives "abc". With no separator, or a longer Separatore that a
        ''' single character never equals, the whole string is returned. An empty string gives "".
        ''' </summary>
        Public Function PrimaDelSeparatore(ByVal Stringa As String, ByVal Separatore As String) As String
            Dim SubStringa As String
            Dim NCaratteri As Integer
            NCaratteri = 1
            SubStringa = ""
            Do While Mid(Stringa, NCaratteri, 1) <> Separatore And NCaratteri <= Len(Stringa)
                SubStringa = SubStringa + Mid(Stringa, NCaratteri, 1)
                NCaratteri = NCaratteri + 1
            Loop
            Return SubStringa
        End Function

        ''' <summary>
        ''' Returns the text after the first separator. The scan stops at the separator or at the
        ''' last character. Example: "abc=def" stops at 4 and returns Mid(s, 5, 3) = "def". "abcd"
        ''' and "abc=" both return "". An empty string makes the length argument -1, and Mid throws
        ''' ArgumentException.
        ''' </summary>
        Public Function DopoDelSeparatore(ByVal Stringa As String, ByVal Separatore As String) As String
            Dim SubStringa As String
            Dim NCaratteri As Integer
            NCaratteri = 1
            Do While Mid(Stringa, NCaratteri, 1) <> Separatore And NCaratteri < Len(Stringa)
                NCaratteri = NCaratteri + 1
            Loop
            SubStringa = Mid(Stringa, NCaratteri + 1, Len(Stringa) - NCaratteri)
            Return SubStringa
        End Function

        ''' <summary>
        ''' Removes only the space character, so " a b " gives "ab". Tabs and other whitespace stay.
        ''' </summary>
        Public Function TogliSpaziStringa(Stringa As String) As String
            Dim StringaNew As String = ""
            For I = 1 To Len(Stringa)
                If Not Mid(Stringa, I, 1) = " " Then 'Elimina spazi
                    StringaNew = StringaNew & Mid(Stringa, I, 1)
                End If
            Next
            Return StringaNew
        End Function

        ''' <summary>
        ''' Read-only access to DescrizioneErroreMetodo. The DescrizioneErrore locals in the methods
        ''' above are separate variables, not this field.
        ''' </summary>
        Public ReadOnly Property ErroreMetodoDescrizione() As String
            Get
                Return DescrizioneErroreMetodo
            End Get
        End Property

        ''' <summary>
        ''' Collects characters from the end back to the last backslash, giving the file part.
        ''' "C:\dir\file.txt" gives "file.txt", a trailing backslash gives "", and a string with no
        ''' backslash is returned whole. Forward slashes are not treated as separators.
        ''' </summary>
        Public Function NomeFile(ByVal StringaPathFile As String) As String
            Dim I As Integer
            Dim nf As String
            nf = ""
            I = Len(StringaPathFile)
            Do While (I > 0 AndAlso Mid(StringaPathFile, I, 1) <> "\")

                nf = Mid(StringaPathFile, I, 1) + nf
                I = I - 1
            Loop
            NomeFile = nf
        End Function

        Public Function PathFile(ByVal StringaPathFile As String) As String
            Dim I As Integer
            I = Len(StringaPathFile)
            Do While (I > 0 AndAlso Mid(StringaPathFile, I, 1) <> "\")
                I = I - 1
            Loop
            PathFile = Left(StringaPathFile, I)
        End Function

#End Region

    End Class

End Namespace

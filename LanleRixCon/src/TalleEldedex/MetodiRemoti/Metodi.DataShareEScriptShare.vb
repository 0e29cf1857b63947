Imports System.Runtime.InteropServices
Imports Pulsar.Types
Imports LIN = LanleRix_in
Imports LOUT = LanleRix_out
Imports TalleEldedex.ServerJournaling

Imports Microsoft.Win32
Imports TalleEldedex.GestioneClients
Imports System.IO.Path
Imports System.ServiceProcess
Imports TalleEldedex.Types
Imports TalleEldedex.Sottosistemi

Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject
#Region " Modifica Data Share 2.0 "

    ''' <summary>
    ''' Server: Metodo per la modifica della data share come prima soluzione di configurazione dinamica del server OPC
    ''' </summary>
    ''' <param name="StringaShareOld"></param>
    ''' <param name="StringaShareNew"></param>
    ''' <param name="SwDefaultShare">Ritorna un valore booleano che indica se la data share di default è stata modificata o meno</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ModificaDataShare20(ByVal StringaShareOld As String, ByVal StringaShareNew As String, ByRef SwDefaultShare As Boolean) As ReturnGestioneDataShare
        ' Renames a data share. The multi-string data of the old value moves to the new name. The
        ' default pointer follows when it named the old share or when this is the only share. The
        ' steps run in order: read data, delete old, update default, write new. A failure after
        ' the delete leaves the old name gone.
        Dim RegKey_TalleEldedex As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_DataShares As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_Value As RegistryKey = Registry.LocalMachine
        Dim SwErrore As Boolean = False
        Dim SwErroreCancellazioneValore As Boolean = False
        Dim IndexShares As Integer
        Dim ShareDati As String = ""
        Dim SwShareNew As Boolean = False, SwShareOld As Boolean = False
        Dim SwFineElenco As Boolean = False, SwErroreDefault As Boolean = False


        Dim StringaShareData() As String
        Dim StringaShareVuota(0) As String
        Dim StringaDefaultShare As String = ""

        Dim oChiaveRegistro As New LanleRix.Registry.ChiaviRegistro

        'APRE LA CHIAVE DI REGISTRO ROOT DEL SERVER OPC
        Try
            RegKey_TalleEldedex = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End Try

        'Apre la chiave DATA SHARES
        Try
            RegKey_TalleEldedex_DataShares = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                        (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
        End Try
        Try

        ' Only the DataShares key is checked for Nothing. A missing root key makes the default
        ' read fall back to "" and any later default update report failure.
        If RegKey_TalleEldedex_DataShares Is Nothing Then
            Return ReturnGestioneDataShare.CHIAVE_DATASHARES_NON_PRESENTE
        End If

        Try
            StringaDefaultShare = CStr(RegKey_TalleEldedex.GetValue(REGISTRY_VALUE_DefaultDataShare))
        Catch ex As Exception
            StringaDefaultShare = ""
        End Try


        'LEGGE TUTTE LE DATA SHARES PRESENTI

        IndexShares = 0
        SwShareNew = False
        SwShareOld = False
        Try
            ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(IndexShares).ToString
        Catch ex As Exception
            SwErrore = True
            SwFineElenco = TypeOf ex Is IndexOutOfRangeException
        End Try

        ' The scan ends when the index passes the last value name and the array access throws. So
        ' SwErrore is always True after the loop, and it marks the end of the list as much as a
        ' failure. Names are compared trimmed and case-insensitively, and GetValueNames is re-read
        ' on every pass.
        Do While (ShareDati IsNot Nothing And SwErrore = False)
            If UCase(Trim(ShareDati)) = UCase(Trim(StringaShareOld)) Then
                SwShareOld = True
            End If
            If UCase(Trim(ShareDati)) = UCase(Trim(StringaShareNew)) Then
                SwShareNew = True
            End If
            IndexShares = IndexShares + 1
            Try
                ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(IndexShares).ToString
            Catch ex As Exception
                SwErrore = True
                SwFineElenco = TypeOf ex Is IndexOutOfRangeException
            End Try
        Loop

        ' IndexShares = 1 at the end of the scan means the key held exactly one value, so renaming
        ' it also renames the default. SwDefaultShare is only ever set to True here. Otherwise the
        ' caller's value is kept, and a True passed in also forces the default update below.
        If IndexShares = 1 And SwErrore = True Then
            SwDefaultShare = True
        End If

        If SwErrore = True And SwFineElenco = False And SwShareOld = False Then
            Return ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_FALLITA
        End If

        If SwShareOld = False Then
            Return ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE
        Else
            ' A new name equal to the old one apart from case or surrounding spaces is allowed, so
            ' a share can be re-cased. Example: "Linea1" to "LINEA1" passes, while "Linea1" to
            ' "Linea2" returns GIA_PRESENTE when Linea2 exists.
            If SwShareNew = True And UCase(Trim(StringaShareOld)) <> UCase(Trim(StringaShareNew)) Then
                Return ReturnGestioneDataShare.VALORE_DATASHARE_GIA_PRESENTE
            Else
                'CANCELLA IL VALORE PRECEDENTE
                StringaShareVuota(0) = ""
                Try
                    ' This is read before the delete, since the data is gone afterwards. If the
                    ' value is not a string array the conversion throws, and the new name gets one
                    ' empty string instead.
                    StringaShareData = RegKey_TalleEldedex_DataShares.GetValue(StringaShareOld)
                Catch ex As Exception
                    StringaShareData = StringaShareVuota
                End Try
                Try
                    ' The scan matched after Trim, but the delete uses the name as passed. With
                    ' surrounding spaces no value matches and the rename fails. Registry value
                    ' names are case-insensitive, so case differences do not matter here.
                    RegKey_TalleEldedex_DataShares.DeleteValue(StringaShareOld)
                Catch ex As Exception
                    Dim Log As String = ex.Message
                    SwErroreCancellazioneValore = True

                End Try

                ' This compares case-insensitively but without Trim, unlike the scan.
                If UCase(StringaShareOld) = UCase(StringaDefaultShare) Or _
                    SwDefaultShare = True Then
                    Try
                        RegKey_TalleEldedex.SetValue(REGISTRY_VALUE_DefaultDataShare, StringaShareNew)
                    Catch ex As Exception
                        SwErroreDefault = True
                    End Try
                End If

                'CREA IL NUOVO VALORE

                If SwErroreCancellazioneValore = False Then
                    ' The new value is written only when the delete succeeded.
                    Try
                        RegKey_TalleEldedex_DataShares.SetValue(StringaShareNew, StringaShareData)
                    Catch ex As Exception
                        Dim Log As String = ex.Message
                        SwErroreCancellazioneValore = True
                    End Try
                End If

                If SwErroreCancellazioneValore = True Or SwErroreDefault = True Then
                    Return ReturnGestioneDataShare.MODIFICA_VALORE_DATASHARE_FALLITA
                Else
                    Return ReturnGestioneDataShare.MODIFICA_VALORE_DATASHARE_ESEGUITA
                End If

            End If
        End If

        Finally
            If RegKey_TalleEldedex_DataShares IsNot Nothing Then RegKey_TalleEldedex_DataShares.Close()
            If RegKey_TalleEldedex IsNot Nothing Then RegKey_TalleEldedex.Close()
        End Try
    End Function

    ''' <summary>
    ''' Server: Metodo per la definizione dinamica di una data share per il connettore OPC
    ''' </summary>
    ''' <param name="StringaShare">
    ''' Il nome della DataShare ad accezione Uppercase Lowercase
    ''' </param>
    ''' <returns>
    ''' Ritorna l'esito della definizione del nuovo valore della Data Share come definito nella variabile di stato ReturnGestioneDataShare
    ''' </returns>
    ''' <remarks></remarks>
    Public Function AggiungiDataShare(ByVal StringaShare As String) As ReturnGestioneDataShare
        ' Adds a data share with an initial one-line value of 24 zeros, creating the DataShares
        ' key when absent. A name already present, matched trimmed and case-insensitively, returns
        ' VALORE_DATASHARE_GIA_PRESENTE. The default share is never touched here.
        Dim RegKey_TalleEldedex As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_DataShares As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_Value As RegistryKey = Registry.LocalMachine
        Dim SwErrore As Boolean = False

        Dim IndexShares As Integer
        Dim ShareDati As String = ""
        Dim SwShare As Boolean = False

        Dim StringaShareInDati(0) As String

        Dim oChiaveRegistro As New LanleRix.Registry.ChiaviRegistro


        'APRE LA CHIAVE DI REGISTRO ROOT DEL SERVER OPC
        Try

            RegKey_TalleEldedex = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                              (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)

        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End Try

        'Apre la chiave DATA SHARES
        Try
            RegKey_TalleEldedex_DataShares = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                        (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
        End Try
        Try

        'Se  non presente crea la chiave DATA SHARES
        If RegKey_TalleEldedex_DataShares Is Nothing Then
            Try
                ' The key is created under the root key with the fixed name "DataShares", and from
                ' here on the returned key is used, not the path constant. If the root key is
                ' Nothing this throws and the call returns CREAZIONE_CHIAVE_DATASHARES_FALLITA.
                RegKey_TalleEldedex_DataShares = RegKey_TalleEldedex.CreateSubKey("DataShares")
            Catch ex As Exception
                SwErrore = True
                Dim Log As String = ex.Message
            End Try
        End If

        If SwErrore = True Then
            Return ReturnGestioneDataShare.CREAZIONE_CHIAVE_DATASHARES_FALLITA
        End If




        'LEGGE TUTTE LE DATA SHARES PRESENTI

        IndexShares = 0
        SwShare = False
        Try

            ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(IndexShares).ToString
        Catch ex As Exception
            SwErrore = True
        End Try

        Do While (ShareDati IsNot Nothing And SwErrore = False)
            If UCase(Trim(ShareDati)) = UCase(Trim(StringaShare)) Then
                SwShare = True
            End If
            IndexShares = IndexShares + 1
            Try
                ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(IndexShares).ToString
            Catch ex As Exception
                SwErrore = True
            End Try

        Loop

        ' Reset because the scan always ends with SwErrore set once the index passes the last
        ' name.
        SwErrore = False
        ' Stored as a one-element string array, so SetValue writes a multi-string value.
        ' ModificaDataShare20 reads it back as String() when renaming.
        StringaShareInDati(0) = "000000000000000000000000"
        If SwShare = False Then
            Try
                RegKey_TalleEldedex_DataShares.SetValue(StringaShare, StringaShareInDati)
            Catch ex As Exception
                SwErrore = True
            End Try
            If SwErrore = True Then
                Return ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_FALLITA
            Else
                Return ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_ESEGUITA
            End If

        Else
            Return ReturnGestioneDataShare.VALORE_DATASHARE_GIA_PRESENTE
        End If
        Finally
            If RegKey_TalleEldedex_DataShares IsNot Nothing Then RegKey_TalleEldedex_DataShares.Close()
            If RegKey_TalleEldedex IsNot Nothing Then RegKey_TalleEldedex.Close()
        End Try
    End Function

    ''' <summary>
    ''' Server: Metodo per la definizione dinamica di una data share per il connettore OPC
    ''' </summary>
    ''' <param name="StringaShare">Il nome della DataShare ad accezione Uppercase Lowercase</param>
    ''' <param name="SwDefaultDataShare">Ritorna un valore booleano che indica se la data share di default è stata aggiunta o meno</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AggiungiDataShare20(ByVal StringaShare As String, ByRef SwDefaultDataShare As Boolean) As ReturnGestioneDataShare
        ' Like AggiungiDataShare, but a share added to an empty DataShares key also becomes the
        ' default, reported through SwDefaultDataShare.
        Dim RegKey_TalleEldedex As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_DataShares As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_Value As RegistryKey = Registry.LocalMachine
        Dim SwErrore As Boolean = False

        Dim IndexShares As Integer
        Dim ShareDati As String = ""
        Dim SwShare As Boolean = False

        Dim StringaShareInDati(0) As String

        Dim oChiaveRegistro As New LanleRix.Registry.ChiaviRegistro


        'APRE LA CHIAVE DI REGISTRO ROOT DEL SERVER OPC
        Try

            RegKey_TalleEldedex = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                              (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)

        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End Try

        'Apre la chiave DATA SHARES
        Try
            RegKey_TalleEldedex_DataShares = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                        (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
        End Try
        Try

        'Se  non presente crea la chiave DATA SHARES
        If RegKey_TalleEldedex_DataShares Is Nothing Then
            Try
                RegKey_TalleEldedex_DataShares = RegKey_TalleEldedex.CreateSubKey("DataShares")
            Catch ex As Exception
                SwErrore = True
                Dim Log As String = ex.Message
            End Try
        End If

        If SwErrore = True Then
            Return ReturnGestioneDataShare.CREAZIONE_CHIAVE_DATASHARES_FALLITA
        End If



        'LEGGE TUTTE LE DATA SHARES PRESENTI

        IndexShares = 0
        SwShare = False
        Try

            ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(IndexShares).ToString
        Catch ex As Exception
            SwErrore = True
        End Try

        ' Reading index 0 fails when the key holds no values, so this share is the first one and
        ' is made the default. SwDefaultDataShare is never cleared in this method, so a True
        ' passed in also makes the new share the default.
        If SwErrore = False Then
            Do While (ShareDati IsNot Nothing And SwErrore = False)
                If UCase(Trim(ShareDati)) = UCase(Trim(StringaShare)) Then
                    SwShare = True
                End If
                IndexShares = IndexShares + 1
                Try
                    ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(IndexShares).ToString
                Catch ex As Exception
                    SwErrore = True
                End Try
            Loop
        Else
            SwDefaultDataShare = True
        End If

        SwErrore = False
        StringaShareInDati(0) = "000000000000000000000000"
        If SwShare = False Then
            Try
                RegKey_TalleEldedex_DataShares.SetValue(StringaShare, StringaShareInDati)
            Catch ex As Exception
                SwErrore = True
            End Try
            If SwDefaultDataShare = True Then
                Try
                    ' This is attempted even if the value write failed. Either failure gives
                    ' CREAZIONE_VALORE_DATASHARE_FALLITA, and the other write is not undone.
                    RegKey_TalleEldedex.SetValue(REGISTRY_VALUE_DefaultDataShare, StringaShare)
                Catch ex As Exception
                    SwErrore = True
                End Try
            End If


            If SwErrore = True Then
                Return ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_FALLITA
            Else
                Return ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_ESEGUITA
            End If

        Else
            Return ReturnGestioneDataShare.VALORE_DATASHARE_GIA_PRESENTE
        End If
        Finally
            If RegKey_TalleEldedex_DataShares IsNot Nothing Then RegKey_TalleEldedex_DataShares.Close()
            If RegKey_TalleEldedex IsNot Nothing Then RegKey_TalleEldedex.Close()
        End Try
    End Function

    ''' <summary>
    ''' Server: Metodo per la lettura dinamica di una data share di un connettore OPC
    ''' </summary>
    ''' <param name="PosizioneShare">La posizione della share nel database dei valori delle data share</param>
    ''' <param name="ShareDati">Ritorna la stringa dati indicante il nome della share</param>
    ''' <returns>Ritorna l'esito della definizione del nuovo valore della Data Share come definito nella variabile di stato ReturnGestioneDataShare</returns>
    ''' <remarks></remarks>
    Public Function LeggiDataShare(ByVal PosizioneShare As Integer, ByRef ShareDati As String) As ReturnGestioneDataShare
        ' Returns the name at position PosizioneShare in GetValueNames order, with both keys
        ' opened read-only. An index at or past the end, a negative index, or a missing DataShares
        ' key (OpenSubKey gives Nothing) all give LETTURA_VALORE_DATASHARE_FALLITA with ShareDati
        ' = "". Callers can therefore enumerate from 0 until the first failure.
        Dim RegKey_TalleEldedex As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_DataShares As RegistryKey = Registry.LocalMachine
        Dim SwErrore As Boolean

        Dim oChiaveRegistro As New LanleRix.Registry.ChiaviRegistro

        'APRE LA CHIAVE DI REGISTRO ROOT DEL SERVER OPC
        Try
            RegKey_TalleEldedex = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey _
                                              (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End Try

        'Apre la chiave DATA SHARES
        Try
            RegKey_TalleEldedex_DataShares = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey _
                                        (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, False)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
        End Try
        Try

        'Legge il valore della share
        Try
            ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(PosizioneShare).ToString
        Catch ex As Exception
            SwErrore = True
            ShareDati = ""
        End Try

        If SwErrore = False Then
            Return ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
        Else
            Return ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_FALLITA
        End If

        Finally
            If RegKey_TalleEldedex_DataShares IsNot Nothing Then RegKey_TalleEldedex_DataShares.Close()
            If RegKey_TalleEldedex IsNot Nothing Then RegKey_TalleEldedex.Close()
        End Try
    End Function

    ''' <summary>
    ''' Server: Metodo per la lettura dinamica di una data share di un connettore OPC
    ''' </summary>
    ''' <param name="PosizioneShare">La posizione della share nel database dei valori delle data share</param>
    ''' <param name="ShareDati">Ritorna la stringa dati indicante il nome della share</param>
    ''' <param name="SwDefaultDataShare">Ritorna un valore BOOLEAN che indica se l'elemento letto è la default share</param>
    ''' <returns>Ritorna l'esito della definizione del nuovo valore della Data Share come definito nella variabile di stato ReturnGestioneDataShare</returns>
    ''' <remarks></remarks>
    Public Function LeggiDataShare20(ByVal PosizioneShare As Integer, ByRef ShareDati As String, ByRef SwDefaultDataShare As Boolean) As ReturnGestioneDataShare
        ' Same as LeggiDataShare, but also reports whether the name read is the default share.
        ' SwDefaultDataShare is left unchanged when the read fails.
        Dim RegKey_TalleEldedex As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_DataShares As RegistryKey = Registry.LocalMachine
        Dim SwErrore As Boolean
        Dim StringaShareDefault As String = ""

        Dim oChiaveRegistro As New LanleRix.Registry.ChiaviRegistro

        'APRE LA CHIAVE DI REGISTRO ROOT DEL SERVER OPC
        Try
            RegKey_TalleEldedex = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey _
                                              (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End Try

        'Apre la chiave DATA SHARES
        Try
            RegKey_TalleEldedex_DataShares = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey _
                                        (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, False)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
        End Try
        Try

        'Legge la Share di default dal Registry
        Try
            ' A missing default value makes GetValue return Nothing and ToString throw, so no
            ' share then matches the default.
            StringaShareDefault = RegKey_TalleEldedex.GetValue(REGISTRY_VALUE_DefaultDataShare).ToString
        Catch ex As Exception
            StringaShareDefault = ""
        End Try


        'Legge il valore della share
        Try
            ShareDati = RegKey_TalleEldedex_DataShares.GetValueNames(PosizioneShare).ToString
        Catch ex As Exception
            SwErrore = True
            ShareDati = ""
        End Try

        If SwErrore = False Then
            ' This compares case-insensitively but without Trim.
            If UCase(StringaShareDefault) = UCase(ShareDati) Then
                SwDefaultDataShare = True
            Else
                SwDefaultDataShare = False
            End If
            Return ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
        Else
            Return ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_FALLITA
        End If

        Finally
            If RegKey_TalleEldedex_DataShares IsNot Nothing Then RegKey_TalleEldedex_DataShares.Close()
            If RegKey_TalleEldedex IsNot Nothing Then RegKey_TalleEldedex.Close()
        End Try
    End Function

    ''' <summary>
    ''' Server: Metodo per eliminare dinamicamente una script share
    ''' </summary>
    ''' <param name="StringaShare">Il nome della shares da cancellare</param>
    ''' <returns>Ritorna l'esito della cancellazione della Script Share come definito nella variabile di stato ReturnGestioneScriptShare</returns>
    ''' <remarks></remarks>
    Public Function EliminaScriptShare(ByVal StringaShare As String) As ReturnGestioneScriptShare
        ' Deletes a script share by the exact name passed. A missing value or a missing
        ' ScriptShares key both give ELIMINAZIONE_VALORE_SCRIPTSHARE_FALLITO. An exception while
        ' opening the key returns LETTURA_CHIAVE_CONNETTORE_FALLITA.
        Dim RegKey_TalleEldedex As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_ScriptShares As RegistryKey = Registry.LocalMachine
        Dim SwErrore As Boolean = False

        Dim oChiaveRegistro As New LanleRix.Registry.ChiaviRegistro

        'Apre la chiave SCRIPT SHARES
        Try
            RegKey_TalleEldedex_ScriptShares = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                        (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_ScriptShares, True)
        Catch ex As Exception
            SwErrore = True
            Return ReturnGestioneScriptShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End Try
        Try

        'CANCELLA IL VALORE PRECEDENTE
        Try
            ' With True, DeleteValue throws when the value does not exist, so a missing name is
            ' reported as a failure rather than ignored.
            RegKey_TalleEldedex_ScriptShares.DeleteValue(StringaShare, True)
        Catch ex As Exception
            SwErrore = True
        End Try

        If SwErrore = True Then
            Return ReturnGestioneScriptShare.ELIMINAZIONE_VALORE_SCRIPTSHARE_FALLITO
        Else
            Return ReturnGestioneScriptShare.ELIMINAZIONE_VALORE_SCRIPTSHARE_ESEGUITO
        End If

        Finally
            If RegKey_TalleEldedex_ScriptShares IsNot Nothing Then RegKey_TalleEldedex_ScriptShares.Close()
        End Try
    End Function

    ''' <summary>
    ''' Server: Metodo per la modifica dinamica di una ScriptShares
    ''' </summary>
    ''' <param name="StringaShareOld">Il nome ad accezione UpperCase LowerCase della ScriptShare di partenza</param>
    ''' <param name="StringaShareNew">Il nuovo nome della ScriptShare</param>
    ''' <returns>Ritorna il valore di Status delle modifica dello script come definito nella variabile ReturnGestioneScriptShare</returns>
    ''' <remarks></remarks>
    Public Function ModificaScriptShare(ByVal StringaShareOld As String, ByVal StringaShareNew As String) As ReturnGestioneScriptShare
        ' Renames a script share. Unlike data shares, no data is carried over and the new value is
        ' an empty string. A new name matching the old one apart from case or spaces returns
        ' VALORE_SCRIPTSHARE_GIA_PRESENTE, so re-casing is refused. The root key is opened only to
        ' report LETTURA_CHIAVE_CONNETTORE_FALLITA.
        Dim RegKey_TalleEldedex As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_ScriptShares As RegistryKey = Registry.LocalMachine
        Dim RegKey_TalleEldedex_Value As RegistryKey = Registry.LocalMachine
        Dim SwErrore As Boolean = False
        Dim SwErroreCancellazioneValore As Boolean = False
        Dim IndexShares As Integer
        Dim ShareDati As String = ""
        Dim SwShareNew As Boolean = False, SwShareOld As Boolean = False
        Dim SwFineElenco As Boolean = False

        Dim oChiaveRegistro As New LanleRix.Registry.ChiaviRegistro

        'APRE LA CHIAVE DI REGISTRO ROOT DEL SERVER OPC
        Try
            RegKey_TalleEldedex = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                              (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneScriptShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End Try

        'Apre la chiave SCRIPT SHARES
        Try
            RegKey_TalleEldedex_ScriptShares = oChiaveRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey _
                                        (REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_ScriptShares, True)
        Catch ex As Exception
            SwErrore = True
            Dim Log As String = ex.Message
            Return ReturnGestioneScriptShare.LETTURA_CHIAVE_SCRIPTSHARES_FALLITA
        End Try
        Try

        If RegKey_TalleEldedex_ScriptShares Is Nothing Then
            Return ReturnGestioneScriptShare.CHIAVE_SCRIPTSHARES_NON_PRESENTE
        End If



        'LEGGE TUTTE LE SCRIPT SHARES PRESENTI

        IndexShares = 0
        SwShareNew = False
        SwShareOld = False
        Try
            ShareDati = RegKey_TalleEldedex_ScriptShares.GetValueNames(IndexShares).ToString
        Catch ex As Exception
            SwErrore = True
            SwFineElenco = TypeOf ex Is IndexOutOfRangeException
        End Try

        ' As with data shares, the loop ends on the out-of-range exception, so SwErrore is always
        ' set afterwards.
        Do While (ShareDati IsNot Nothing And SwErrore = False)
            If UCase(Trim(ShareDati)) = UCase(Trim(StringaShareOld)) Then
                SwShareOld = True
            End If
            If UCase(Trim(ShareDati)) = UCase(Trim(StringaShareNew)) Then
                SwShareNew = True
            End If
            IndexShares = IndexShares + 1
            Try
                ShareDati = RegKey_TalleEldedex_ScriptShares.GetValueNames(IndexShares).ToString
            Catch ex As Exception
                SwErrore = True
                SwFineElenco = TypeOf ex Is IndexOutOfRangeException
            End Try
        Loop

        If SwErrore = True And SwFineElenco = False And SwShareOld = False Then
            Return ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_FALLITO
        End If

        If SwShareOld = False Then
            Return ReturnGestioneScriptShare.VALORE_SCRIPTSHARE_NON_PRESENTE
        Else
            If SwShareNew = True Then
                Return ReturnGestioneScriptShare.VALORE_SCRIPTSHARE_GIA_PRESENTE
            Else
                'CANCELLA IL VALORE PRECEDENTE
                Try
                    ' This deletes by the name as passed, not the trimmed one the scan matched.
                    RegKey_TalleEldedex_ScriptShares.DeleteValue(StringaShareOld)
                Catch ex As Exception
                    Dim Log As String = ex.Message
                    SwErroreCancellazioneValore = True
                End Try

                If SwErroreCancellazioneValore = False Then
                    Try
                        ' Written only after the delete succeeded. If this write fails, the old
                        ' name is already gone and the call returns
                        ' MODIFICA_VALORE_SCRIPTSHARE_FALLITO.
                        RegKey_TalleEldedex_ScriptShares.SetValue(StringaShareNew, "")
                    Catch ex As Exception
                        Dim Log As String = ex.Message
                        SwErroreCancellazioneValore = True
                    End Try
                End If

                If SwErroreCancellazioneValore = True Then
                    Return ReturnGestioneScriptShare.MODIFICA_VALORE_SCRIPTSHARE_FALLITO
                Else
                    Return ReturnGestioneScriptShare.MODIFICA_VALORE_SCRIPTSHARE_ESEGUITO
                End If

            End If
        End If
        Finally
            If RegKey_TalleEldedex_ScriptShares IsNot Nothing Then RegKey_TalleEldedex_ScriptShares.Close()
            If RegKey_TalleEldedex IsNot Nothing Then RegKey_TalleEldedex.Close()
        End Try
    End Function


#End Region

End Class

End Namespace

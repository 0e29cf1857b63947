Imports System
Imports System.ServiceProcess.ServiceController
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports Microsoft.Win32

Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject


#Region "STRINGHE UTILIZZATE ALL'INTERNO DEL MODULO"
#End Region

#Region "SETTAGGIO TIPO AGGIORNAMENTO"
#Region "OPERAZIONI PRINCIPALI SVOLTE DAL METODO"

    ''' <summary>
    ''' Writes all eight connector settings in one call. LETTURA_CHIAVE_CONNETTORE_FALLITA comes
    ''' back only when opening the key throws. Every other failure returns
    ''' MODIFICA_TIPO_AGGIORNAMENTO_FALLITA.
    ''' </summary>
    Public Function ImpostaTipoAggiornamento308(ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal GeneraScriptPerFloppy As Boolean, ByVal SwUploadFileDatiXML As Boolean, ByVal SwCaricaAncheApplicazioniDiSistema As Boolean) As ReturnGestioneTipoAggiornamento
        '**************************************************************
        '* Questa procedura consente di modificare e settare il tipo
        '* di aggiornamento (Net bios raggruppati o Mac Address distinti),
        '* il limite delle nuove macchine che sono troppe (inserite in
        '* un SG), il dominio o workgroup limite delle nuove macchine
        '* in carico.
        '*
        '* Di seguito vengono descritti i parametri di ingresso e uscita:
        '*
        '* TipoAggiornamento ......... Parametro che esprime il criterio di
        '*                             aggiornamento (Net bios o Mac addresses)
        '* SIDOrganizzazioneLimite ... Parametro che rappresenta il SID dell'
        '*                             organizzazione limite oltre il quale non
        '*                             è autorizzato l'inserimento di nuove
        '*                             macchine nell'archivio di LanleRixCon.
        '* DominioWorkGroupLimite..... Parametro che rappresenta il Dominio o
        '*                             WorkGroup limite oltre il quale non è
        '*                             autorizzato l'inserimento di nuove
        '*                             macchine nell'archivio di LanleRixCon.
        '**************************************************************

        Dim KeyLocalMachine As RegistryKey
        ' A Byte starts at 0. Any TipoAggiornamento other than the two handled cases keeps 0, the
        ' same code written for AGGIORNA_NET_BIOS.
        Dim TipoAggiornamentoDaScrivere As Byte
        Dim KeyLanleRixConnector As RegistryKey
        Dim SwErrore As Boolean
        Dim SwErroreScrittura As Boolean
        Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro

        KeyLocalMachine = Registry.LocalMachine
        SwErrore = False
        SwErroreScrittura = False
        KeyLanleRixConnector = Registry.LocalMachine
        'OPERAZIONI SVOLTE
        Try
            ' OpenSubKey returns Nothing for a missing key instead of throwing. That case reaches
            ' the SetValue calls, fails there, and is reported as
            ' MODIFICA_TIPO_AGGIORNAMENTO_FALLITA.
            KeyLanleRixConnector = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            'SCELTA DEL CODICE DA SCRIVERE NELLA CHIAVE DI REGISTRO RELATIVA AL TIPO AGGIORNAMENTO
            Select Case TipoAggiornamento
                Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                    TipoAggiornamentoDaScrivere = 0
                Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                    TipoAggiornamentoDaScrivere = 1
            End Select
            'SCRITTURA DEL TIPO AGGIORNAMENTO NEL REGISTRO
            Try
                ' The writes run one after another with no rollback. If one throws, the values
                ' before it stay written and the ones after it keep their old content. SetValue
                ' stores Integer as a DWord. Byte, Guid and Boolean are stored as text, e.g. "1"
                ' and "True", and the Leggi methods convert that text back.
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_TipoAggiornamento, TipoAggiornamentoDaScrivere)
                ' The Guid is stored in its text form. LeggiTipoAggiornamento parses it with New
                ' Guid, so it must stay in a format that constructor accepts.
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_SIDOrganizzazioneLimite, SIDOrganizzazioneLimite)
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_CreaMacchineNuoveInCarico, SwCreaMacchineNuoveInCarico)
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_LimiteMacchineNuoveInCarico, LimiteMacchineNuoveInCarico)
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_DominioWorkgroupLimite, DominioWorkGroupLimite)
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_GeneraScriptPerFloppy, GeneraScriptPerFloppy)
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_UploadFileDatiXML, SwUploadFileDatiXML)
                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_SwCaricaAncheApplicazioniDiSistema, SwCaricaAncheApplicazioniDiSistema)
            Catch ex As Exception
                SwErroreScrittura = True
            End Try
            If KeyLanleRixConnector IsNot Nothing Then KeyLanleRixConnector.Close()
            If Not SwErroreScrittura Then
                'VALORE RESTITUITO IN CASO DI SUCCESSO
                Return ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA
            Else
                Return ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_FALLITA
            End If
        Else
            Return ReturnGestioneTipoAggiornamento.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If
    End Function

#End Region

#Region "LETTURA TIPO AGGIORNAMENTO"

    ''' <summary>
    ''' Reads every setting except SwCaricaAncheApplicazioniDiSistema, which only
    ''' LeggiTipoAggiornamento308 reads. The ByRef outputs are assigned as each step runs. On a
    ''' FALLITA result, those read before the failure hold new values and the rest keep what the
    ''' caller passed in.
    ''' </summary>
    Public Function LeggiTipoAggiornamento(ByRef TipoAggiornamentoImpostato As TipoAggiornamento, ByRef SIDOrganizzazioneLimite As Guid, ByRef SwCreaMacchineNuoveInCarico As Boolean, ByRef LimiteMacchineNuoveInCarico As Integer, ByRef DominioWorkGroupLimite As String, ByRef GeneraScriptPerFloppy As Boolean, ByRef SwUploadFileDatiXML As Boolean) As ReturnGestioneTipoAggiornamento
        '**************************************************************
        '* Questa procedura consente di leggere il tipo di aggiornamento
        '* (Net bios raggruppati o Mac Address distinti) correntemente
        '* impostato.
        '*
        '* Di seguito vengono descritti i parametri di ingresso e uscita:
        '*
        '* TipoAggiornamentoImpostato ......... Parametro che esprime il tipo
        '*                                      di aggiornamento (Net bios o
        '*                                      Mac addresses) di default impo-
        '*                                      stato.
        '* SIDOrganizzazioneLimite ............ Parametro che rappresenta il
        '*                                      SID dell'organizzazione limite
        '*                                      oltre il quale non è autorizzato
        '*                                      l'inserimento di nuove macchine
        '*                                      nell'archivio di LanleRixCon.
        '* DominioWorkGroupLimite.............. Parametro che rappresenta il
        '*                                      Dominio o WorkGroup limite oltre
        '*                                      il quale non è autorizzato l'
        '*                                      inserimento di nuove macchine
        '*                                      nell'archivio di LanleRixCon.
        '**************************************************************

        Dim KeyLocalMachine As RegistryKey
        Dim KeyLanleRixConnector As RegistryKey
        Dim SwErrore As Boolean
        Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        Dim CodiceTipoAggiornamento As TipoAggiornamento
        Dim StringaSIDOrganizzazione As String


        'VARIABILI DI RITORNO
        CodiceTipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS
        KeyLocalMachine = Registry.LocalMachine
        KeyLanleRixConnector = Registry.LocalMachine
        SwErrore = False

        'LETTURA DELLA CHIAVE RELATIVA AL TIPO AGGIORNAMENTO
        Try
            ' Opened read-only. A missing key gives Nothing here, not an exception.
            KeyLanleRixConnector = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
        Catch ex As Exception
            SwErrore = True
            Me.DescrizioneErroreMetodo = ex.Message
        End Try
        If Not SwErrore Then
            Try
            'LETTURA DEL VALORE DELLA CHIAVE DI REGISTRO RELATIVA AL TIPO AGGIORNAMENTO
            'SELEZIONE DEL VALORE TROVATO NEL REGISTRO
            Try
                CodiceTipoAggiornamento = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_TipoAggiornamento)
                ' A stored code matching neither case leaves TipoAggiornamentoImpostato as the
                ' caller passed it, and no error is raised.
                Select Case CodiceTipoAggiornamento
                    Case TipoAggiornamento.AGGIORNA_NET_BIOS
                        TipoAggiornamentoImpostato = TipoAggiornamento.AGGIORNA_NET_BIOS
                    Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                        TipoAggiornamentoImpostato = TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                End Select
            Catch ex As Exception
                SwErrore = True
            End Try
            If Not SwErrore Then
                'LETTURA DEL SID DELL'ORGANIZZAZIONE LIMITE
                Try
                    'SID DELL'ORGANIZZAZIONE LIMITE
                    StringaSIDOrganizzazione = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_SIDOrganizzazioneLimite)
                    ' With no SID stored, no limit organisation is configured. The creation flag
                    ' and the limit are forced to False and 0, and their stored values are not
                    ' read.
                    If StringaSIDOrganizzazione Is Nothing Then
                        SIDOrganizzazioneLimite = ModuloFunzioni.GUID_NULLO
                        SwCreaMacchineNuoveInCarico = False
                        LimiteMacchineNuoveInCarico = 0
                    Else
                        ' Malformed SID text makes the Guid constructor throw, which is caught as
                        ' a read failure. When the flag or limit value is missing, GetValue gives
                        ' Nothing, which VB converts to False and 0 without error.
                        SIDOrganizzazioneLimite = New Guid(New String(StringaSIDOrganizzazione.ToCharArray))
                        'SWITCH DI ATTIVAZIONE DEL TRONCAMENTO DEL NOME MACCHINA IN CARICO
                        SwCreaMacchineNuoveInCarico = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_CreaMacchineNuoveInCarico)
                        'LIMITE MACCHINE NUOVE IN CARICO
                        LimiteMacchineNuoveInCarico = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_LimiteMacchineNuoveInCarico)
                    End If
                Catch ex As Exception
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    Try
                        'DOMINIO O WORKGROUP DI APPARTENENZA DELLE NUOVE MACCHINE IN CARICO
                        DominioWorkGroupLimite = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_DominioWorkgroupLimite)
                        ' For a String, = Nothing is true for both Nothing and "". A missing value
                        ' therefore comes back as "".
                        If DominioWorkGroupLimite = Nothing Then DominioWorkGroupLimite = ""  'VALORE DI DEFAULT DEL DOMINIO/WORKGROUP
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        'LETTURA DEL FLAG DI GENERAZIONE DELLO SCRIPT PER IL FLOPPY
                        Try
                            ' A missing value gives Nothing, which converts to False without an
                            ' exception. The Catch runs only for stored text that cannot convert
                            ' to Boolean. The whole read then returns FALLITA even though the flag
                            ' is set to False.
                            GeneraScriptPerFloppy = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_GeneraScriptPerFloppy)
                        Catch ex As Exception
                            SwErrore = True
                            GeneraScriptPerFloppy = False  'VALORE DI DEFAULT PER IL FLAG DI GENERAZIONE SCRIPT
                        End Try
                        If Not SwErrore Then
                            'LETTURA DEL FLAG DI UPLOAD DEL FILE DEI DATI ACQUISITI IN TESTATA
                            Try
                                SwUploadFileDatiXML = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_UploadFileDatiXML)
                            Catch ex As Exception
                                SwErrore = True
                                SwUploadFileDatiXML = False 'VALORE DI DEFAULT PER IL FLAG DI UPLOAD DEL FILE DEI DATI ACQUISITI IN TESTATA
                            End Try
                            If Not SwErrore Then
                                ' Success needs every step above to pass. One failing step turns
                                ' the whole result into LETTURA_TIPO_AGGIORNAMENTO_FALLITA.
                                Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA
                            Else
                                Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                            End If
                        Else
                            Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                        End If
                    Else
                        Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                    End If
                Else
                    Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                End If
            Else
                Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
            End If
            Finally
                If KeyLanleRixConnector IsNot Nothing Then KeyLanleRixConnector.Close()
            End Try
        Else
            Return ReturnGestioneTipoAggiornamento.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If
    End Function

    ''' <summary>
    ''' Same steps and rules as LeggiTipoAggiornamento, plus reading
    ''' SwCaricaAncheApplicazioniDiSistema. Changes to one should be made to both.
    ''' </summary>
    Public Function LeggiTipoAggiornamento308(ByRef TipoAggiornamentoImpostato As TipoAggiornamento, ByRef SIDOrganizzazioneLimite As Guid, ByRef SwCreaMacchineNuoveInCarico As Boolean, ByRef LimiteMacchineNuoveInCarico As Integer, ByRef DominioWorkGroupLimite As String, ByRef GeneraScriptPerFloppy As Boolean, ByRef SwUploadFileDatiXML As Boolean, ByRef SwCaricaAncheApplicazioniDiSistema As Boolean) As ReturnGestioneTipoAggiornamento
        '**************************************************************
        '* Questa procedura consente di leggere il tipo di aggiornamento
        '* (Net bios raggruppati o Mac Address distinti) correntemente
        '* impostato.
        '*
        '* Di seguito vengono descritti i parametri di ingresso e uscita:
        '*
        '* TipoAggiornamentoImpostato ......... Parametro che esprime il tipo
        '*                                      di aggiornamento (Net bios o
        '*                                      Mac addresses) di default impo-
        '*                                      stato.
        '* SIDOrganizzazioneLimite ............ Parametro che rappresenta il
        '*                                      SID dell'organizzazione limite
        '*                                      oltre il quale non è autorizzato
        '*                                      l'inserimento di nuove macchine
        '*                                      nell'archivio di LanleRixCon.
        '* DominioWorkGroupLimite.............. Parametro che rappresenta il
        '*                                      Dominio o WorkGroup limite oltre
        '*                                      il quale non è autorizzato l'
        '*                                      inserimento di nuove macchine
        '*                                      nell'archivio di LanleRixCon.
        '**************************************************************

        Dim KeyLocalMachine As RegistryKey
        Dim KeyLanleRixConnector As RegistryKey
        Dim SwErrore As Boolean
        Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        Dim CodiceTipoAggiornamento As TipoAggiornamento
        Dim StringaSIDOrganizzazione As String


        'VARIABILI DI RITORNO
        CodiceTipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS
        KeyLocalMachine = Registry.LocalMachine
        KeyLanleRixConnector = Registry.LocalMachine
        SwErrore = False

        'LETTURA DELLA CHIAVE RELATIVA AL TIPO AGGIORNAMENTO
        Try
            KeyLanleRixConnector = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
        Catch ex As Exception
            SwErrore = True
            Me.DescrizioneErroreMetodo = ex.Message
        End Try
        If Not SwErrore Then
            Try
            'LETTURA DEL VALORE DELLA CHIAVE DI REGISTRO RELATIVA AL TIPO AGGIORNAMENTO
            'SELEZIONE DEL VALORE TROVATO NEL REGISTRO
            Try
                CodiceTipoAggiornamento = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_TipoAggiornamento)
                Select Case CodiceTipoAggiornamento
                    Case TipoAggiornamento.AGGIORNA_NET_BIOS
                        TipoAggiornamentoImpostato = TipoAggiornamento.AGGIORNA_NET_BIOS
                    Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                        TipoAggiornamentoImpostato = TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                End Select
            Catch ex As Exception
                SwErrore = True
            End Try
            If Not SwErrore Then
                'LETTURA DEL SID DELL'ORGANIZZAZIONE LIMITE
                Try
                    'SID DELL'ORGANIZZAZIONE LIMITE
                    StringaSIDOrganizzazione = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_SIDOrganizzazioneLimite)
                    If StringaSIDOrganizzazione Is Nothing Then
                        SIDOrganizzazioneLimite = ModuloFunzioni.GUID_NULLO
                        SwCreaMacchineNuoveInCarico = False
                        LimiteMacchineNuoveInCarico = 0
                    Else
                        SIDOrganizzazioneLimite = New Guid(New String(StringaSIDOrganizzazione.ToCharArray))
                        'SWITCH DI ATTIVAZIONE DEL TRONCAMENTO DEL NOME MACCHINA IN CARICO
                        SwCreaMacchineNuoveInCarico = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_CreaMacchineNuoveInCarico)
                        'LIMITE MACCHINE NUOVE IN CARICO
                        LimiteMacchineNuoveInCarico = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_LimiteMacchineNuoveInCarico)
                    End If
                Catch ex As Exception
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    Try
                        'DOMINIO O WORKGROUP DI APPARTENENZA DELLE NUOVE MACCHINE IN CARICO
                        DominioWorkGroupLimite = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_DominioWorkgroupLimite)
                        If DominioWorkGroupLimite = Nothing Then DominioWorkGroupLimite = ""  'VALORE DI DEFAULT DEL DOMINIO/WORKGROUP
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        'LETTURA DEL FLAG DI GENERAZIONE DELLO SCRIPT PER IL FLOPPY
                        Try
                            GeneraScriptPerFloppy = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_GeneraScriptPerFloppy)
                        Catch ex As Exception
                            SwErrore = True
                            GeneraScriptPerFloppy = False  'VALORE DI DEFAULT PER IL FLAG DI GENERAZIONE SCRIPT
                        End Try
                        If Not SwErrore Then
                            'LETTURA DEL FLAG DI UPLOAD DEL FILE DEI DATI ACQUISITI IN TESTATA
                            Try
                                SwUploadFileDatiXML = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_UploadFileDatiXML)
                            Catch ex As Exception
                                SwErrore = True
                                SwUploadFileDatiXML = False 'VALORE DI DEFAULT PER IL FLAG DI UPLOAD DEL FILE DEI DATI ACQUISITI IN TESTATA
                            End Try
                            If Not SwErrore Then
                                'LETTURA DEL FLAG DI BOOTSTRAP INSTALLA SOFTWARE APPLICAZIONI DI SISTEMA 
                                Try
                                    ' Same conversion rule as the other flags: a missing value
                                    ' reads as False, and unconvertible text fails the read.
                                    SwCaricaAncheApplicazioniDiSistema = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_SwCaricaAncheApplicazioniDiSistema)
                                Catch ex As Exception
                                    SwErrore = True
                                    SwCaricaAncheApplicazioniDiSistema = False 'VALORE DI DEFAULT PER IL FLAG DI BOOTSTRAP INSTALLA SOFTWARE APPLICAZIONI DI SISTEMA 
                                End Try

                            End If
                            ' This check covers both the upload flag and the system-applications
                            ' flag. If the upload read failed, the system-applications read is
                            ' skipped and that output keeps the caller's value.
                            If Not SwErrore Then
                                Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA
                            Else
                                Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                            End If
                        Else
                            Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                        End If
                    Else
                        Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                    End If
                Else
                    Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
                End If
            Else
                Return ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA
            End If
            Finally
                If KeyLanleRixConnector IsNot Nothing Then KeyLanleRixConnector.Close()
            End Try
        Else
            Return ReturnGestioneTipoAggiornamento.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If
    End Function

#End Region
#End Region

#Region "IMPOSTAZIONE/CANCELLAZIONE DATA SHARES DI DOMINIO"
#Region "OPERAZIONI PRINCIPALI SVOLTE DAL METODO"

    ''' <summary>
    ''' Removes one entry from the DataShares key. It never touches the default-share value in the
    ''' connector key. EliminaDataShare20 also re-points the default.
    ''' </summary>
    Public Function EliminaDataShare(ByVal StringaShare As String) As ReturnGestioneDataShare
        '**** VALORE DIRITTI DEL CONTAINER DELLO SHARE ****
        '1610612736	GENERIC_EXECUTE GENERIC_WRITE
        '1610547199	GENERIC_ALL GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '1610677248	GENERIC_EXECUTE GENERIC_READ
        '1611200512	STANDARD_RIGHTS_WRITE GENERIC_EXECUTE GENERIC_WRITE
        '1611724800	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_READ
        '1611725376	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '2032127	STANDARD_RIGHTS_REQUIRED SYNCHRONIZE GENERIC_ALL

        Dim KeyLocalMachine As RegistryKey
        Dim KeyLanleRixConnector As RegistryKey
        Dim SwErrore As Boolean
        Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro

        'VARIABILI DI RITORNO
        KeyLocalMachine = Registry.LocalMachine
        KeyLanleRixConnector = Registry.LocalMachine
        SwErrore = False

        Try
            ' A missing DataShares key gives Nothing. The DeleteValue below then fails and returns
            ' ELIMINAZIONE_VALORE_DATASHARE_FALLITA, not LETTURA_CHIAVE_CONNETTORE_FALLITA.
            KeyLanleRixConnector = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            Try
                ' With throwOnMissingValue set to True, a name that is not present raises
                ' ArgumentException and the result is ELIMINAZIONE_VALORE_DATASHARE_FALLITA.
                ' Registry value names match case-insensitively, but surrounding spaces are not
                ' trimmed.
                KeyLanleRixConnector.DeleteValue(StringaShare, True)
            Catch ex As Exception
                SwErrore = True
            End Try
            If KeyLanleRixConnector IsNot Nothing Then KeyLanleRixConnector.Close()
            If Not SwErrore Then
                Return ReturnGestioneDataShare.ELIMINAZIONE_VALORE_DATASHARE_ESEGUITA
            Else
                Return ReturnGestioneDataShare.ELIMINAZIONE_VALORE_DATASHARE_FALLITA
            End If
        Else
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If
    End Function

    ''' <summary>
    ''' The default share is read from the connector key, not from DataShares. A missing value sets
    ''' DefaultDataShare to Nothing while still returning LETTURA_VALORE_DEFAULT_DATASHARE_ESEGUITA,
    ''' so callers must accept Nothing.
    ''' </summary>
    Public Function LeggiDefaultDataShare(ByRef DefaultDataShare As String) As ReturnGestioneDataShare
        '**** VALORE DIRITTI DEL CONTAINER DELLO SHARE ****
        '1610612736	GENERIC_EXECUTE GENERIC_WRITE
        '1610547199	GENERIC_ALL GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '1610677248	GENERIC_EXECUTE GENERIC_READ
        '1611200512	STANDARD_RIGHTS_WRITE GENERIC_EXECUTE GENERIC_WRITE
        '1611724800	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_READ
        '1611725376	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '2032127	STANDARD_RIGHTS_REQUIRED SYNCHRONIZE GENERIC_ALL

        Dim KeyLocalMachine As RegistryKey
        Dim KeyLanleRixConnector As RegistryKey
        Dim KeyLanleRixConDataShares As RegistryKey
        Dim SwErrore As Boolean
        Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro

        'VARIABILI DI RITORNO
        KeyLanleRixConnector = Registry.LocalMachine
        KeyLocalMachine = Registry.LocalMachine
        SwErrore = False

        Try
            KeyLanleRixConnector = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            Try
                KeyLanleRixConDataShares = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)
            Catch ex As Exception
                SwErrore = True
            End Try
            If Not SwErrore Then
                Try
                Try
                    DefaultDataShare = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_DefaultDataShare)
                Catch ex As Exception
                    ' "" is set only when GetValue throws, for example when the connector key is
                    ' missing and KeyLanleRixConnector is Nothing.
                    DefaultDataShare = ""
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    Return ReturnGestioneDataShare.LETTURA_VALORE_DEFAULT_DATASHARE_ESEGUITA
                Else
                    Return ReturnGestioneDataShare.LETTURA_VALORE_DEFAULT_DATASHARE_FALLITA
                End If
                Finally
                    If KeyLanleRixConDataShares IsNot Nothing Then KeyLanleRixConDataShares.Close()
                    If KeyLanleRixConnector IsNot Nothing Then KeyLanleRixConnector.Close()
                End Try
            Else
                Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
            End If
        Else
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If
    End Function

    ''' <summary>
    ''' Deletes a share and, if it was the default, promotes another share to default. Example: with
    ''' shares "\\A\x" and "\\B\y" and default "\\a\x", deleting "\\A\x" leaves "\\B\y" as the new
    ''' default.
    ''' </summary>
    Public Function EliminaDataShare20(ByVal StringaShareDaEliminare As String, ByRef NuovaDefaultShareEventuale As String) As ReturnGestioneDataShare
        '**** VALORE DIRITTI DEL CONTAINER DELLO SHARE ****
        '1610612736	GENERIC_EXECUTE GENERIC_WRITE
        '1610547199	GENERIC_ALL GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '1610677248	GENERIC_EXECUTE GENERIC_READ
        '1611200512	STANDARD_RIGHTS_WRITE GENERIC_EXECUTE GENERIC_WRITE
        '1611724800	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_READ
        '1611725376	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '2032127	STANDARD_RIGHTS_REQUIRED SYNCHRONIZE GENERIC_ALL

        Dim KeyLanleRixConnector As RegistryKey
        Dim KeyLanleRixConDataShares As RegistryKey
        Dim SwErrore As Boolean
        Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
        ' This local holds the current default read from the registry. The ByRef
        ' NuovaDefaultShareEventuale receives the replacement. It is assigned only when the
        ' deleted share was the default; otherwise the caller's value is left untouched.
        Dim NuovaShareDefaultEventuale As String = ""

        'VARIABILI DI RITORNO
        KeyLanleRixConnector = Registry.LocalMachine
        KeyLanleRixConDataShares = Registry.LocalMachine
        SwErrore = False

        Try
            KeyLanleRixConnector = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            Try
                KeyLanleRixConDataShares = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)
            Catch ex As Exception
                SwErrore = True
            End Try
            If Not SwErrore Then
                Try
                Try
                    KeyLanleRixConDataShares.DeleteValue(StringaShareDaEliminare, True)
                Catch ex As Exception
                    SwErrore = True
                End Try
                If Not SwErrore Then
                    Try
                        ' A failed read is treated as having no default, so no promotion happens.
                        NuovaShareDefaultEventuale = KeyLanleRixConnector.GetValue(Me.REGISTRY_VALUE_DefaultDataShare)
                    Catch ex As Exception
                        NuovaShareDefaultEventuale = ""
                    End Try
                    ' The comparison ignores case and surrounding spaces. Deleting "\\srv\dati"
                    ' when the default is " \\SRV\Dati " counts as deleting the default.
                    If Trim(UCase(StringaShareDaEliminare)) = Trim(UCase(NuovaShareDefaultEventuale)) Then
                        'PRELIEVO DELLE EVENTUALI DATA SHARES CONFIGURATE
                        Try
                            ' Names are read after the delete, so the deleted share cannot be
                            ' chosen. The first name in registry enumeration order wins. When no
                            ' shares remain, index 0 throws, and "" is written as the new default.
                            NuovaDefaultShareEventuale = KeyLanleRixConDataShares.GetValueNames()(0).ToString
                        Catch ex As Exception
                            NuovaDefaultShareEventuale = ""
                        End Try
                        If Not SwErrore Then
                            Try
                                ' The share is already deleted at this point. A failure here
                                ' returns MODIFICA_VALORE_DEFAULT_DATASHARE_FALLITA with the share
                                ' gone and the default still naming it.
                                KeyLanleRixConnector.SetValue(Me.REGISTRY_VALUE_DefaultDataShare, NuovaDefaultShareEventuale)
                            Catch ex As Exception
                                SwErrore = True
                            End Try
                        End If
                    End If
                    If Not SwErrore Then
                        Return ReturnGestioneDataShare.ELIMINAZIONE_VALORE_DATASHARE_ESEGUITA
                    Else
                        Return ReturnGestioneDataShare.MODIFICA_VALORE_DEFAULT_DATASHARE_FALLITA
                    End If
                Else
                    Return ReturnGestioneDataShare.ELIMINAZIONE_VALORE_DATASHARE_FALLITA
                End If
                Finally
                    If KeyLanleRixConDataShares IsNot Nothing Then KeyLanleRixConDataShares.Close()
                    If KeyLanleRixConnector IsNot Nothing Then KeyLanleRixConnector.Close()
                End Try
            Else
                Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
            End If
        Else
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If
    End Function

#End Region

#Region "MODIFICA DI UNA VOCE DI DATASHARE"

    ''' <summary>
    ''' Renames a share entry and keeps its stored data, a string array of rights flags. The
    ''' default-share value in the connector key is not updated, so renaming the default share
    ''' leaves the default naming the old string.
    ''' </summary>
    Public Function ModificaDataShare(ByVal StringaShareOld As String, ByVal StringaShareNew As String) As ReturnGestioneDataShare
        '**** VALORE DIRITTI DEL CONTAINER DELLO SHARE ****
        '1610612736	GENERIC_EXECUTE GENERIC_WRITE
        '1610547199	GENERIC_ALL GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '1610677248	GENERIC_EXECUTE GENERIC_READ
        '1611200512	STANDARD_RIGHTS_WRITE GENERIC_EXECUTE GENERIC_WRITE
        '1611724800	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_READ
        '1611725376	STANDARD_RIGHTS_READ GENERIC_EXECUTE GENERIC_WRITE GENERIC_READ
        '2032127	STANDARD_RIGHTS_REQUIRED SYNCHRONIZE GENERIC_ALL

        Dim KeyLocalMachine As RegistryKey
        Dim KeyLanleRixConnector As RegistryKey
        Dim KeyLanleRixConDataShares As RegistryKey
        Dim SwErrore As Boolean
        Dim SwErroreAccessoShare As Boolean
        Dim IndiceShare As Integer
        Dim Share As String = ""
        Dim SwShareNewTrovata As Boolean = False
        Dim SwShareOldTrovata As Boolean = False
        Dim FlagDiritti() As String
        Dim FlagDirittiTemp(0) As String
        ' This local shadows the class field of the same name. Messages stored here are lost when
        ' the method returns.
        Dim DescrizioneErroreMetodo As String
        Dim ChiaviRegistro As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro

        'VARIABILI DI RITORNO
        KeyLocalMachine = Registry.LocalMachine
        KeyLanleRixConnector = Registry.LocalMachine
        KeyLanleRixConDataShares = Registry.LocalMachine
        SwErrore = False
        SwErroreAccessoShare = False

        'LETTURA DELLA CHIAVE RELATIVA ALLE DATASHARES
        Try
            KeyLanleRixConnector = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, True)
        Catch ex As Exception
            SwErrore = True
            DescrizioneErroreMetodo = ex.Message
        End Try
        If Not SwErrore Then
            Try
                KeyLanleRixConDataShares = ChiaviRegistro.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(Me.REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares, True)
            Catch ex As Exception
                SwErrore = True
                DescrizioneErroreMetodo = ex.Message
            End Try
            If Not SwErrore Then
                Try
                ' Only this method reports a missing DataShares key on its own, as
                ' CHIAVE_DATASHARES_NON_PRESENTE.
                If Not KeyLanleRixConDataShares Is Nothing Then
                    'VALUTAZIONE DEL VALORE DELLA NUOVA SHARE E DELLA VECCHIA SHARE INSERITI NELLE CHIAVI DI REGISTRO
                    IndiceShare = 0
                    SwShareNewTrovata = False
                    SwShareOldTrovata = False
                    'PRELIEVO DEL PRIMO VALORE DI SHARE TROVATO
                    Try
                        Share = KeyLanleRixConDataShares.GetValueNames()(IndiceShare).ToString
                    Catch ex As IndexOutOfRangeException
                        Share = Nothing
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        ' Names are re-read on every pass. The loop stops when the index runs
                        ' past the last name, which sets Share to Nothing. Any other exception
                        ' sets SwErrore. An empty key gives Nothing on the first read and skips
                        ' the loop.
                        While Not (Share Is Nothing) And Not SwErrore
                            If UCase(Trim(Share)) = UCase(Trim(StringaShareOld)) Then
                                SwShareOldTrovata = True
                            End If
                            If UCase(Trim(Share)) = UCase(Trim(StringaShareNew)) Then
                                SwShareNewTrovata = True
                            End If
                            'PASSAGGIO AL VALORE SUCCESSIVO DI SHARE
                            IndiceShare += 1
                            Try
                                Share = KeyLanleRixConDataShares.GetValueNames()(IndiceShare).ToString
                            Catch ex As IndexOutOfRangeException
                                Share = Nothing
                            Catch ex As Exception
                                SwErrore = True
                            End Try
                        End While
                    End If
                    ' This passes when the scan completed or the old name was found. A completed
                    ' scan without the old name returns VALORE_DATASHARE_NON_PRESENTE.
                    If Not SwErrore Or SwShareOldTrovata Then
                        'VERIFICA ESISTENZA CHIAVE DI REGISTRO CON LA NEW SHARE
                        If SwShareOldTrovata Then
                            ' And binds tighter than Or. The rename goes ahead when the new name
                            ' is absent, or when old and new differ only in case or spaces, e.g.
                            ' "\\srv\dati" to "\\SRV\Dati". Otherwise the result is
                            ' VALORE_DATASHARE_GIA_PRESENTE.
                            If Not SwShareNewTrovata Or SwShareNewTrovata And UCase(Trim(StringaShareOld)) = UCase(Trim(StringaShareNew)) Then
                                FlagDirittiTemp(0) = ""
                                'LETTURA DEI FLAG DI DIRITTI DELLA VECCHIA SHARE
                                Try
                                    ' GetValue returns Nothing for a missing name rather than
                                    ' throwing. The Catch covers a stored value that cannot
                                    ' convert to a string array, which is then replaced by a
                                    ' one-element array holding "".
                                    FlagDiritti = KeyLanleRixConDataShares.GetValue(StringaShareOld)
                                Catch ex As Exception
                                    FlagDiritti = FlagDirittiTemp
                                End Try
                                'ELIMINAZIONE DELLA VECCHIA CHIAVE CON LA VECCHIA SHARE
                                Try
                                    ' The old entry is deleted before the new one is written. If
                                    ' SetValue then fails, the old entry is gone, the new one was
                                    ' never created, and MODIFICA_VALORE_DATASHARE_FALLITA is
                                    ' returned.
                                    KeyLanleRixConDataShares.DeleteValue(StringaShareOld)
                                Catch ex As Exception
                                    DescrizioneErroreMetodo = ex.Message
                                    SwErroreAccessoShare = True
                                End Try
                                'SE NON SI SONO VERIFICATI ERRORI ALLORA PROSEGUE LA CREAZIONE DI LA NUOVA CHIAVE CON LA NUOVA SHARE
                                If Not SwErroreAccessoShare Then
                                    Try
                                        KeyLanleRixConDataShares.SetValue(StringaShareNew, FlagDiritti)
                                    Catch ex As Exception
                                        DescrizioneErroreMetodo = ex.Message
                                        SwErroreAccessoShare = True
                                    End Try
                                End If
                                If SwErroreAccessoShare Then
                                    Return ReturnGestioneDataShare.MODIFICA_VALORE_DATASHARE_FALLITA
                                Else
                                    Return ReturnGestioneDataShare.MODIFICA_VALORE_DATASHARE_ESEGUITA
                                End If
                            Else
                                Return ReturnGestioneDataShare.VALORE_DATASHARE_GIA_PRESENTE
                            End If
                        Else
                            Return ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE
                        End If
                    Else
                        Return ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_FALLITA
                    End If
                Else
                    Return ReturnGestioneDataShare.CHIAVE_DATASHARES_NON_PRESENTE
                End If
                Finally
                    If KeyLanleRixConDataShares IsNot Nothing Then KeyLanleRixConDataShares.Close()
                    If KeyLanleRixConnector IsNot Nothing Then KeyLanleRixConnector.Close()
                End Try
            Else
                Return ReturnGestioneDataShare.LETTURA_CHIAVE_DATASHARES_FALLITA
            End If
        Else
            Return ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
        End If
    End Function

#End Region
#End Region


End Class
End Namespace

' Part of the Metodi class, which inherits MarshalByRefObject so callers in another application
' domain or remoting channel work on the instance itself rather than a copy. It holds the registry
' key and value names and XML node names the class uses, plus update-service state kept in Shared
' fields, so every instance in the application domain sees the same progress, status and current
' XML file. The constructor reads the connector's registry settings first and only then queries
' the database version, because the stored-procedure helper needs the connection timeout that the
' read returns. The Leggi functions let remote callers read the shared service state.
Imports LanleRixCon.MetodiRemoti.ModuloFunzioni
Imports LanleRix.StoredProcedures.ModuloFunzioni
Imports LanleRix.Registry.ModuloFunzioni
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Security.Principal
Imports Microsoft.Win32
Imports System.Xml
Imports System.IO

Namespace LanleRixCon.MetodiRemoti
    Partial Public Class Metodi
        Inherits MarshalByRefObject

#Region "Dichiarazioni Varie"
        Private VERSIONE_SCRIPT As Integer = 4

#Region "Costanti"
        'Valori di minimo
        Private VALORE_MINIMO_CONNECTION_TIME_OUT As Short = 30
        Private VALORE_MINIMO_ASYNCQUERY_TIME_OUT As Short = 0
        Private VALORE_MINIMO_SLEEPTHREAD_TIME_OUT As Short = 0


        'Chiavi di REGISTRY
        '20091119
        Private REGISTRY_KEY_LM_SOFTWARE_WOW6432NODE As String = "software\wow6432node"
        ''' <summary>
        ''' This is the key used alongside the WOW6432Node path above. The GarbeVo subkeys below
        ''' are relative to one of these two roots.
        ''' </summary>
        Private REGISTRY_KEY_LM_SOFTWARE As String = "software"

        ''' <summary>
        ''' Each path is a literal string that repeats its parent path, so renaming a parent key
        ''' means editing every child constant by hand.
        ''' </summary>
        Private REGISTRY_KEY_LM_GarbeVo As String = "GarbeVo"
        Private REGISTRY_KEY_LM_GarbeVo_Prerequisiti As String = "GarbeVo\Prerequisiti"

        Private REGISTRY_KEY_LM_GarbeVo_Connettori As String = "GarbeVo\Connettori"
        Private REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon As String = "GarbeVo\Connettori\LanleRixCon"
        Private REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_Aggiornamento As String = "GarbeVo\Connettori\LanleRixCon\Aggiornamento"
        Private REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_DataShares As String = "GarbeVo\Connettori\LanleRixCon\DataShares"
        Private REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon_ScriptShares As String = "GarbeVo\Connettori\LanleRixCon\ScriptShares"

        'Valori di REGISTRY
        Private REGISTRY_VALUE_AsyncQueryTimeOut As String = "AsyncQueryTimeOut"
        Private REGISTRY_VALUE_ConnectionTimeOut As String = "ConnectionTimeOut"
        Private REGISTRY_VALUE_SleepThreadTimeOut As String = "SleepThreadTimeOut"

        Private REGISTRY_VALUE_NomeServerLanleRix As String = "NomeServerLanleRix"
        Private REGISTRY_VALUE_NomeDataBaseLanleRix As String = "NomeDataBaseLanleRix"

        Private REGISTRY_VALUE_NomeServerRALBETO As String = "NomeServerRALBETO"
        Private REGISTRY_VALUE_NomeDataBaseRALBETO As String = "NomeDataBaseRALBETO"

        Private REGISTRY_VALUE_AccountUtente As String = "AccountUtente"
        Private REGISTRY_VALUE_DominioUtente As String = "DominioUtente"

        Private REGISTRY_VALUE_TipoAccount As String = "TipoAccount"

        Private REGISTRY_VALUE_TipoLogging As String = "TipoLogging"
        Private REGISTRY_VALUE_GiorniCancellazioneLog As String = "GiorniCancellazioneLog"
        Private REGISTRY_VALUE_ProductVersion As String = "ProductVersion"
        Private REGISTRY_VALUE_DefaultCulture As String = "DefaultCulture"

        ''' <summary>
        ''' The last process run is stored as five separate values (day, month, year, hour, minutes)
        ''' rather than as a single date value.
        ''' </summary>
        Private REGISTRY_VALUE_UltimaEsecuzioneProcessoGiorno As String = "UltimaEsecuzioneProcessoGiorno"
        Private REGISTRY_VALUE_UltimaEsecuzioneProcessoMese As String = "UltimaEsecuzioneProcessoMese"
        Private REGISTRY_VALUE_UltimaEsecuzioneProcessoAnno As String = "UltimaEsecuzioneProcessoAnno"
        Private REGISTRY_VALUE_UltimaEsecuzioneProcessoOra As String = "UltimaEsecuzioneProcessoOra"
        Private REGISTRY_VALUE_UltimaEsecuzioneProcessoMinuti As String = "UltimaEsecuzioneProcessoMinuti"

        ' Aggiunte 20/08/2009
        Private REGISTRY_VALUE_ACAbilitato As String = "ACAbilitato"
        ''' <summary>
        ''' Scheduling settings: an enabled flag, a start hour, a repeat interval in minutes, and
        ''' seven per-day switch values, one for each weekday.
        ''' </summary>
        Private REGISTRY_VALUE_ACOraInizio As String = "ACOraInizio"
        Private REGISTRY_VALUE_ACRipetiOgniMinuti As String = "ACRipetiOgniMinuti"
        Private REGISTRY_VALUE_ACSwLun As String = "ACSwLun"
        Private REGISTRY_VALUE_ACSwMar As String = "ACSwMar"
        Private REGISTRY_VALUE_ACSwMer As String = "ACSwMer"
        Private REGISTRY_VALUE_ACSwGio As String = "ACSwGio"
        Private REGISTRY_VALUE_ACSwVen As String = "ACSwVen"
        Private REGISTRY_VALUE_ACSwSab As String = "ACSwSab"
        Private REGISTRY_VALUE_ACSwDom As String = "ACSwDom"

        ' Aggiunte 20091203
        Private REGISTRY_VALUE_TipoAggiornamento As String = "TipoAggiornamento"
        Private REGISTRY_VALUE_GeneraScriptPerFloppy As String = "GeneraScriptPerFloppy"

        Private REGISTRY_VALUE_DominioWorkgroupLimite As String = "DominioWorkgroupLimite"
        Private REGISTRY_VALUE_CreaMacchineNuoveInCarico As String = "CreaMacchineNuoveInCarico"
        Private REGISTRY_VALUE_LimiteMacchineNuoveInCarico As String = "LimiteMacchineNuoveInCarico"
        Private REGISTRY_VALUE_PercorsoKixtart As String = "PercorsoKixtart"
        Private REGISTRY_VALUE_SIDOrganizzazioneLimite As String = "SIDOrganizzazioneLimite"

        'Aggiunte 20100212
        Private REGISTRY_VALUE_SwCaricaAncheApplicazioniDiSistema As String = "SwCaricaAncheApplicazioniDiSistema"

        'Aggiunte 20100729
        Private REGISTRY_VALUE_UploadFileDatiXML As String = "UploadFileDatiXML"
        Private REGISTRY_VALUE_DefaultDataShare As String = "DefaultDataShare"

        'Aggiunte 20100924
        Private REGISTRY_VALUE_Dominio As String = "Dominio"
        Private REGISTRY_VALUE_NomeUtente As String = "NomeUtente"
        Private REGISTRY_VALUE_Password As String = "Password"

        'Aggiunte 20101105
        Private REGISTRY_VALUE_HomeDirectory As String = "HomeDirectory"

        'Aggiunte 20101123
        'Nomi Nodi Univoci File XML
        Private XML_NODE_NAME_LISTA_APPLICAZIONI As String = "ListaApplicazioni"
        ''' <summary>
        ''' Each XML list is described by a pair of names: the container node and the name of each
        ''' item inside it.
        ''' </summary>
        Private XML_NODE_NAME_LISTA_APPLICAZIONI_APPLICAZIONE As String = "Applicazione"

        Private XML_NODE_NAME_LISTA_MODULI_HARDWARE As String = "ListaModuliHardware"
        Private XML_NODE_NAME_LISTA_MODULI_HARDWARE_MODULO_HARDWARE As String = "ModuloHardware"

        Private XML_NODE_NAME_LISTA_AMMINISTRATORI_LOCALI As String = "ListaAmministratoriLocali"
        Private XML_NODE_NAME_LISTA_AMMINISTRATORI_LOCALI_AMMINISTRATORE_LOCALE As String = "AmministratoreLocale"
        Private XML_NODE_NAME_LISTA_PROFILI_LOCALI As String = "ListaProfiliLocali"
        Private XML_NODE_NAME_LISTA_PROFILI_LOCALI_PROFILO_LOCALE As String = "ProfiloLocale"

        Private XML_NODE_NAME_LISTA_SERVIZI As String = "ListaServizi"
        Private XML_NODE_NAME_LISTA_SERVIZI_SERVIZIO As String = "Servizio"

        Private XML_NODE_NAME_LISTA_DISCHI_FISICI As String = "ListaDischiFisici"
        Private XML_NODE_NAME_LISTA_DISCHI_FISICI_DISCO_FISICO As String = "DiscoFisico"
        Private XML_NODE_NAME_LISTA_DISCHI_LOGICI As String = "ListaDischiLogici"
        Private XML_NODE_NAME_LISTA_DISCHI_LOGICI_DISCO_LOGICO As String = "DiscoLogico"

        Private XML_NODE_NAME_LISTA_PROCESSORI As String = "ListaProcessori"
        Private XML_NODE_NAME_LISTA_PROCESSORI_PROCESSORE As String = "Processore"
        Private XML_NODE_NAME_LISTA_INDIRIZZI_IP As String = "ListaIndirizziIP"
        Private XML_NODE_NAME_LISTA_INDIRIZZI_IP_INDIRIZZO_IP As String = "IndirizzoIP"

        ' Schede Di Rete
        ' 20111201
        Private XML_NODE_NAME_LISTA_SCHEDE_DI_RETE As String = "ListaSchedeDiRete"
        Private XML_NODE_NAME_LISTA_SCHEDE_DI_RETE_SCHEDA_DI_RETE As String = "SchedaDiRete"
        ''' <summary>
        ''' This resolves to the same "IndirizzoIP" name as the standalone IP list item, so nodes of
        ''' the two kinds can only be told apart by their parent node, not by their name.
        ''' </summary>
        Private XML_NODE_NAME_LISTA_SCHEDE_DI_RETE_SCHEDA_DI_RETE_INDIRIZZO_IP As String = "IndirizzoIP"

#End Region


#Region "Variabili di Istanza"
        ''' <summary>
        ''' Shared, so progress written through one instance is returned by
        ''' LeggiPercentualeEsecuzioneServizioAggiornamento on any other instance.
        ''' </summary>
        Shared PercentualeEsecuzioneServizioAggiornamento As Integer

        ''' <summary>
        ''' Per-instance, unlike the service state below, so each remote object keeps its own last
        ''' error text.
        ''' </summary>
        Private DescrizioneErroreMetodo As String = ""
        Private StringaSitoCorrente As String = ""
        Private TipoLogEventi As TipoLogging = Nothing
        Private LogEventi As LogEventi

        Shared GiorniCancellazioneLog As Integer = 0

        ''' <summary>
        ''' Starts in the waiting state until the update service writes a new value. Together with
        ''' the flag below, it is shared by all instances.
        ''' </summary>
        Shared StatoServizioAggiornamento As ReturnGestioneEsecuzioneServizio = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA
        Shared SwServizioAggiornamentoInEsecuzione As Boolean = False

        ''' <summary>
        ''' Stays empty until the update process records a file name. LeggiFileXMLCorrente returns
        ''' it unchanged.
        ''' </summary>
        Shared FileXMLCorrente As String = ""

        ''' <summary>
        ''' The getter ignores the Percorso argument. The setter writes both the path and the flag
        ''' into Shared fields, so KiXtartDisponibile("x") = True changes them for every instance.
        ''' </summary>
        Property KiXtartDisponibile(ByVal Percorso As String) As Boolean
            Get
                Return SwKiXtartDisponibile
            End Get
            Set(ByVal value As Boolean)
                PercorsoKixtart = Percorso
                SwKiXtartDisponibile = value
            End Set
        End Property
        Shared SwKiXtartDisponibile As Boolean = False
        Shared PercorsoKixtart As String = ""

#End Region

#End Region


#Region "Costruttore"
        ''' <summary>
        ''' Loads server, database, timeouts and culture from the registry and then sets
        ''' VersioneDataBaseInterna from the configured database, or to 0.0.0 when no database is
        ''' configured.
        ''' </summary>
        Public Sub New()
            Dim Chiavi As New LanleRix.Registry.ChiaviRegistro
            Dim NomeServer As String = ""
            Dim NomeDataBase As String = ""
            ' The value 30 is what is used if the registry read leaves the variable untouched. It
            ' matches the minimum connection timeout declared above.
            Dim ConnectionTimeOut As Short = 30
            Dim AsyncQueryTimeOut, SleepThreadTimeOut As Short
            ' The Italian culture is the starting value handed to the registry reader along with
            ' the other settings.
            Dim Cultura As New CultureInfo("it-IT")

            Chiavi.LeggiChiaveLMGarbevoConnettoriLanleRixCon(NomeServer, NomeDataBase, ConnectionTimeOut, AsyncQueryTimeOut, SleepThreadTimeOut, Cultura)

            ' Built after the registry read so that it receives the configured connection timeout
            ' rather than the default of 30.
            Dim StoredProc As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            ' Both names must be non-blank after trimming. For example, server "SRV" with database
            ' "  " skips the query and leaves the version at 0.0.0.
            If Trim(NomeServer) <> "" And Trim(NomeDataBase) <> "" Then
                VersioneDataBaseInterna = StoredProc.VersioneRidottaDatabase(NomeServer, NomeDataBase)
            Else
                ' Version 0.0.0 marks that no database was reachable through the configuration,
                ' and no connection is attempted in that case.
                VersioneDataBaseInterna = New Version(0, 0, 0)
            End If
        End Sub
#End Region


#Region "Metodo Di Esempio"
        ''' <summary>
        ''' Under VB's default overflow checking, a sum beyond the Integer range throws
        ''' OverflowException instead of wrapping.
        ''' </summary>
        Public Function Somma(ByVal a As Integer, ByVal b As Integer) As Integer
            Return a + b
        End Function
#End Region


#Region "Metodi Generici"
        ''' <summary>
        ''' Read-only pass-through of the connector identifier, so remote callers can read it but
        ''' cannot change it.
        ''' </summary>
        ReadOnly Property CONNECTOR_GUID() As Guid
            Get
                Return INTERNAL_CONNECTOR_GUID
            End Get
        End Property


        ReadOnly Property SERVICE_NAME() As String
            Get
                Return INTERNAL_SERVICE_NAME
            End Get
        End Property

#End Region


#Region "Variabili disponibili al servizio"
        ''' <summary>
        ''' CType to Byte is checked: a stored value of 100 returns 100, while a value outside 0 to
        ''' 255, such as 300, throws OverflowException.
        ''' </summary>
        Public Function LeggiPercentualeEsecuzioneServizioAggiornamento() As Byte
            Return CType(PercentualeEsecuzioneServizioAggiornamento, Byte)
        End Function

        ''' <summary>
        ''' Returns the shared status, which is SERVIZIO_IN_ATTESA until the update service writes
        ''' another value.
        ''' </summary>
        Public Function LeggiStatoServizioAggiornamento() As ReturnGestioneEsecuzioneServizio
            Return StatoServizioAggiornamento
        End Function

        Public Function LeggiFileXMLCorrente() As String
            Return FileXMLCorrente
        End Function
#End Region


    End Class
End Namespace

' Exposes a MarshalByRefObject, so callers in another AppDomain or process work with this instance
' through a proxy. The class keeps the registry key paths and value names it uses as string
' fields. The parameterised constructor reads connection settings from the registry and stores the
' database's version in a Shared field. Because the update service's progress and state are also
' Shared, every instance and every remote client reads the same values through the two Leggi
' functions.
Imports System.Globalization
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class Metodi
    Inherits MarshalByRefObject

    'CHIAVE REGISTRY:Garbevo\connettori\BrariDex

    ' Valori del registry
    Private REGISTRY_KEY_LM_SOFTWARE_WOW6432NODE As String = "software\wow6432node"
    ''' <summary>
    ''' The native-view root, paired with the software\wow6432node path above, which is where 32-bit
    ''' programs' keys sit on 64-bit Windows.
    ''' </summary>
    Private REGISTRY_KEY_LM_SOFTWARE As String = "software"
    ''' <summary>
    ''' Each path below extends the one before it, down to the BrariDex update subkey.
    ''' </summary>
    Private REGISTRY_KEY_LM_GarbeVo As String = "GarbeVo"
    Private REGISTRY_KEY_LM_GarbeVo_Prerequisiti As String = "GarbeVo\Prerequisiti"
    Private REGISTRY_KEY_LM_GarbeVo_Connettori As String = "GarbeVo\Connettori"
    Private REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex As String = "GarbeVo\Connettori\BrariDex"
    Private REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex_Aggiornamento As String = "GarbeVo\Connettori\BrariDex\Aggiornamento"

    Private REGISTRY_VALUE_AsyncQueryTimeOut As String = "AsyncQueryTimeOut"
    Private REGISTRY_VALUE_ConnectionTimeOut As String = "ConnectionTimeOut"
    Private REGISTRY_VALUE_SleepThreadTimeOut As String = "SleepThreadTimeOut"

    ''' <summary>
    ''' 30 is the same figure the constructor gives its local ConnectionTimeOut before the registry
    ''' read.
    ''' </summary>
    Private VALORE_MINIMO_CONNECTION_TIME_OUT As Short = 30
    Private VALORE_MINIMO_ASYNCQUERY_TIME_OUT As Short = 0
    Private VALORE_MINIMO_SLEEPTHREAD_TIME_OUT As Short = 0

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
    'Aggiornamento
    Private REGISTRY_VALUE_UltimaEsecuzioneProcessoGiorno As String = "UltimaEsecuzioneProcessoGiorno"
    ''' <summary>
    ''' The time of the last run is kept as separate day, month, year, hour and minute values rather
    ''' than one date string.
    ''' </summary>
    Private REGISTRY_VALUE_UltimaEsecuzioneProcessoMese As String = "UltimaEsecuzioneProcessoMese"
    Private REGISTRY_VALUE_UltimaEsecuzioneProcessoAnno As String = "UltimaEsecuzioneProcessoAnno"
    Private REGISTRY_VALUE_UltimaEsecuzioneProcessoOra As String = "UltimaEsecuzioneProcessoOra"
    Private REGISTRY_VALUE_UltimaEsecuzioneProcessoMinuti As String = "UltimaEsecuzioneProcessoMinuti"

    ''' <summary>
    ''' The AC group holds an enabled flag, a start hour, a repeat interval in minutes and one
    ''' switch per weekday, Monday (Lun) to Sunday (Dom).
    ''' </summary>
    Private REGISTRY_VALUE_ACAbilitato As String = "ACAbilitato"
    Private REGISTRY_VALUE_ACOraInizio As String = "ACOraInizio"
    Private REGISTRY_VALUE_ACRipetiOgniMinuti As String = "ACRipetiOgniMinuti"
    Private REGISTRY_VALUE_ACSwLun As String = "ACSwLun"
    Private REGISTRY_VALUE_ACSwMar As String = "ACSwMar"
    Private REGISTRY_VALUE_ACSwMer As String = "ACSwMer"
    Private REGISTRY_VALUE_ACSwGio As String = "ACSwGio"
    Private REGISTRY_VALUE_ACSwVen As String = "ACSwVen"
    Private REGISTRY_VALUE_ACSwSab As String = "ACSwSab"
    Private REGISTRY_VALUE_ACSwDom As String = "ACSwDom"

    ''' <summary>
    ''' The AI group uses the same layout as the AC group, with its own prefix.
    ''' </summary>
    Private REGISTRY_VALUE_AIAbilitato As String = "AIAbilitato"
    Private REGISTRY_VALUE_AIOraInizio As String = "AIOraInizio"
    Private REGISTRY_VALUE_AIRipetiOgniMinuti As String = "AIRipetiOgniMinuti"
    Private REGISTRY_VALUE_AISwLun As String = "AISwLun"
    Private REGISTRY_VALUE_AISwMar As String = "AISwMar"
    Private REGISTRY_VALUE_AISwMer As String = "AISwMer"
    Private REGISTRY_VALUE_AISwGio As String = "AISwGio"
    Private REGISTRY_VALUE_AISwVen As String = "AISwVen"
    Private REGISTRY_VALUE_AISwSab As String = "AISwSab"
    Private REGISTRY_VALUE_AISwDom As String = "AISwDom"

    Private REGISTRY_VALUE_TipoAggiornamento As String = "TipoAggiornamento"

    Private REGISTRY_VALUE_DominioWorkgroupLimite As String = "DominioWorkgroupLimite"
    Private REGISTRY_VALUE_CreaMacchineNuoveInCarico As String = "CreaMacchineNuoveInCarico"
    Private REGISTRY_VALUE_LimiteMacchineNuoveInCarico As String = "LimiteMacchineNuoveInCarico"
    Private REGISTRY_VALUE_SIDOrganizzazioneLimite As String = "SIDOrganizzazioneLimite"


    'Costante per la stringa identificativa del servizio
    'Gestita tramite proprieta

    ' Questo nome è utilizzato per disinstallare il servizio quando il connettore è
    ' rimosso e deve corrispondere a quello che utilizzeremo per la procedura di installazione
    ' (in config.vb) durante la copia dei files 

    Private Shared VersioneDataBase As Version

    '***********************************************************************
    'Descrizione : Variabili Globali dell'oggetto (valide solo a livello del metodo remoto)
    '***********************************************************************
    Private Shared GiorniCancellazioneLog As Integer
    ''' <summary>
    ''' Shared, so its value is the same for every instance;
    ''' LeggiPercentualeEsecuzioneServizioAggiornamento narrows it to Byte.
    ''' </summary>
    Private Shared PercentualeEsecuzioneServizioAggiornamento As Integer
    Private DescrizioneErroreMetodo As String
    Private StringaSitoCorrente As String = ""
    Private TipoLogEventi As New TipoLogging
    Private LogEventi As LogEventi
    ''' <summary>
    ''' Starts as SERVIZIO_IN_ATTESA. Being Shared, one value serves all instances and remote
    ''' callers.
    ''' </summary>
    Private Shared StatoServizioAggiornamento As ReturnGestioneEsecuzioneServizio = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA
    Private Shared SwServizioAggiornamentoInEsecuzione As Boolean = False

    '***********************************************************************
    'Descrizione : Costruttore senza parametri
    '***********************************************************************
    Public Sub New()
        ' This constructor leaves the Shared VersioneDataBase as it is, so it holds whatever an
        ' earlier parameterised construction set, or Nothing if none has run.
        MyBase.New()
    End Sub

    '***********************************************************************
    'Descrizione : Costruttore
    '***********************************************************************
    Public Sub New(ByVal SwConnect As Boolean)

        MyBase.New()

        '**************************************************************************
        'Verifica se il db ha la storia
        '**************************************************************************
        Dim ModuloChiaviRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim NomeServerLanleRix As String = ""
        Dim NomeDatabaseLanleRix As String = ""
        ' These starting values (timeout 30, empty names, en-US culture) stay in effect for any
        ' argument the registry reader leaves unchanged.
        Dim ConnectionTimeOut As Short = 30
        Dim AsyncQueryTimeOut, SleepThreadTimeOut As Short
        Dim DominioUtente As String = ""
        Dim AccountUtente As String = ""
        Dim CultureInfo As New CultureInfo("en-US")

        ' Fills the server, database, timeout, account and culture locals that the following lines
        ' use.
        ModuloChiaviRegistro.LeggiChiaveLMGarbevoConnettoriBrariDex(NomeServerLanleRix, NomeDatabaseLanleRix, ConnectionTimeOut, AsyncQueryTimeOut, SleepThreadTimeOut, DominioUtente, AccountUtente, CultureInfo)
        ' The connection timeout read from the registry is passed on here, so it also applies to
        ' the version query.
        Dim ModuloStoreProcedures As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' Both names must be non-blank after trimming. For example, a server name of "  " skips
        ' the query and gives Version(0,0,0). Each call to this constructor overwrites the Shared
        ' version for all instances.
        If Trim(NomeServerLanleRix) <> "" And Trim(NomeDatabaseLanleRix) <> "" Then
            VersioneDataBase = ModuloStoreProcedures.VersioneRidottaDatabase(NomeServerLanleRix, NomeDatabaseLanleRix)
        Else
            VersioneDataBase = New Version(0, 0, 0)
        End If


    End Sub


    'Descrizione : Test comunicazione fra server e client
    Public Function Somma(ByVal a As Integer, ByVal b As Integer) As Integer
        ' With VB's default integer overflow checking, a sum beyond Integer.MaxValue raises
        ' OverflowException instead of wrapping.
        Return a + b
    End Function

    Public ReadOnly Property CONNECTOR_GUID() As Guid
        Get
            ' Returns the identifier held in ModuloFunzioni, so remote clients can read it through
            ' the proxy.
            Return ModuloFunzioni.INTERNAL_CONNECTOR_GUID
        End Get
    End Property

    Public ReadOnly Property SERVICE_NAME() As String
        Get
            Return ModuloFunzioni.INTERNAL_SERVICE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Restituisce Percentuale di esecuzione del servizio di aggiornamento
    ''' </summary>
    ''' <returns>Percentuale di esecuzione del servizio di aggiornamento</returns>
    ''' <remarks></remarks>

    Public Function LeggiPercentualeEsecuzioneServizioAggiornamento() As Byte
        ' CByte rounds and range-checks the value: any value outside 0–255 raises
        ' OverflowException, so percentages from 0 to 100 convert unchanged.
        Return CByte(PercentualeEsecuzioneServizioAggiornamento)
    End Function

    ''' <summary>
    ''' Restituisce Stato servizio di Aggiornamento
    ''' </summary>
    ''' <returns>Stato servizio aggiornamento</returns>
    ''' <remarks></remarks>
    Public Function LeggiStatoServizioAggiornamento() As ReturnGestioneEsecuzioneServizio
        ' Returns the Shared state, so every instance reports the same value.
        Return StatoServizioAggiornamento
    End Function

End Class

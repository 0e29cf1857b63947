' Holds fixed registry names as constants of ChiaviRegistro: key names under the local machine
' hive, one registry value name, and a private count. All members are constants with no logic.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Drawing
Imports System.Security
Imports System.Security.AccessControl
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO

Partial Public Class ChiaviRegistro

#Region "GRAFICI"

#End Region

#Region "OPZIONI"

#Region "AVANZATE"

#End Region

#Region "OGGETTI"

#End Region

#Region "REMOTE CONTROL"

    ''' <summary>
    ''' Private, so only code inside ChiaviRegistro can read this count of 15.
    ''' </summary>
    Private Const NUMERO_CONTROLLI_REMOTI As Integer = 15

#End Region

#End Region

#Region "LOCAL MACHINE"

    ''' <summary>
    ''' Registry key names ignore case, so this lowercase path matches Software\Wow6432Node. On
    ''' 64-bit Windows that key holds the 32-bit view of the software key.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_SOFTWARE_WOW6432NODE As String = "software\wow6432node"
    ''' <summary>
    ''' A 32-bit process that opens this key on 64-bit Windows is redirected to the wow6432node
    ''' view. A 64-bit process gets the native view.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_SOFTWARE As String = "software"
    ''' <summary>
    ''' The uppercase spelling does not change the lookup, since key names ignore case.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_SYSTEM As String = "SYSTEM"
    ''' <summary>
    ''' REGISTRY_KEY_LM_SOFTWARE_GarbeVo_LanleRixNet already starts with this segment. Opening that
    ''' path beneath a key already opened at GarbeVo would look for GarbeVo\GarbeVo\LanleRixNet.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_GarbeVo As String = "GarbeVo"
    ''' <summary>
    ''' This is a relative path with a backslash, so it opens in one call under either software or
    ''' software\wow6432node. REGISTRY_KEY_LM_GarbeVo and REGISTRY_KEY_LM_GarbeVo_LanleRixNet hold
    ''' its two segments separately.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_SOFTWARE_GarbeVo_LanleRixNet As String = "GarbeVo\LanleRixNet"
    Public Const REGISTRY_KEY_LM_GarbeVo_LanleRixNet As String = "LanleRixNet"
    ''' <summary>
    ''' Holds one segment with no backslash. A deeper key needs segments joined by a backslash.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_GarbeVo_Connettori As String = "Connettori"
    Public Const REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixPortal As String = "LanleRixPortal"
    Public Const REGISTRY_KEY_LM_LanleRixCon As String = "LanleRixCon"
    Public Const REGISTRY_KEY_LM_BrariDex As String = "BrariDex"
    ''' <summary>
    ''' Its value is LogiXNET, not the LanleRixNet text of REGISTRY_KEY_LM_GarbeVo_LanleRixNet, so
    ''' the two name different keys.
    ''' </summary>
    Public Const REGISTRY_KEY_LM_LanleRixNet As String = "LogiXNET"
    ''' <summary>
    ''' Names a registry value rather than a key. It is read inside an already opened key, not
    ''' passed as a subkey path.
    ''' </summary>
    Public Const REGISTRY_VALUE_PERCORSO_AGGIORNAMENTI As String = "PercorsoAggiornamenti"

#End Region

#Region "VARIE"

#End Region

#Region "TICKET"

#End Region

#Region "PATH PARZIALI"
#End Region

#Region "VALORI DI DEFAULT"

#End Region

#Region "DIMENSIONE FINESTRE"


#Region "FINESTRA MAIN FORM"
#End Region

#Region "FINESTRA STAMPA"
#End Region

#Region "FINESTRA ASSEGNA CHIAMATA"
#End Region

#Region "FINESTRA DIAGRAMMA_CHIAMATE_DIPENDENTI"
#End Region

#Region "FINESTRA DIAGRAMMA_PIANO OPERATIVO"
#End Region

#Region "FINESTRA DIRITTI DATABASE"
#End Region

#Region "FINESTRA GESTIONE COLONNE"
#End Region

#Region "FINESTRA LISTA TEMPLATE MESSAGGI"
#End Region

#Region "FINESTRA LOG"
#End Region

#Region "FINESTRA MEMBRI RUOLO DATABASE"
#End Region

#Region "FINESTRA BOZZA PIANO OPERATIVO"
#End Region

#Region "FINESTRA RICERCA NODO IN STRUTTURA"
#End Region

#Region "FINESTRA SFOGLIA STRUTTURA"
#End Region

#Region "FINESTRA LISTA ACCESSORI"
#End Region

#Region "FINESTRA TEMPLATE MESSAGGIO MAIL"
#End Region

#Region "FINESTRA MESSAGGIO MAIL"
#End Region

#Region "FINESTRA WIZARD TEMPLATE MESSAGGIO"
#End Region

#Region "FINESTRA LISTA AMMINISTRATORI GLOBALI"
#End Region

#Region "FINESTRA LISTA AMMINISTRATORI LOCALI"
#End Region

#Region "FINESTRA LISTA INTERFACCE DI RETE"
#End Region

#Region "FINESTRA LISTA DISCHI FISICI"
#End Region

#Region "FINESTRA LISTA DISCHI LOGICI"
#End Region

#Region "FINESTRA PROPRIETA TIPO PROBLEMA"
#End Region

#Region "FINESTRA LOG ERRORI DI IMPORT DEL TEMPLATE STAMPA"
#End Region

#Region "FINESTRA LISTA CONNETTORI OPEN"
#End Region

#End Region

End Class

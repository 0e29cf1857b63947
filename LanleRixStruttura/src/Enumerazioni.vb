' Shared enumerations for dialog button results, kinds of composable objects and suppliers,
' approval filters, association direction, update connectors, tree views and log levels.
Imports LanleRix
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.DBM
Imports LanleRix.Forms.DialogCreaServizio
Imports System.Windows.Forms

Public Enum DialogSelezioneGenericoBottoni
  BUTTON_NESSUNO=0
  BUTTON_1=1
  BUTTON_2=2
End Enum

''' <summary>
''' Byte-backed, so values must stay within 0 to 255; 0 to 7 are used.
''' </summary>
Public Enum TipoOggettoComposizione As Byte
  NESSUNO=0
  SERVIZIO_ENTERPRISE=1
  OGGETTO_HARDWARE=2
  POSTAZIONE=3
  CONTRATTO=4
  TICKET_SUPPORTO=5
  FORNITORE_ACQUISTO=6
  FORNITORE_SUPPORTO=7
End Enum

Public Enum TipoApprovazioneOggetto As Byte
  ''' <summary>
  ''' As the zero value, it is what a default-initialised field holds, selecting both approval
  ''' states.
  ''' </summary>
  APPROVATO_E_NON_APPROVATO=0
  APPROVATO=1
  NON_APPROVATO=2
End Enum

Public Enum TipoFornitore As Byte
  NESSUNO=0
  FORNITORE_ACQUISTO=1
  FORNITORE_SUPPORTO=2
End Enum

Public Enum TipoAssociazione As Byte
  ASSOCIA_ACCESSORIO_A_MASTER=0
  ASSOCIA_MASTER_A_ACCESSORIO=1
End Enum

'Le righe Immodificabili vanno tenute in sync con la tabella MetriConnettoreAggiornamento
Public Enum TipoConnettoreAggiornamento As Byte
  ''' <summary>
  ''' Values are written out explicitly so each member's number stays fixed if members are
  ''' reordered.
  ''' </summary>
  CONNETTORE_GENERICO=0
  'lanlerix
  CONNETTORE_LANLERIX=1
  CONNETTORE_LOGIXWEB=2
  CONNETTORE_LOGIXPORTAL=3

  'microsoft
  CONNETTORE_MICROSOFT_RALBETO=4

  'open
  CONNETTORE_OPEN=5
End Enum

Public Enum TipoAlbero
  MACRO_ORGANIZZAZIONI=0
  REGIONI=1
  TECNICI=2
  QG_FLAG1=3
  QG_FLAG2=4
  QG_FLAG3=5
End Enum

''' <summary>
''' Friend restricts this enum to the declaring assembly.
''' </summary>
Friend Enum TipoMessaggioLog
  TIPO_INFO=0
  TIPO_WARNING=1
  TIPO_ERROR=2
End Enum

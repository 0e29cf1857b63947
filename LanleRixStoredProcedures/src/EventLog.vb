Public Enum EventLogRowType As Byte
    INFO = 0
    WARNING = 1
    CRITICAL = 2
End Enum

Public Enum EventLogWriteType As Integer
    WRITE_ALWAYS = 0
    WRITE_IF_REQUESTED = 1
End Enum


''' <summary>
''' Value = 3 × level + target: level 0 critical, 1 adds warning, 2 adds info; target 0 system,
''' 1 SQL, 2 both. Example: INFO_WARNING_CRITICAL_SQL is 3 × 2 + 1 = 7.
''' </summary>
<Serializable()> Public Enum LoggingType As Integer 'ho dovuto mettere SERIALIZABLE, altrimenti dalla pagina di CONFIGURAZIONE.ASPX, al momento del salvataggio 
    'mi veniva dato ERRORE di SERIALIZABILITA' sullo SqlParameter del Setup LoggingLevel
    CRITICAL_SYSTEM = 0
    CRITICAL_SQL = 1
    CRITICAL_SQL_SYSTEM = 2

    WARNING_CRITICAL_SYSTEM = 3
    WARNING_CRITICAL_SQL = 4
    WARNING_CRITICAL_SQL_SYSTEM = 5

    INFO_WARNING_CRITICAL_SYSTEM = 6
    INFO_WARNING_CRITICAL_SQL = 7
    INFO_WARNING_CRITICAL_SQL_SYSTEM = 8
End Enum

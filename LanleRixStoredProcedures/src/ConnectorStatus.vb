''' <summary>
''' Byte codes for connector states: 0 is web, 1 to 5 are NT-service conditions, and 6 is forbidden.
''' </summary>
Public Enum ConnectorStatus As Byte
    CONNECTOR_WEB = 0
    CONNECTOR_NTSERVICE_RUNNING = 1
    CONNECTOR_NTSERVICE_STOPPED = 2
    CONNECTOR_NTSERVICE_PAUSED = 3
    CONNECTOR_NTSERVICE_WARNING = 4
    CONNECTOR_NTSERVICE_ERROR = 5
    CONNECTOR_FORBIDDEN = 6
End Enum

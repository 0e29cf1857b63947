''' <summary>
''' Byte codes numbering the three connector kinds from 0 to 2.
''' </summary>
Public Enum ConnectorType As Byte
    WEB_PAGE = 0
    NT_SERVICE = 1
    WEB_SERVICE = 2
End Enum

''' <summary>
''' Two Byte-backed query kinds, where QueryStandard is zero and therefore the default value.
''' </summary>
Public Enum TipoQueryHardwareSoftwareServizi As Byte
    QueryStandard = 0
    QueryServiziEnterprise = 1
End Enum

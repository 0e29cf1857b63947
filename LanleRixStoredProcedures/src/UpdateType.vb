''' <summary>
''' Integer values are explicit, with FULL_UPDATE at zero as the default and INCREMENTAL_UPDATE at
''' one.
''' </summary>
<Serializable()>
Public Enum UpdateType As Integer
    FULL_UPDATE = 0
    INCREMENTAL_UPDATE = 1
End Enum

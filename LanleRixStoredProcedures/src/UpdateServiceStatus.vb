''' <summary>
''' Members have no explicit values, so they run 0 to 3 as Byte, making UPDATE_COMPLETED_CORRECTLY
''' the zero default.
''' </summary>
<Serializable()>
Public Enum UpdateServiceStatus As Byte
    UPDATE_COMPLETED_CORRECTLY
    UPDATE_RUNNING
    UPDATE_FINISHED_UNEXPECTEDLY
    UPDATE_COMPLETED_WITH_ERRORS
End Enum

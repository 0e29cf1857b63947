''' <summary>
''' I Tipi disponibili da inserire nel log di OLD
''' </summary>
''' <remarks></remarks>
Public Enum OLD_TipoMessaggio As Integer
    ''' <summary>
    ''' No explicit values, so declaration order sets them: TIPO_INFO is 0, TIPO_WARNING 1,
    ''' TIPO_ERROR 2.
    ''' </summary>
    TIPO_INFO
    TIPO_WARNING
    TIPO_ERROR
End Enum

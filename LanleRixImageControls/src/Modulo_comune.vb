''' <summary>
''' Holds one shared read-only Guid value for use across the project.
''' </summary>
Module Modulo_comune
    Public ReadOnly GUID_NULLO As System.Guid = New System.Guid("00000000-0000-0000-0000-000000000000")
End Module

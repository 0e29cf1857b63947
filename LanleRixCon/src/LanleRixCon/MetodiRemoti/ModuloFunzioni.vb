' Constants of the LanleRixCon connector that Metodi reads through ModuloFunzioni (declared nowhere
' in the repository; written from their uses).
Namespace LanleRixCon.MetodiRemoti
    Module ModuloFunzioni
        Public ReadOnly GUID_NULLO As Guid = New Guid("00000000-0000-0000-0000-000000000000")
        Public ReadOnly DATA_DUMMY As Date = #1/1/1800#
        ''' <summary>
        ''' The connector's GUID in the LanleRix database: the one the stored procedures use for this
        ''' connector (SP.GUID_LOGIXCON).
        ''' </summary>
        Public ReadOnly INTERNAL_CONNECTOR_GUID As Guid = New LanleRix.StoredProcedures.SP(0).GUID_LOGIXCON
        ''' <summary>
        ''' The Windows service the connector runs as (the name the client screens control).
        ''' </summary>
        Public Const INTERNAL_SERVICE_NAME As String = "LanleRixCon"
    End Module
End Namespace

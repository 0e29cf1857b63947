' Module of the BrariDex remote methods that Metodi*.vb read (ModuloFunzioni.INTERNAL_CONNECTOR_GUID,
' DATA_DUMMY, GUID_NULLO...), declared nowhere in the repository.
Friend Module ModuloFunzioni

    ''' <summary>
    ''' Name of the connector's Windows service (HKLM SYSTEM\CurrentControlSet\Services\BrariDex),
    ''' also the NomeServizioNT written with each log line.
    ''' </summary>
    Friend Const INTERNAL_SERVICE_NAME As String = "BrariDex"

    ''' <summary>
    ''' Date that marks "no date" (the same #1/1/1800# as SP.DATA_DUMMY).
    ''' </summary>
    Friend ReadOnly DATA_DUMMY As Date = #1/1/1800#

    Friend ReadOnly GUID_NULLO As New Guid("00000000-0000-0000-0000-000000000000")

    ''' <summary>
    ''' GUID of the BrariDex connector in the LanleRix database, as the stored procedures know it.
    ''' </summary>
    Friend ReadOnly Property INTERNAL_CONNECTOR_GUID As Guid
        Get
            Return New LanleRix.StoredProcedures.SP(30).GUID_BRARIDEX
        End Get
    End Property

    ''' <summary>
    ''' Runs a query that returns one minimum-version string on the LanleRix database and parses it
    ''' into a Version; "0.0.0" when no row comes back or the connection or query fails.
    ''' </summary>
    Friend Function RecuperaVersioneMinimaConnettore(ByVal NomeServer As String,
                                                     ByVal NomeDataBase As String,
                                                     ByVal ConnectionTimeOut As Short,
                                                     ByVal StringaQuerySQL As String) As Version
        Dim VS As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim StringaVersioneMinimaConnettore As String = "0.0.0"
        Try
            Using ConnessioneLanleRix As New SqlClient.SqlConnection(VS.StringaConnessione(NomeServer, NomeDataBase))
                ConnessioneLanleRix.Open()
                Using ReaderLanleRix As SqlClient.SqlDataReader = New SqlClient.SqlCommand(StringaQuerySQL, ConnessioneLanleRix).ExecuteReader()
                    If ReaderLanleRix.Read() Then StringaVersioneMinimaConnettore = Trim(ReaderLanleRix.GetString(0))
                End Using
            End Using
        Catch ex As SqlClient.SqlException
        Catch ex As InvalidOperationException
        End Try
        Return New Version(StringaVersioneMinimaConnettore)
    End Function

End Module

' Provides SQL Server CLR scalar functions that each open the in-process context connection, run
' one parameterized select on a hardware, transfer-history or workstation table, and reduce the
' first row read to a single value. Every function follows the same sequence: build the command
' text, bind the GUID arguments, execute inside a Try, read at most one row, close the reader and
' connection, and return. In each function a failing ExecuteReader is caught and leaves the
' default result, such as False, 0, SqlDateTime.MinValue or a zero-filled byte array. In most
' functions an error while reading the column is also caught. The order by clause decides which
' row counts as first, so asc or desc selects the earliest or latest record.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Returns True only when a row exists for the organization, enterprise service and workstation
    ''' and the SIDPostazione of the first row read equals SIDPostazione. Returns False when there is
    ''' no row or the query fails.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNPostazioneContenutaInServizioEnterprise(ByVal SIDOrganizzazione As SqlGuid, _
                                                           ByVal SIDServizioEnterprise As SqlGuid, _
                                                           ByVal SIDPostazione As SqlGuid) As SqlBoolean
        '***corpo della funzione
        Dim Trovato As SqlBoolean = False
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objDbReaderHardware As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False
        ' Despite its name, this Guid receives the SIDPostazione column read back from the query;
        ' it starts as GUID_NULLO.
        Dim SIDHardware As Guid = GUID_NULLO
        ' Column ordinal passed to GetGuid; the query selects a single column, so it is 0.
        Dim progressivo As Integer = 0

        ' The context connection reuses the calling session and its transaction instead of opening
        ' a network connection; DataAccessKind.Read on the attribute lets the function query
        ' through it.
        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        ' The where clause already filters on SIDPostazione, so any row read carries the same
        ' workstation value that is compared below.
        comando = "select SIDPostazione"
        comando += _
            " from SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDPostazione = @SIDPostazione"
        comando += _
            "   and SIDServizioEnterprise = @SIDServizioEnterprise"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        ' The SqlGuid arguments are bound as parameters, so the GUID values never become part of
        ' the command text.
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
        objSQLComando.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
        ' A failing query is swallowed here: errore becomes True, no reader exists, and the
        ' function falls through to return False without reporting anything.
        Try
            objDbReaderHardware = objSQLComando.ExecuteReader
        Catch ex As Exception
            errore = True
        End Try
        If errore = False Then
            With objDbReaderHardware
                If .HasRows = True Then
                    ' Several rows (one per service group and technical role) all hold this
                    ' workstation, so whichever row comes first decides the same result.
                    .Read()
                    progressivo = 0
                    ' A NULL SIDPostazione would make GetGuid throw, and because this read is
                    ' outside any Try, that exception reaches the SQL caller.
                    SIDHardware = .GetGuid(progressivo)
                    If SIDHardware = SIDPostazione Then
                        Trovato = True
                    Else
                        Trovato = False
                    End If
                Else
                    Trovato = False
                End If
                .Close()
            End With
        End If

        ' This Close runs on both paths; when ExecuteReader failed, there is no reader and only
        ' the connection needs closing.
        objSQLConnessione.Close()
        FNPostazioneContenutaInServizioEnterprise = Trovato
    End Function

    ''' <summary>
    ''' Returns the warranty expiry of a hardware item as DataDecorrenzaGaranzia plus
    ''' DurataGaranziaMesi months from the first matching Hardware row, or SqlDateTime.MinValue
    ''' otherwise.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNWarrantyExpiration(ByVal SIDOrganizzazione As SqlGuid, _
                                      ByVal SIDHardware As SqlGuid) As SqlDateTime
        '***corpo della funzione
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objDbReaderHardware As SqlDataReader = Nothing
        Dim objDataDecorrenzaGaranzia As DateTime
        ' Read with GetByte, so the column must come back as a tinyint and the duration spans 0 to
        ' 255 months.
        Dim objDurataGaranza As Byte
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim comando As String = ""
        Dim errore As Boolean = False
        ' Receives column 0, SIDOrganizzazione, and serves only as a found flag compared with
        ' GUID_NULLO after the read.
        Dim strSIDHardware As Guid = GUID_NULLO
        ' The .Value turns the SqlDateTime minimum into a Date; a caller also receives this value
        ' when the query fails.
        Dim objScadenzaGaranzia As Date = SqlDateTime.MinValue.Value

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select SIDOrganizzazione, DataDecorrenzaGaranzia, DurataGaranziaMesi"
        comando += _
            " from Hardware"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDHardware = @SIDHardware"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            objDbReaderHardware = objSQLComando.ExecuteReader
        Catch ex As Exception
            errore = True
            ' The error text is sent only when a pipe is available; either way the function
            ' returns normally with the default date.
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objDbReaderHardware
                ' Try/Finally without Catch: the reader and connection are closed even if
                ' GetDateTime or GetByte throws, for example on a NULL start date or a non-tinyint
                ' duration, but the exception still reaches the SQL caller.
                Try
                    If .HasRows = True Then
                        .Read()
                        strSIDHardware = .GetGuid(0)
                        objDataDecorrenzaGaranzia = .GetDateTime(1)
                        objDurataGaranza = .GetByte(2)
                    End If
                Finally
                    .Close()
                    objSQLConnessione.Close()
                End Try
            End With
            ' Without a matching row the result stays SqlDateTime.MinValue and no month arithmetic
            ' runs.
            If strSIDHardware <> GUID_NULLO Then
                ' Adding months keeps the day of month and clamps to the target month's last day:
                ' a duration of 24 from the 15th gives the 15th two years later, 0 gives the start
                ' date itself, and 1 from the 31st into a 30-day month gives the 30th.
                objScadenzaGaranzia = DateAdd(DateInterval.Month, objDurataGaranza, objDataDecorrenzaGaranzia)
            End If
        End If
        ' This Close covers the path where ExecuteReader failed and the Finally never ran; closing
        ' an already closed SqlConnection does nothing.
        objSQLConnessione.Close()
        FNWarrantyExpiration = objScadenzaGaranzia
    End Function

    ''' <summary>
    ''' Returns the highest ProgressivoModifica logged in HardwareLogModifiche for the hardware
    ''' item, or 0 when there is no row, the query fails or the value cannot be read as Int32.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNHardwareLastChange(ByVal SIDOrganizzazione As SqlGuid, _
                                        ByVal SIDHardware As SqlGuid) As SqlInt32
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False
        ' A result of 0 looks the same whether the log is empty, the read failed or a stored
        ' progressive is 0.
        Dim objLastChange As SqlInt32 = 0

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select ProgressivoModifica"
        comando += _
            " from HardwareLogModifiche"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDHardware = @SIDHardware"
        ' Descending order puts the largest progressive first, so one Read is enough: with logged
        ' progressives 1, 2 and 5 the function returns 5.
        comando += _
            "   order by ProgressivoModifica desc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        ' GetInt32 throws on a NULL or non-int column; the message goes to the
                        ' pipe, and the default 0 is kept.
                        objLastChange = .GetInt32(0)
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNHardwareLastChange = objLastChange
    End Function

    ''' <summary>
    ''' Returns the earliest DataModifica in StoricoTrasferimenti for the hardware item, or
    ''' SqlDateTime.MinValue when there is no row or the read fails.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNHardwareFirstMove(ByVal SIDOrganizzazione As SqlGuid, _
                                     ByVal SIDHardware As SqlGuid) As SqlDateTime
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False
        ' Here this variable holds the earliest date; SqlDateTime.MinValue is the result whenever
        ' nothing is read.
        Dim objLastMove As SqlDateTime = SqlDateTime.MinValue

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select DataModifica"
        comando += _
            " from StoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDHardware = @SIDHardware"
        ' SQL Server sorts NULL first in ascending order, so a row with a NULL DataModifica would
        ' be the one read, make GetDateTime throw and leave the default.
        comando += " order by DataModifica asc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        objLastMove = .GetDateTime(0)
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNHardwareFirstMove = objLastMove
    End Function

    ''' <summary>
    ''' Returns the SIDOperatoreModifica bytes of the earliest transfer row for the hardware item;
    ''' it uses the same ordering as FNHardwareFirstMove, so with distinct dates both describe the
    ''' same row.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNHardwareFirstMoveOperator(ByVal SIDOrganizzazione As SqlGuid, _
                                           ByVal SIDHardware As SqlGuid) As SqlBinary
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        ' New Byte(85) allocates 86 zeroed bytes because VB array bounds are inclusive; this array
        ' is returned as is when no row is read or the cast fails.
        Dim objOperatore As Byte() = New Byte(85) {}
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select SIDOperatoreModifica"
        comando += _
            " from StoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDHardware = @SIDHardware"
        ' Rows that share a DataModifica come back in no defined order, so with ties the operator
        ' returned is not tied to a fixed row.
        comando += " order by DataModifica asc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        ' GetValue yields DBNull for a NULL column, which CType cannot turn into
                        ' Byte(); that failure is caught, and the zeroed default is kept. The
                        ' Byte() converts to SqlBinary on return.
                        objOperatore = CType(.GetValue(0), Byte())
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNHardwareFirstMoveOperator = objOperatore
    End Function

    ''' <summary>
    ''' Mirrors FNHardwareFirstMove with descending order, giving the latest DataModifica for the
    ''' hardware item, or SqlDateTime.MinValue.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNHardwareLastMove(ByVal SIDOrganizzazione As SqlGuid, _
                                    ByVal SIDHardware As SqlGuid) As SqlDateTime
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False
        Dim objLastMove As SqlDateTime = SqlDateTime.MinValue

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select DataModifica"
        comando += _
            " from StoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDHardware = @SIDHardware"
        ' In descending order NULL dates sort last, so one is read only when every row for the
        ' item has a NULL date.
        comando += " order by DataModifica desc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        objLastMove = .GetDateTime(0)
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNHardwareLastMove = objLastMove
    End Function

    ''' <summary>
    ''' Returns the operator bytes of the latest transfer row; it shares the desc ordering of
    ''' FNHardwareLastMove so the two results describe the same row when dates are distinct.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNHardwareLastMoveOperator(ByVal SIDOrganizzazione As SqlGuid, _
                                           ByVal SIDHardware As SqlGuid) As SqlBinary
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objOperatore As Byte() = New Byte(85) {}
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select SIDOperatoreModifica"
        comando += _
            " from StoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDHardware = @SIDHardware"
        comando += " order by DataModifica desc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        ' On success the returned length is whatever the column holds, not
                        ' necessarily the 86 bytes of the default.
                        objOperatore = CType(.GetValue(0), Byte())
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNHardwareLastMoveOperator = objOperatore
    End Function

    ''' <summary>
    ''' Works like FNHardwareFirstMove but over PostazioniStoricoTrasferimenti keyed by
    ''' SIDPostazione, returning a workstation's earliest transfer date or SqlDateTime.MinValue.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNWorkstationFirstMove(ByVal SIDOrganizzazione As SqlGuid, _
                                        ByVal SIDPostazione As SqlGuid) As SqlDateTime
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False
        Dim objLastMove As SqlDateTime = SqlDateTime.MinValue

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select DataModifica"
        comando += _
            " from PostazioniStoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDPostazione = @SIDPostazione"
        ' With ascending order, a NULL DataModifica would be read first and leave the default.
        comando += " order by DataModifica asc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        objLastMove = .GetDateTime(0)
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNWorkstationFirstMove = objLastMove
    End Function

    ''' <summary>
    ''' Returns the operator bytes of a workstation's earliest transfer, with a zero-filled 86-byte
    ''' array when there is no row or the read fails.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNWorkstationFirstMoveOperator(ByVal SIDOrganizzazione As SqlGuid, _
                                                ByVal SIDPostazione As SqlGuid) As SqlBinary
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objOperatore As Byte() = New Byte(85) {}
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select SIDOperatoreModifica"
        comando += _
            " from PostazioniStoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDPostazione = @SIDPostazione"
        ' This ordering must match FNWorkstationFirstMove for the two results to describe the same
        ' transfer.
        comando += " order by DataModifica asc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        objOperatore = CType(.GetValue(0), Byte())
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNWorkstationFirstMoveOperator = objOperatore
    End Function

    ''' <summary>
    ''' Returns a workstation's latest transfer date from PostazioniStoricoTrasferimenti, or
    ''' SqlDateTime.MinValue when there is none or the read fails.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNWorkstationLastMove(ByVal SIDOrganizzazione As SqlGuid, _
                                       ByVal SIDPostazione As SqlGuid) As SqlDateTime
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False
        Dim objLastMove As SqlDateTime = SqlDateTime.MinValue

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select DataModifica"
        comando += _
            " from PostazioniStoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDPostazione = @SIDPostazione"
        comando += " order by DataModifica desc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        objLastMove = .GetDateTime(0)
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNWorkstationLastMove = objLastMove
    End Function

    ''' <summary>
    ''' Returns the operator bytes of a workstation's latest transfer, pairing with
    ''' FNWorkstationLastMove through the same descending order.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNWorkstationLastMoveOperator(ByVal SIDOrganizzazione As SqlGuid, _
                                               ByVal SIDPostazione As SqlGuid) As SqlBinary
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objOperatore As Byte() = New Byte(85) {}
        Dim objPipe As SqlPipe = SqlContext.Pipe
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select SIDOperatoreModifica"
        comando += _
            " from PostazioniStoricoTrasferimenti"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        comando += _
            "   and SIDPostazione = @SIDPostazione"
        ' Equal DataModifica values leave the order among those rows undefined, so ties decide
        ' nothing here.
        comando += " order by DataModifica desc"
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        objSQLComando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader()
        Catch ex As Exception
            errore = True
            If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        objOperatore = CType(.GetValue(0), Byte())
                    Catch ex As Exception
                        If objPipe IsNot Nothing Then objPipe.Send(ex.Message)
                    End Try
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNWorkstationLastMoveOperator = objOperatore
    End Function

    ''' <summary>
    ''' Looks up, within the organization, the Postazioni row whose SIDUtenteDominioAssociato equals
    ''' the login's SID and returns its SIDPostazione, or GUID_NULLO when no such row exists.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared _
        Function FNCurrentSIDToFirstSIDPostazione(ByVal SIDOrganizzazione As SqlGuid) As SqlGuid
        Dim objSQLComando As SqlCommand = Nothing
        Dim objSQLConnessione As SqlConnection
        Dim objSQLDbReader As SqlDataReader = Nothing
        Dim comando As String = ""
        Dim errore As Boolean = False
        ' Assigned only inside the reader branch; when ExecuteReader fails, the function returns
        ' this SqlGuid's default value rather than GUID_NULLO.
        Dim objSIDPostazione As SqlGuid

        objSQLConnessione = New SqlConnection("context connection=true")
        objSQLConnessione.Open()
        comando = "select SIDPostazione"
        comando += _
            " from Postazioni"
        comando += _
            " where SIDOrganizzazione = @SIDOrganizzazione"
        ' original_login() names the login that opened the connection even under EXECUTE AS
        ' impersonation, and suser_sid turns it into its security identifier, so the match follows
        ' the connecting login.
        comando += _
            "   and SIDUtenteDominioAssociato = suser_sid(original_login())"
        ' There is no order by, so when several workstations belong to the same login, SQL Server
        ' decides which row comes first.
        objSQLComando = New SqlCommand(comando, objSQLConnessione)
        objSQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Try
            objSQLDbReader = objSQLComando.ExecuteReader
        Catch ex As Exception
            ' This function sends no pipe message, so a failed query is silent.
            errore = True
        End Try
        If errore = False Then
            With objSQLDbReader
                If .HasRows = True Then
                    .Read()
                    Try
                        ' A NULL SIDPostazione makes GetGuid throw; the Catch maps that to
                        ' GUID_NULLO, the same result as no match.
                        objSIDPostazione = .GetGuid(0)
                    Catch ex As Exception
                        objSIDPostazione = GUID_NULLO
                    End Try
                Else
                    objSIDPostazione = GUID_NULLO
                End If
                .Close()
            End With
        End If
        objSQLConnessione.Close()
        FNCurrentSIDToFirstSIDPostazione = objSIDPostazione
    End Function

End Class

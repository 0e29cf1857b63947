' Synchronizes the physical-disk and logical-disk rows of one hardware record with an XML
' inventory block, inside a SQL transaction supplied by the caller. Each function first deletes
' the rows for the given organization and hardware whose AggiornamentoAutomatico is 1. It then
' walks the child nodes of its XML block and reads and truncates the attributes of each node. A
' count by DeviceID decides whether the node becomes an insert or an update. The two functions
' share no state, but both need ConnessioneSQLCorrente open with TransazioneSQL already begun on
' it; neither commits nor rolls back. Each failure is tagged with a step number, stored in
' StringaErrore and sent to the client through the SQL Server context pipe.
#Const nTEST = 0



Imports System.Math
Imports System.Convert
Imports Microsoft.SqlServer.Server
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.SqlTypes
Imports System.Xml


Partial Module Funzioni_XML


    ''' <summary>
    ''' Writes the physical disks in DischiFisiciXML for one organization and hardware pair. If
    ''' DischiFisiciXML is Nothing, no query runs and the function returns True. Otherwise the
    ''' result is False if the initial delete fails, or if the last node processed fails.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLDischiFisiciInOggettoHardware( _
            ByRef ConnessioneSQLCorrente As System.Data.SqlClient.SqlConnection, _
            ByRef TransazioneSQL As System.Data.SqlClient.SqlTransaction, _
            ByRef StringaErrore As SqlTypes.SqlString, _
            ByRef SIDOperatore() As Byte, _
            ByVal DataModifica As DateTime, _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, ByVal DischiFisiciXML As XmlNode) As Boolean

        Dim NomeStoredCorrente As String
        Dim SQLQueryCommand As SqlClient.SqlCommand
        Dim AttributoValore As String
        Dim DeviceID, Caption, FirmwareRevision, InterfaceType, UniqueID, Manufacturer, MediaType, SerialNumber, Model As String
        Dim Size As Int64

        Dim QueryString As String
        Dim Errore As Boolean
        Dim PassoCorrente As Int16
        Dim PipeMessaggio As SqlPipe
        Dim Counter As Integer

        Errore = False
        ' Used only as the prefix of error messages, so a message shows which of the two functions
        ' failed.
        NomeStoredCorrente = "ScriviBloccoXMLDischiFisiciInOggettoHardware"
        ' The SQL Server context pipe. Every failure below is both stored in StringaErrore and
        ' sent here, so the client sees earlier failures even when a later node succeeds.
        PipeMessaggio = SqlContext.Pipe
        Counter = 0
        QueryString = ""
        Dim DBReader As System.Data.SqlClient.SqlDataReader = Nothing
        PassoCorrente = 0
        ' With no XML block the table is left untouched. Existing disks are therefore kept, not
        ' cleared, when the inventory omits this section.
        If Not DischiFisiciXML Is Nothing Then
            ' Only rows with AggiornamentoAutomatico = 1 are removed. Rows with any other value
            ' survive, and the count query below can still match them by DeviceID.
            QueryString = "delete from HardwareDischiFisici"
            QueryString = QueryString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            QueryString = QueryString & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            QueryString = QueryString & "   and AggiornamentoAutomatico = 1"

            SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
            ' A command run on a connection with a pending local transaction must carry that
            ' transaction. Every command built below repeats this assignment.
            SQLQueryCommand.Transaction = TransazioneSQL
            '************************ 
            'Primo passo 
            '************************ 
            PassoCorrente = 1
            Try
                SQLQueryCommand.ExecuteNonQuery()
            Catch ex As Exception
                Errore = True
                ' Builds the message from the step number padded to four digits. For example, step
                ' 1 gives "[ScriviBloccoXMLDischiFisiciInOggettoHardware - 0001] - " followed by
                ' the exception text.
                StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                PipeMessaggio.Send(StringaErrore.ToString)
            End Try
            ' If the delete failed, no node is processed and the function returns False.
            If Not Errore Then
                ' Each child node of the block is treated as one disk, and its data is read from
                ' attributes.
                For Each xRowNodeDetail As XmlNode In DischiFisiciXML
                    ' Errore is reset for every node. A failure on one disk does not stop the
                    ' following ones, and the returned value reflects only the last node
                    ' processed.
                    Errore = False
                    PassoCorrente = 2
                    Try
                        ' A missing DeviceID attribute makes Attributes("DeviceID") return
                        ' Nothing, so reading .Value throws. That becomes a step 2 error and the
                        ' node is skipped. A child that is not an element, whose Attributes is
                        ' Nothing, fails the same way.
                        DeviceID = xRowNodeDetail.Attributes("DeviceID").Value
                    Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                        PipeMessaggio.Send(StringaErrore.ToString)
                    End Try
                    If Not Errore Then
                        ' A DeviceID that is empty or only whitespace skips the node silently,
                        ' without setting Errore.
                        If DeviceID.Trim <> "" Then

                            ' Left keeps the first 20 characters. For example, a 26-character ID
                            ' is stored as its first 20.
                            If Len(DeviceID) > 20 Then
                                DeviceID = Left(DeviceID, 20)
                            End If
                            Try
                                ' All attributes other than DeviceID are optional. A missing one
                                ' throws on .Value and falls back to an empty string.
                                Caption = xRowNodeDetail.Attributes("Caption").Value
                            Catch ex As Exception
                                Caption = ""
                            End Try
                            If Len(Caption) > 100 Then
                                Caption = Left(Caption, 100)
                            End If
                            Try
                                InterfaceType = xRowNodeDetail.Attributes("InterfaceType").Value
                            Catch ex As Exception
                                InterfaceType = ""
                            End Try
                            If Len(InterfaceType) > 20 Then
                                InterfaceType = Left(InterfaceType, 20)
                            End If
                            Try
                                MediaType = xRowNodeDetail.Attributes("MediaType").Value
                            Catch ex As Exception
                                MediaType = ""
                            End Try
                            If Len(MediaType) > 30 Then
                                MediaType = Left(MediaType, 30)
                            End If
                            Try
                                FirmwareRevision = xRowNodeDetail.Attributes("FirmwareRevision").Value
                            Catch ex As Exception
                                FirmwareRevision = ""
                            End Try
                            If Len(FirmwareRevision) > 20 Then
                                FirmwareRevision = Left(FirmwareRevision, 20)
                            End If
                            Try
                                Manufacturer = xRowNodeDetail.Attributes("Manufacturer").Value
                            Catch ex As Exception
                                Manufacturer = ""
                            End Try
                            If Len(Manufacturer) > 30 Then
                                Manufacturer = Left(Manufacturer, 30)
                            End If
                            Try
                                Model = xRowNodeDetail.Attributes("Model").Value
                            Catch ex As Exception
                                Model = ""
                            End Try
                            If Len(Model) > 50 Then
                                Model = Left(Model, 50)
                            End If
                            Try
                                SerialNumber = xRowNodeDetail.Attributes("SerialNumber").Value
                            Catch ex As Exception
                                SerialNumber = ""
                            End Try
                            If Len(SerialNumber) > 100 Then
                                SerialNumber = Left(SerialNumber, 100)
                            End If
                            Try
                                ' CLng parses the attribute text. A missing or non-numeric Size
                                ' gives 0 instead of an error, so the disk is still written.
                                Size = CLng(xRowNodeDetail.Attributes("Size").Value)
                            Catch ex As Exception
                                Size = 0
                            End Try

                            ' The check is repeated after truncation. An ID of 25 spaces followed
                            ' by "X" passes the first check, but its first 20 characters are all
                            ' spaces, so it is skipped here.
                            If DeviceID.Trim <> "" Then

                                '*********************************************************************
                                '* Itera sui dischi fisici presenti e li aggiunge 
                                '*********************************************************************
                                Counter = 0
                                ' Counts the rows for this hardware with the same DeviceID,
                                ' comparing trimmed and upper-cased values on both sides, so "
                                ' disk0" matches "DISK0". Matches can be rows that survived the
                                ' delete, or rows inserted by an earlier node of this same call.
                                QueryString = "select count(*)"
                                QueryString = QueryString & " from HardwareDischiFisici"
                                QueryString = QueryString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                QueryString = QueryString & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                                QueryString = QueryString & "   and upper(rtrim(ltrim(DeviceID))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(DeviceID) & "')))"
                                SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
                                SQLQueryCommand.Transaction = TransazioneSQL

                                '************************ 
                                'Secondo Passo
                                '************************ 
                                PassoCorrente = 3
                                Try
                                    ' If ExecuteReader throws, DBReader stays Nothing. The Errore
                                    ' check below keeps it from being used.
                                    DBReader = SQLQueryCommand.ExecuteReader()
                                Catch ex As Exception
                                    Errore = True
                                    StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                                    PipeMessaggio.Send(StringaErrore.ToString)
                                End Try
                                If Not Errore Then
                                    With DBReader
                                        ' count(*) returns a single row. If no row is read,
                                        ' Counter keeps the 0 set above and the disk is inserted.
                                        If .HasRows Then
                                            .Read()
                                            Counter = .GetInt32(0)
                                        End If
                                    End With
                                    ' The reader is closed before the next command on the same
                                    ' connection. Unless multiple active result sets are enabled,
                                    ' a connection allows only one open data reader at a time.
                                    DBReader.Close()
                                    DBReader = Nothing
                                    '**********************************************
                                    'Se il counter è a 0 allora inserisce il disco
                                    'altrimenti aggiorna disco
                                    '**********************************************					
                                    If Counter = 0 Then

                                        '************************ 
                                        'Terzo Passo 
                                        '************************ 
                                        QueryString = "insert into HardwareDischiFisici (SIDOrganizzazione, SIDHardware, DeviceID, AggiornamentoAutomatico, Caption,"
                                        ' Counter = 0 leads to an insert with
                                        ' AggiornamentoAutomatico = 1, so the next call's delete
                                        ' will remove this row and rebuild it from the newer XML.
                                        QueryString = QueryString & "   InterfaceType, MediaType, FirmwareRevision, Manufacturer, Model, SerialNumber, Size, SIDOperatoreModifica, DataModifica)"
                                        QueryString = QueryString & " values ('" & SIDOrganizzazione.ToString & "',"
                                        QueryString = QueryString & " '" & SIDHardware.ToString & "',"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(DeviceID) & "',"
                                        QueryString = QueryString & "1,"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(Caption) & "',"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(InterfaceType) & "',"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(MediaType) & "',"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(FirmwareRevision) & "',"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(Manufacturer) & "',"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(Model) & "',"
                                        QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(SerialNumber) & "',"
                                        ' Size is a number and goes into the query without quotes.
                                        ' The default 0 is written when the attribute was missing
                                        ' or unreadable.
                                        QueryString = QueryString & Size.ToString & ","
                                        ' The operator SID and DataModifica passed by the caller
                                        ' are stamped on each inserted or updated row.
                                        QueryString = QueryString & BinaryToSQLString(SIDOperatore) & ","
                                        QueryString = QueryString & TimeToSQLString(DataModifica) & ")"
                                        SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
                                        SQLQueryCommand.Transaction = TransazioneSQL
                                        ' Step 4 marks a failed insert. The node's Errore stays
                                        ' True and is returned only if this is the last node.
                                        PassoCorrente = 4
                                        Try
                                            SQLQueryCommand.ExecuteNonQuery()
                                        Catch ex As Exception
                                            Errore = True
                                            StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                                            PipeMessaggio.Send(StringaErrore.ToString)
                                        End Try
                                    Else
                                        '************************ 
                                        'Quarto Passo 
                                        '************************ 
                                        QueryString = "update HardwareDischiFisici"
                                        ' Counter > 0 leads to an update. It sets
                                        ' AggiornamentoAutomatico to 1, so a surviving row with
                                        ' another value becomes subject to the next call's delete.
                                        ' The WHERE clause uses the same trimmed, case-insensitive
                                        ' DeviceID match as the count, so every matching row is
                                        ' overwritten.
                                        QueryString = QueryString & " set AggiornamentoAutomatico = 1,"
                                        QueryString = QueryString & "   Caption = '" & FormattaStringaPerQuerySQL(Caption) & "',"
                                        QueryString = QueryString & "   InterfaceType = '" & FormattaStringaPerQuerySQL(InterfaceType) & "',"
                                        QueryString = QueryString & "   MediaType = '" & FormattaStringaPerQuerySQL(MediaType) & "',"
                                        QueryString = QueryString & "   FirmwareRevision = '" & FormattaStringaPerQuerySQL(FirmwareRevision) & "',"
                                        QueryString = QueryString & "   Manufacturer = '" & FormattaStringaPerQuerySQL(Manufacturer) & "',"
                                        QueryString = QueryString & "   Model = '" & FormattaStringaPerQuerySQL(Model) & "',"
                                        QueryString = QueryString & "   SerialNumber = '" & FormattaStringaPerQuerySQL(SerialNumber) & "',"
                                        QueryString = QueryString & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                                        QueryString = QueryString & "   DataModifica =" & TimeToSQLString(DataModifica)
                                        QueryString = QueryString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        QueryString = QueryString & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                                        QueryString = QueryString & "   and upper(rtrim(ltrim(DeviceID))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(DeviceID) & "')))"
                                        SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
                                        SQLQueryCommand.Transaction = TransazioneSQL
                                        ' Step 5 marks a failed update, reported in the same
                                        ' format as the other steps.
                                        PassoCorrente = 5
                                        Try
                                            SQLQueryCommand.ExecuteNonQuery()
                                        Catch ex As Exception
                                            Errore = True
                                            StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                                            PipeMessaggio.Send(StringaErrore.ToString)
                                        End Try
                                    End If ' Fine controllo su Counter = 0
                                End If ' Controllo passo 3
                            End If ' Controllo sul DeviceID sullo specifico disco
                        End If ' Controllo sul DeviceID generico
                    End If ' Controllo passo 2
                Next
            End If ' Controllo passo 1
        End If	'	Controllo XMLHardwareDischi diverso da nothing

        ' True when the block was absent, held no nodes, or its last node finished without error.
        Return Not Errore
    End Function

    ''' <summary>
    ''' Same flow as the physical-disk function, applied to HardwareDischiLogici with its own
    ''' attribute set. Both the "Size" and "FreeSpace" attributes are read as 64-bit numbers. The
    ''' result rules are the same: True for a Nothing block, otherwise the outcome of the delete or
    ''' of the last node processed.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLDischiLogiciInOggettoHardware( _
            ByRef ConnessioneSQLCorrente As System.Data.SqlClient.SqlConnection, _
            ByRef TransazioneSQL As System.Data.SqlClient.SqlTransaction, _
            ByRef StringaErrore As SqlTypes.SqlString, _
            ByRef SIDOperatore() As Byte, _
            ByVal DataModifica As DateTime, _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, ByVal DischiLogiciXML As XmlNode) As Boolean

        Dim NomeStoredCorrente As String
        Dim AttributoValore As String
        Dim DeviceID, Description, FileSystem, ProviderName, VolumeSerialNumber, VolumeName As String
        Dim TotalSpace, FreeSpace As Int64

        Dim QueryString As String
        Dim Errore As Boolean
        Dim SQLQueryCommand As SqlClient.SqlCommand
        Dim PassoCorrente As Int16
        Dim PipeMessaggio As SqlPipe
        Dim Counter As Integer

        Errore = False
        ' Prefix of this function's error messages, for example
        ' "[ScriviBloccoXMLDischiLogiciInOggettoHardware - 0003] - ".
        NomeStoredCorrente = "ScriviBloccoXMLDischiLogiciInOggettoHardware"
        PipeMessaggio = SqlContext.Pipe
        Counter = 0
        QueryString = ""
        Dim DBReader As System.Data.SqlClient.SqlDataReader = Nothing
        PassoCorrente = 0

        ' A Nothing block leaves the logical-disk rows as they are and returns True.
        If Not DischiLogiciXML Is Nothing Then
            ' Clears only the rows flagged AggiornamentoAutomatico = 1 for this organization and
            ' hardware. Any other rows remain and can be matched by DeviceID below.
            QueryString = "delete from HardwareDischiLogici"
            QueryString = QueryString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            QueryString = QueryString & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            QueryString = QueryString & "   and AggiornamentoAutomatico = 1"

            SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
            ' The transaction must be attached because the connection has a pending local
            ' transaction. Later commands repeat this.
            SQLQueryCommand.Transaction = TransazioneSQL
            '************************ 
            'Primo passo 
            '************************ 
            PassoCorrente = 1
            Try
                SQLQueryCommand.ExecuteNonQuery()
            Catch ex As Exception
                Errore = True
                StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                PipeMessaggio.Send(StringaErrore.ToString)
            End Try
            ' If the delete fails, the loop is skipped and False is returned.
            If Not Errore Then
                For Each xRowNodeDetail As XmlNode In DischiLogiciXML
                    ' Reset per node: a bad volume is reported through the pipe, and processing
                    ' continues with the next one.
                    Errore = False
                    PassoCorrente = 2
                    Try
                        ' Without a DeviceID attribute, or on a node without attributes, reading
                        ' .Value throws. This is a step 2 error and the node is skipped.
                        DeviceID = xRowNodeDetail.Attributes("DeviceID").Value
                    Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                        PipeMessaggio.Send(StringaErrore.ToString)
                    End Try
                    If Not Errore Then
                        ' Blank or whitespace-only IDs are skipped without reporting an error.
                        If DeviceID.Trim <> "" Then
                            If Len(DeviceID) > 20 Then
                                DeviceID = Left(DeviceID, 20)
                            End If
                            Try
                                ' Optional attributes fall back to an empty string when missing,
                                ' because .Value on Nothing throws.
                                Description = xRowNodeDetail.Attributes("Description").Value
                            Catch ex As Exception
                                Description = ""
                            End Try
                            If Len(Description) > 50 Then
                                Description = Left(Description, 50)
                            End If
                            Try
                                FileSystem = xRowNodeDetail.Attributes("FileSystem").Value
                            Catch ex As Exception
                                FileSystem = ""
                            End Try
                            If Len(FileSystem) > 20 Then
                                FileSystem = Left(FileSystem, 20)
                            End If
                            Try
                                ' TotalSpace is read from the "Size" attribute and written to the
                                ' Size column. A missing or non-numeric value becomes 0.
                                TotalSpace = CLng(xRowNodeDetail.Attributes("Size").Value)
                            Catch ex As Exception
                                TotalSpace = 0
                            End Try
                            Try
                                ' FreeSpace follows the same rule: a missing or unparsable value
                                ' becomes 0 rather than an error.
                                FreeSpace = CLng(xRowNodeDetail.Attributes("FreeSpace").Value)
                            Catch ex As Exception
                                FreeSpace = 0
                            End Try
                            Try
                                ProviderName = xRowNodeDetail.Attributes("ProviderName").Value
                            Catch ex As Exception
                                ProviderName = ""
                            End Try
                            ' ProviderName allows the longest value in this block. For example, a
                            ' 300-character name keeps its first 255.
                            If Len(ProviderName) > 255 Then
                                ProviderName = Left(ProviderName, 255)
                            End If
                            Try
                                VolumeSerialNumber = xRowNodeDetail.Attributes("VolumeSerialNumber").Value
                            Catch ex As Exception
                                VolumeSerialNumber = ""
                            End Try
                            If Len(VolumeSerialNumber) > 100 Then
                                VolumeSerialNumber = Left(VolumeSerialNumber, 100)
                            End If
                            Try
                                VolumeName = xRowNodeDetail.Attributes("VolumeName").Value
                            Catch ex As Exception
                                VolumeName = ""
                            End Try
                            If Len(VolumeName) > 50 Then
                                VolumeName = Left(VolumeName, 50)
                            End If

                            '*********************************************************************
                            '* Itera sui dischi logici presenti e li aggiunge 
                            '*********************************************************************
                            Counter = 0
                            ' Counts existing rows with the same trimmed, case-insensitive
                            ' DeviceID. This covers rows kept by the delete and rows inserted
                            ' earlier in this loop for a repeated ID.
                            QueryString = "select count(*)"
                            QueryString = QueryString & " from HardwareDischiLogici"
                            QueryString = QueryString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            QueryString = QueryString & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                            QueryString = QueryString & "   and upper(rtrim(ltrim(DeviceID))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(DeviceID) & "')))"
                            SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
                            SQLQueryCommand.Transaction = TransazioneSQL

                            '************************ 
                            'Secondo Passo
                            '************************ 
                            PassoCorrente = 3
                            Try
                                ' A failed ExecuteReader leaves DBReader as Nothing. Errore
                                ' prevents it from being read or closed.
                                DBReader = SQLQueryCommand.ExecuteReader()
                            Catch ex As Exception
                                Errore = True
                                StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                                PipeMessaggio.Send(StringaErrore.ToString)
                            End Try
                            If Not Errore Then
                                With DBReader
                                    ' count(*) yields one row. If none is read, Counter stays 0
                                    ' and an insert follows.
                                    If .HasRows Then
                                        .Read()
                                        Counter = .GetInt32(0)
                                    End If
                                End With
                                ' The reader must be closed before the insert or update runs on
                                ' the same connection, which allows one open reader at a time
                                ' unless multiple active result sets are enabled.
                                DBReader.Close()
                                DBReader = Nothing
                                '**********************************************
                                'Se il counter è a 0 allora inserisce il disco
                                'altrimenti aggiorna disco
                                '**********************************************					
                                If Counter = 0 Then

                                    '************************ 
                                    'Terzo Passo 
                                    '************************ 
                                    QueryString = "insert into HardwareDischiLogici (SIDOrganizzazione, SIDHardware, DeviceID, AggiornamentoAutomatico, Description,"
                                    ' An insert with AggiornamentoAutomatico = 1 makes the row
                                    ' replaceable by the next call's delete.
                                    QueryString = QueryString & "  FileSystem, Size, FreeSpace, ProviderName, VolumeSerialNumber, VolumeName, SIDOperatoreModifica, DataModifica)"
                                    QueryString = QueryString & " values ('" & SIDOrganizzazione.ToString & "',"
                                    QueryString = QueryString & " '" & SIDHardware.ToString & "',"
                                    QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(DeviceID) & "',"
                                    QueryString = QueryString & "1,"
                                    QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(Description) & "',"
                                    QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(FileSystem) & "',"
                                    ' TotalSpace and FreeSpace are written as unquoted numbers,
                                    ' for example 0 when the attributes were absent.
                                    QueryString = QueryString & TotalSpace.ToString & ","
                                    QueryString = QueryString & FreeSpace.ToString & ","
                                    QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(ProviderName) & "',"
                                    QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(VolumeSerialNumber) & "',"
                                    QueryString = QueryString & " '" & FormattaStringaPerQuerySQL(VolumeName) & "',"
                                    ' The operator SID and modification time come from the caller
                                    ' and are the same for every row written in this call.
                                    QueryString = QueryString & BinaryToSQLString(SIDOperatore) & ","
                                    QueryString = QueryString & TimeToSQLString(DataModifica) & ")"
                                    SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
                                    SQLQueryCommand.Transaction = TransazioneSQL
                                    ' Step 4 identifies an insert failure in the message.
                                    PassoCorrente = 4
                                    Try
                                        SQLQueryCommand.ExecuteNonQuery()
                                    Catch ex As Exception
                                        Errore = True
                                        StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                                        PipeMessaggio.Send(StringaErrore.ToString)
                                    End Try
                                Else
                                    '************************ 
                                    'Quarto Passo 
                                    '************************ 
                                    QueryString = "update HardwareDischiLogici"
                                    ' The update rewrites every descriptive and size column of
                                    ' each row matching the DeviceID. It sets
                                    ' AggiornamentoAutomatico to 1, so the row will be deleted and
                                    ' rebuilt on the next call.
                                    QueryString = QueryString & " set AggiornamentoAutomatico = 1,"
                                    QueryString = QueryString & "   Description = '" & FormattaStringaPerQuerySQL(Description) & "',"
                                    QueryString = QueryString & "   FileSystem = '" & FormattaStringaPerQuerySQL(FileSystem) & "',"
                                    QueryString = QueryString & "   Size = " & TotalSpace.ToString & ","
                                    QueryString = QueryString & "   FreeSpace = " & FreeSpace.ToString & ","
                                    QueryString = QueryString & "   ProviderName = '" & FormattaStringaPerQuerySQL(ProviderName) & "',"
                                    QueryString = QueryString & "   VolumeSerialNumber = '" & FormattaStringaPerQuerySQL(VolumeSerialNumber) & "',"
                                    QueryString = QueryString & "   VolumeName = '" & FormattaStringaPerQuerySQL(VolumeName) & "',"
                                    QueryString = QueryString & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                                    QueryString = QueryString & "   DataModifica =" & TimeToSQLString(DataModifica)
                                    QueryString = QueryString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    QueryString = QueryString & "   and SIDHardware = '" & SIDHardware.ToString & "'"
                                    QueryString = QueryString & "   and upper(rtrim(ltrim(DeviceID))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(DeviceID) & "')))"

                                    SQLQueryCommand = New SqlClient.SqlCommand(QueryString, ConnessioneSQLCorrente)
                                    SQLQueryCommand.Transaction = TransazioneSQL
                                    '************************ 
                                    'Quarto Passo 
                                    '************************ 
                                    PassoCorrente = 5
                                    Try
                                        SQLQueryCommand.ExecuteNonQuery()
                                    Catch ex As Exception
                                        Errore = True
                                        StringaErrore = "[" & NomeStoredCorrente & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
                                        PipeMessaggio.Send(StringaErrore.ToString)
                                    End Try

                                End If 'Fine controllo su Counter = 0
                            End If 'Controllo passo 3 
                        End If ' Controllo sul DeviceID
                    End If ' Controllo passo 2
                Next
            End If ' Controllo passo 1
        End If	'	Controllo XMLHardwareDischi diverso da nothing

        ' Returns the negation of the last Errore value: True when nothing failed in the last step
        ' taken for the last node, or when there was nothing to process.
        Return Not Errore
    End Function
End Module

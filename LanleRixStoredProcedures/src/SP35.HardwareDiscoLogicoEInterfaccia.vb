' Calls four SQL Server stored procedures, one per method, passing details of a hardware item's
' logical disks and network interfaces. Each method follows the same steps. It looks up the
' procedure name in the schema table by its code and opens a connection built from the server and
' database names. It confirms the procedure exists in the dbo schema, then calls it with the
' @Ritorno and @StringaErrore output parameters followed by the method's own inputs. No method
' returns a value; the outcome is left in the class fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which each call overwrites, so a caller must
' read them before making the next call on the same instance.
Option Explicit On
Option Strict Off

Imports System.Data.SqlClient
Imports System.Data
Imports LanleRix.Interfaccia
Imports LanleRix.Database
Imports LanleRix.Password
Imports LanleRix.Organizzazione
Imports LanleRix.Struttura
Imports LanleRix.Utility
Imports LanleRix.Prodotto
Imports LanleRix.Rete
Imports LanleRix.Monitoring
Imports LanleRix.Software
Imports LanleRix.Kit
Imports LanleRix.Hardware
Imports LanleRix.Console
Imports LanleRix.Ticket
Imports LanleRix.LicenseServer
Imports LanleRix.Collector
Imports LanleRix.SP
Imports LanleRix.Statistics
Imports LanleRix.Jobs
Imports LanleRix.Query
Imports LanleRix.Messages
Imports LanleRix.Monitoring.MonitoringBaseData35
Imports LanleRix.EventLog
Imports LanleRix.BackupManagement
Imports LanleRix.LanleRixWorkFlows
Imports LanleRix.Finance
Imports LanleRix.Info


Partial Public Class SP35

#Region " Nested Class "

#End Region

#Region " Metodi Private per parametro opzionale"

#End Region

#Region " Stored Procedures"

    '---------------------------------------------------------- Hardware
    Friend Sub SPHardwareDiscoLogicoAggiuntaManuale350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid,
                                                       ByVal DeviceID As String, ByVal Description As String, ByVal FileSystem As String, ByVal Size As Integer, ByVal FreeSpace As Integer,
                                                       ByVal ProviderName As String, ByVal VolumeSerialNumber As String, ByVal VolumeName As System.Data.SqlTypes.SqlString)

        ' Sends one disk's device identifier, description, file system, size, free space,
        ' provider, serial number and volume name, for a given organization and hardware item, to
        ' the procedure registered under SPHardwareDiscoLogicoAggiuntaManuale.
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' The procedure name comes from the schema table entry for this code, not from a literal.
        ' The same value feeds the existence check, the command text and the error description
        ' lookup below, so all three always refer to one procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareDiscoLogicoAggiuntaManuale).NomeOggetto
        ' The flag and the code are reset at entry so nothing from a previous call leaks into this
        ' one. StringaErrore_internal is not reset because every path below writes it before
        ' returning.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the two names. A failure to open is
        ' caught here rather than thrown, and it only sets ErroreConnessione.
        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch e As Exception
            ' ErroreConnessione defaults to False and turns True only here. That sends control to
            ' the final Else branch, with the exception text kept as the message and
            ' NumeroErrore_internal left at 0.
            ErroreConnessione = True
            StringaErrore_internal = e.Message
        End Try

        If ErroreConnessione = False Then

            ' Before calling the procedure, sysobjects is queried for a dbo object with that name.
            ' QUOTENAME brackets the name so it is parsed as one identifier, and the name travels
            ' as a parameter instead of being pasted into the SQL text.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ' 128 characters is the length of a SQL Server object name (sysname).
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' A row means the procedure exists in this database. With no row, the resource
                    ' message for a procedure unavailable in this version is stored and the
                    ' procedure is never called.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed on both branches. While a data reader is open, ADO.NET
                    ' rejects further commands on the same connection unless multiple active
                    ' result sets are enabled, so the procedure call below depends on this step.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' ComandoSQL is replaced by a new command whose text is just the procedure
                    ' name. With CommandType.StoredProcedure the provider calls the procedure by
                    ' name and binds the parameters below by their names, so the order in which
                    ' they are added does not matter.
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message
                End Try
                If ErroreFunzione_internal = False Then


                    ' @Ritorno and @StringaErrore are output parameters filled in by the
                    ' procedure. Their starting values are placeholders only and are read back
                    ' after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' An output NVarChar parameter needs an explicit Size because there is no
                    ' input value to infer a length from. 4000 is the longest nvarchar length
                    ' short of MAX, so longer procedure messages would be cut to that.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The indexer returns the parameter object just added, so setting Value
                    ' through it is the same as setting ParametroSQL_internal.Value.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                    ' NVarChar inputs get no Size, so the provider takes the length from each
                    ' string value as passed.
                    NomeParametroSQL_internal = "@DeviceID"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DeviceID

                    NomeParametroSQL_internal = "@Description"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Description

                    NomeParametroSQL_internal = "@FileSystem"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = FileSystem

                    ' Size and FreeSpace arrive as Integer and are sent as BigInt parameters, so
                    ' on this path their range is that of Integer.
                    NomeParametroSQL_internal = "@Size"
                    TipoParametroSQL_internal = SqlDbType.BigInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Size

                    NomeParametroSQL_internal = "@Freespace"
                    TipoParametroSQL_internal = SqlDbType.BigInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = FreeSpace

                    NomeParametroSQL_internal = "@ProviderName"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ProviderName

                    NomeParametroSQL_internal = "@VolumeSerialNumber"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = VolumeSerialNumber

                    ' VolumeName is a SqlString rather than a String, so passing SqlString.Null
                    ' makes the procedure receive SQL NULL.
                    NomeParametroSQL_internal = "@VolumeName"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = VolumeName

                    ' Any exception from execution, such as a server error raised inside the
                    ' procedure or a lost connection, is recorded as code 1001 with the exception
                    ' text. In that case the output parameters are not read and no description
                    ' lookup takes place.
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = e.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            ' With Option Strict Off, the Object value converts implicitly to
                            ' Integer. If the conversion fails, the code becomes -1 and the
                            ' exception text is stored, but the next step overwrites that text.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch e As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = e.Message
                        End Try
                        ' The procedure's own message replaces whatever StringaErrore_internal
                        ' held. If the output value cannot be converted to String, the message
                        ' becomes empty instead.
                        Try
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only the sign of the return code decides the flag: a positive code is
                        ' success, and zero or a negative code is failure. For example, @Ritorno =
                        ' 1 clears ErroreFunzione_internal, while 0 or -5 sets it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For every code except -1 and -2, success codes included, the message
                        ' becomes the text StringaDescrizioneErrore35 gives for this procedure
                        ' name and code. Tracing: @Ritorno = 3 gives success with the looked-up
                        ' text for 3; @Ritorno = -2 gives failure and keeps the procedure's
                        ' @StringaErrore text; a failed read of @Ritorno gives -1 and also keeps
                        ' @StringaErrore, or an empty string.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' Reached after every handled outcome above, so the connection opened at the start is
            ' closed whether the call succeeded or not.
            Connessione.Close()

        Else
            ' Only the flag is set here. The message already holds the Open exception text, and
            ' NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Runs the same open, check, call and decode sequence as the disk method above, for the
    ''' procedure registered under SPHardwareDiscoLogicoElimina. Besides the rights flag, it sends
    ''' only the organization, hardware and DeviceID values, and it reports through the same shared
    ''' fields.
    ''' </summary>
    Friend Sub SPHardwareDiscoLogicoElimina350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid,
                                               ByVal DeviceID As String)

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' If the procedure found under this code is absent from the database, the call ends with
        ' the version resource message and the procedure is not executed.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareDiscoLogicoElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch e As Exception
            ErroreConnessione = True
            StringaErrore_internal = e.Message
        End Try

        If ErroreConnessione = False Then

            ' Same existence test as in the disk method. Its reader must be closed before the
            ' procedure command can run on this connection.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message
                End Try
                If ErroreFunzione_internal = False Then


                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                    ' DeviceID is the only text input in this method, and its NVarChar length
                    ' comes from the string value itself.
                    NomeParametroSQL_internal = "@DeviceID"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DeviceID

                    Try
                        ' A failure here yields code 1001 with the exception text and skips the
                        ' output read-back and the description lookup.
                        ComandoSQL.ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = e.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch e As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = e.Message
                        End Try
                        Try
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Same decoding as before: a positive code is success, zero or negative is
                        ' failure. Codes other than -1 and -2 take their message from the common
                        ' lookup rather than from @StringaErrore.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' Closed after every handled outcome of this call.
            Connessione.Close()

        Else
            ' Connection failure: the flag is set, the message holds the Open exception text, and
            ' the code stays 0.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Sends an interface GUID, description and MAC address, for an organization and hardware item,
    ''' to the procedure registered under SPHardwareInterfacciaManualeCreaOModifica. It uses the
    ''' same sequence and the same shared result fields as the disk methods.
    ''' </summary>
    Friend Sub SPHardwareInterfacciaManualeCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid,
                                                       ByVal SIDInterfaccia As System.Guid, ByVal DescrizioneInterfaccia As String, ByVal MACAddress As String)

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' The name resolved here is used for both the existence check and the error description
        ' lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareInterfacciaManualeCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch e As Exception
            ErroreConnessione = True
            StringaErrore_internal = e.Message
        End Try

        ' The existence check, the call and the close run only when the connection opened.
        If ErroreConnessione = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that follows.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message
                End Try
                If ErroreFunzione_internal = False Then


                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                    ' SIDInterfaccia is passed as given; no GUID is generated here, so the caller
                    ' chooses which identifier the procedure receives.
                    NomeParametroSQL_internal = "@SIDInterfaccia"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDInterfaccia

                    NomeParametroSQL_internal = "@DescrizioneInterfaccia"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneInterfaccia

                    ' The MAC address is sent as text exactly as supplied, with no format check or
                    ' normalization on this side.
                    NomeParametroSQL_internal = "@MACAddress"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MACAddress

                    Try
                        ' Execution exceptions again map to code 1001 with the exception text.
                        ComandoSQL.ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = e.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch e As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = e.Message
                        End Try
                        Try
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A positive return code is success; zero or a negative code is failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' The lookup text replaces the procedure's message for every code except
                        ' -1 and -2.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' Closed after every handled outcome of the call.
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Sends the organization, hardware and interface GUIDs to the procedure registered under
    ''' SPHardwareInterfacciaElimina. It uses the same sequence and shared result fields as the
    ''' other three methods.
    ''' </summary>
    Friend Sub SPHardwareInterfacciaElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid,
                                               ByVal SIDInterfaccia As System.Guid)

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' The procedure name for this code drives the existence check, the command text and the
        ' description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareInterfacciaElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch e As Exception
            ErroreConnessione = True
            StringaErrore_internal = e.Message
        End Try

        ' Nothing below runs if Open failed; the final Else only sets the flag.
        If ErroreConnessione = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando_internal

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command reuses this connection.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message
                End Try
                If ErroreFunzione_internal = False Then


                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                    ' The interface is identified to the procedure only by this GUID together with
                    ' the organization and hardware GUIDs.
                    NomeParametroSQL_internal = "@SIDInterfaccia"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDInterfaccia

                    Try
                        ' An exception here gives code 1001 and skips reading the output
                        ' parameters.
                        ComandoSQL.ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = e.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch e As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = e.Message
                        End Try
                        Try
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Same sign rule as the other methods: only a positive @Ritorno clears the
                        ' error flag.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Codes -1 and -2 keep the @StringaErrore text; any other code takes its
                        ' description from StringaDescrizioneErrore35.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            ' Closed whatever the outcome of the handled steps above.
            Connessione.Close()

        Else
            ' Only the flag is set here; the message already holds the Open exception text and the
            ' code stays 0.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

End Class

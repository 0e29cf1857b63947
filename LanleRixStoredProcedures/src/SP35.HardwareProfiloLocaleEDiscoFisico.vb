' Calls four stored procedures, two taking a profile name and two taking disk fields, each scoped
' by an organization GUID and a hardware GUID. Every method follows the same path: it looks up the
' procedure name in the schema table, opens a connection, and checks Sysobjects that the object
' exists under dbo. It then binds the output parameters @Ritorno and @StringaErrore plus the
' inputs, and executes. No value is returned: the outcome lands in ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which the next call of any method here
' overwrites, so a caller must read them before the next call.
Imports System.Data.SqlClient


Partial Public Class SP35


#Region "Variabili private: SQL"

#End Region

#Region "SP: DHW"

    ''' <summary>
    ''' Runs the procedure registered under SPHardwareProfiloLocaleAggiuntaManuale with the
    ''' rights-check flag, the two GUIDs and the profile name. As a Sub it gives nothing back, so
    ''' the caller inspects the shared error fields once it returns.
    ''' </summary>
    Friend Sub SPHardwareProfiloLocaleAggiuntaManuale350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeProfilo As String)


        ' ritorna il codice errore: intero o <0

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareProfiloLocaleAggiuntaManuale).NomeOggetto
        ' Only the flag and the number are reset here. StringaErrore_internal keeps the previous
        ' call's text until a later step overwrites it. If the open below fails,
        ' NumeroErrore_internal stays 0 while the flag is True.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessione, built from the server and database
        ' names passed in, so each call connects to whatever target the caller chooses.
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' Leaving here is required because every later step needs an open connection. Close is not
        ' reached on this path, but the connection never opened.
        If ErroreFunzione_internal Then
            Exit Sub
        End If

        Dim cmd As SqlCommand

        ' Existence check: object_id returns NULL for an unknown name, so this query yields a row
        ' only when the procedure is present in the connected database.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL_internal, cn)
        ' The name travels as a parameter value, and the brackets let object_id parse it even with
        ' spaces or special characters. For example, a procedure named X is looked up as
        ' [dbo].[X].
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            TabellaSQL_internal = cmd.ExecuteReader()

        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' HasRows means the procedure exists. Otherwise the call stops with the resource
                ' message for an unavailable procedure, and NumeroErrore_internal stays 0.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed on both branches. The same connection then runs the
                ' procedure, and a SqlConnection allows only one open reader unless multiple
                ' active result sets are enabled.
                .Close()
            End With
        End If


        If Not ErroreFunzione_internal Then

            Try

                ' The variable is reused for a new command on the still-open connection.
                ' StoredProcedure type makes the text be taken as a procedure name, with
                ' parameters bound by name.
                cmd = New SqlCommand(NomeComando_internal, cn)
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                'valore di ritorno della stored

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno is bound by name to an output parameter of the procedure, not to its
                ' RETURN value. The 0 is also sent in, because output parameters travel both ways,
                ' so a procedure that never assigns it hands back 0.
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output NVarChar needs an explicit size, or SqlClient refuses to execute. 4000
                ' is the most text the procedure can hand back in @StringaErrore.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The inputs follow. Since they bind by name, their order here need not match the
                ' procedure's declaration.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@NomeProfilo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = NomeProfilo

                Try

                    ' Any exception raised during execution is recorded as 1001 with its own text,
                    ' for example an error thrown by the procedure or a parameter it does not
                    ' declare. On that path neither output parameter is read and no description
                    ' lookup happens.
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try

                        ' CInt throws when the procedure sets @Ritorno to NULL, because DBNull
                        ' cannot be converted. That case becomes -1.
                        NumeroErrore_internal = CInt(cmd.Parameters("@Ritorno").Value)

                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try

                        ' This overwrites any exception text set just above. So for -1 the final
                        ' message is the procedure's @StringaErrore text, or empty if it cannot be
                        ' converted.
                        StringaErrore_internal = CStr(cmd.Parameters("@StringaErrore").Value)

                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success. For example, 3 clears the flag,
                    ' while 0, -1 or -2 leave it set.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code except -1 and -2, success included, the text is replaced by
                    ' what StringaDescrizioneErrore35 returns for the procedure name and the code
                    ' cast to CodiciErrore35. For example, 3 yields the description of code 3,
                    ' while -2 keeps the procedure's own @StringaErrore text.
                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' Reached after every handled failure past the open, including a missing procedure or an
        ' execution error, so the connection is released before returning.
        cn.Close()

    End Sub

    ''' <summary>
    ''' Same sequence as the add above, but resolves SPHardwareProfiloLocaleElimina and sends it the
    ''' same four inputs: rights flag, organization GUID, hardware GUID and profile name.
    ''' </summary>
    Friend Sub SPHardwareProfiloLocaleElimina350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeProfilo As String)

        ' ritorna il codice errore: intero o <0

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareProfiloLocaleElimina).NomeOggetto
        ' As in the add method, the previous error text survives this reset until the existence
        ' check or the procedure's output replaces it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' A failed open ends the call with NumeroErrore_internal at 0 and the exception message in
        ' StringaErrore_internal.
        If ErroreFunzione_internal Then
            Exit Sub
        End If

        Dim cmd As SqlCommand

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL_internal, cn)
        ' The lookup is on the dbo schema only, so a procedure of the same name under another
        ' schema is reported as unavailable.
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            TabellaSQL_internal = cmd.ExecuteReader()

        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing here frees the connection for the deletion command built next.
                .Close()
            End With
        End If


        If Not ErroreFunzione_internal Then

            Try

                ' If the name resolved from the schema table were empty, the failure would surface
                ' only at execution, as code 1001.
                cmd = New SqlCommand(NomeComando_internal, cn)
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                'valore di ritorno della stored

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Same 4000-character limit as the add method, so a longer message from the
                ' procedure arrives truncated.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@NomeProfilo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = NomeProfilo

                Try

                    ' A deletion error thrown inside the procedure ends here as 1001 with the
                    ' exception text, and no description lookup follows.
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try

                        ' The procedure reports its outcome through @Ritorno rather than through
                        ' rows, so ExecuteNonQuery above suffices.
                        NumeroErrore_internal = CInt(cmd.Parameters("@Ritorno").Value)

                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try

                        ' A NULL @StringaErrore makes CStr throw, which leaves an empty message.
                        ' For codes other than -1 and -2 the lookup below replaces it anyway.
                        StringaErrore_internal = CStr(cmd.Parameters("@StringaErrore").Value)

                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A zero return counts as a failure here just like a negative one.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Not combined with And evaluates both tests. The effect is only that -1 and
                    ' -2 skip the lookup.
                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' Closing here also covers the path where the existence check failed after a successful
        ' open.
        cn.Close()

    End Sub


    ''' <summary>
    ''' Sends the largest set of inputs in the class: the rights flag, the two GUIDs, eight strings
    ''' describing the disk and its size as a 64-bit integer.
    ''' </summary>
    Friend Sub SPHardwareDiscoFisicoAggiuntaManuale350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, _
                                 ByVal DeviceID As String, ByVal Caption As String, ByVal InterfaceType As String, ByVal MediaType As String, _
                                 ByVal FirmwareRevision As String, ByVal Manufacturer As String, ByVal Model As String, ByVal SerialNumber As String, _
                                 ByVal Size As [Int64])

        ' ritorna il codice errore: intero o <0

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareDiscoFisicoAggiuntaManuale).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            ' Opening is the first step that touches the server, so a wrong server or database
            ' name stops the call here before any check runs.
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then
            Exit Sub
        End If

        Dim cmd As SqlCommand

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL_internal, cn)
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            TabellaSQL_internal = cmd.ExecuteReader()

        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader holds at most the single Sysobjects row, and it must be closed before
                ' the procedure runs on this connection.
                .Close()
            End With
        End If


        If Not ErroreFunzione_internal Then

            Try

                ' The procedure name was resolved from SPHardwareDiscoFisicoAggiuntaManuale at the
                ' top of this method.
                cmd = New SqlCommand(NomeComando_internal, cn)
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                'valore di ritorno della stored

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                ' None of the eight string inputs sets a Size, so SqlClient derives each length
                ' from the value being sent.
                NomeParametroSQL_internal = "@DeviceID"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = DeviceID

                NomeParametroSQL_internal = "@Caption"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = Caption

                NomeParametroSQL_internal = "@InterfaceType"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = InterfaceType

                NomeParametroSQL_internal = "@MediaType"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = MediaType

                NomeParametroSQL_internal = "@FirmwareRevision"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = FirmwareRevision

                NomeParametroSQL_internal = "@Manufacturer"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = Manufacturer

                NomeParametroSQL_internal = "@Model"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = Model

                NomeParametroSQL_internal = "@SerialNumber"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SerialNumber

                NomeParametroSQL_internal = "@Size"
                ' Int64 maps to BigInt, so a size beyond the Int range passes without overflow.
                ' For example, 500000000000 fits here but not in an Int parameter.
                TipoParametroSQL_internal = SqlDbType.BigInt
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = Size

                Try

                    ' With ten inputs, a parameter the procedure does not declare makes execution
                    ' throw, and the call ends as 1001.
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try

                        ' The output is read by name from the collection, so this works whatever
                        ' order the parameters were added in.
                        NumeroErrore_internal = CInt(cmd.Parameters("@Ritorno").Value)

                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try

                        StringaErrore_internal = CStr(cmd.Parameters("@StringaErrore").Value)

                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' The same sign rule as the other methods: a positive value is success.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        ' The description comes from the code and the procedure name together, so
                        ' the same code can map to different texts for different procedures.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' Closes the connection opened at the top of this method. The instance is not reused by
        ' the next call.
        cn.Close()

    End Sub

    ''' <summary>
    ''' Deletion counterpart of the disk add: resolves SPHardwareDiscoFisicoElimina and identifies
    ''' the disk by DeviceID together with the two GUIDs, without the other disk fields.
    ''' </summary>
    Friend Sub SPHardwareDiscoFisicoElimina350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DeviceID As String)

        ' ritorna il codice errore: intero o <0

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareDiscoFisicoElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then
            ' Exit Sub skips the existence check and the procedure, so the shared fields then
            ' describe only the connection failure.
            Exit Sub
        End If

        Dim cmd As SqlCommand

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        cmd = New SqlCommand(StringaSQL_internal, cn)
        cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            TabellaSQL_internal = cmd.ExecuteReader()

        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The resource text is the only message for a missing procedure, because
                    ' nothing after this point runs.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If


        If Not ErroreFunzione_internal Then

            Try

                cmd = New SqlCommand(NomeComando_internal, cn)
                ' Setting CommandType is kept inside the Try like the constructor, so a failure in
                ' either marks the call as failed without executing.
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                'valore di ritorno della stored

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                cmd.Parameters(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@DeviceID"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                ' DeviceID is the only disk field sent, unlike the add method, which also sends
                ' model, serial number and size.
                cmd.Parameters(NomeParametroSQL_internal).Value = DeviceID

                Try

                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    ' 1001 is set only on this branch. Codes from the procedure come from @Ritorno
                    ' below.
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If Not ErroreFunzione_internal Then

                    Try

                        ' A value outside the Int range or a NULL makes CInt throw, giving -1.
                        NumeroErrore_internal = CInt(cmd.Parameters("@Ritorno").Value)

                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try

                        StringaErrore_internal = CStr(cmd.Parameters("@StringaErrore").Value)

                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' After this test the flag is True for any code of 0 or less. For example, -5
                    ' counts as a failure and still gets a described message from the lookup
                    ' below.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        ' The cast to CodiciErrore35 accepts any integer, so a code with no
                        ' matching member is still passed to the lookup.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' Final step on every path past the open: the connection is closed before the caller reads
        ' the shared fields.
        cn.Close()

    End Sub

#End Region

End Class

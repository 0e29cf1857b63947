' Runs one SQL Server stored procedure per method, against a database reached through
' StringaConnessione. Each method passes the same seven inputs and differs only in the
' CodiceOggetto35 entry used to look up the procedure name in Schema_internal. Every call follows
' a fixed order: open a connection, confirm the procedure exists in Sysobjects, build the command
' with two output parameters ahead of the inputs, execute it, then turn the returned code into a
' flag and a message. Nothing is returned. The outcome is left in ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which each call resets at its start and the
' next call overwrites.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class SP35

    ''' <summary>
    ''' Passes SwTestaDirittiEsecuzione, the four call keys (SIDOrganizzazione, SIDTipoChiamata,
    ''' AnnoRiferimento, NumeroChiamata), Valutazione and NoteValutazione to the procedure keyed
    ''' SPEvaluateATicketOnAWorkstationIAssist. Whatever SwTestaDirittiEsecuzione controls happens
    ''' inside the procedure; here it is only forwarded as a bit.
    ''' </summary>
    Friend Sub SPEvaluateATicketOnAWorkstationIAssist350(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                  ByVal SIDOrganizzazione As Guid, _
                                                  ByVal SIDTipoChiamata As Guid, _
                                                  ByVal AnnoRiferimento As Int16, _
                                                  ByVal NumeroChiamata As Int32, _
                                                  ByVal Valutazione As Byte, _
                                                  ByVal NoteValutazione As String)
        ' The resolved name is used three times: for the existence check, as the command text, and
        ' as the key StringaDescrizioneErrore35 uses to find messages for this procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAWorkstationIAssist).NomeOggetto
        ' Reset on entry so that a result left by an earlier call on this instance does not carry
        ' into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim CnSQLServer As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' On failure the sub exits at once with the driver's message and NumeroErrore_internal
            ' still 0. The connection never opened, so there is nothing to close.
            CnSQLServer.Open()
        Catch EX As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = EX.Message
            Exit Sub
        End Try
        Dim CmSQLServer As SqlCommand
        ' object_id returns NULL for a name that does not exist, so the query yields no rows and
        ' the procedure is reported as unavailable, instead of failing later at execution.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        CmSQLServer = New SqlCommand(StringaSQL_internal, CnSQLServer)
        ' The name is schema-qualified and bracketed, so object_id resolves it under dbo even when
        ' it contains characters that would otherwise need quoting.
        CmSQLServer.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = CmSQLServer.ExecuteReader
        Catch EX As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = EX.Message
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
                ' The reader must be closed before the same connection runs the procedure. Unless
                ' the connection string enables multiple active result sets, a SqlConnection
                ' allows only one open reader at a time.
                .Close()
            End With
        End If
        If Not ErroreFunzione_internal Then
            Try
                ' A new SqlCommand replaces the lookup command. With CommandType.StoredProcedure,
                ' CommandText holds just the procedure name and SqlClient sends the parameters by
                ' name, so the order of the Add calls below need not match the procedure's
                ' declaration.
                CmSQLServer = New SqlCommand(NomeComando_internal, CnSQLServer)
                CmSQLServer.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = EX.Message
            End Try
            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' @Ritorno is declared Output, so it reads the procedure's OUTPUT parameter of
                ' that name, not its RETURN value; that would need ParameterDirection.ReturnValue.
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output NVarChar parameter needs an explicit Size, or execution fails. 4000 is
                ' the largest non-max NVarChar length, so longer text from the procedure is cut to
                ' 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Int16 and SmallInt share the range -32768 to 32767, so every AnnoRiferimento
                ' value fits the parameter.
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                NomeParametroSQL_internal = "@Valutazione"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Byte matches TinyInt's 0 to 255 range exactly, so no Valutazione value can
                ' overflow the parameter.
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = Valutazione
                NomeParametroSQL_internal = "@NoteValutazione"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is set for this input, so SqlClient sizes it from the length of the
                ' NoteValutazione text actually sent.
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = NoteValutazione
                Try
                    ' Any exception here, including an error raised inside the procedure, is
                    ' recorded as code 1001 with the exception text. The result block below is
                    ' then skipped, so 1001 is never passed to StringaDescrizioneErrore35 and the
                    ' raw text stays.
                    CmSQLServer.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = EX.Message
                End Try
                If Not ErroreFunzione_internal Then
                    Try
                        ' Option Strict Off lets the Object value convert implicitly. If the
                        ' procedure leaves the parameter NULL, DBNull cannot convert to an
                        ' integer, so control lands in the catch and the code becomes -1.
                        NumeroErrore_internal = CmSQLServer.Parameters("@Ritorno").Value
                    Catch EX As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = EX.Message
                    End Try
                    Try
                        ' This read runs whether or not the read above failed, and its result is
                        ' what StringaErrore_internal holds afterwards. If the value cannot
                        ' convert to a String, the empty string is used instead.
                        StringaErrore_internal = CmSQLServer.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Only a positive code counts as success. A procedure that sets @Ritorno to 1
                    ' clears the error flag, while 0 or any negative code sets it; 0, for example,
                    ' gives ErroreFunzione_internal True with NumeroErrore_internal 0.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Codes -1 and -2 keep the text read from @StringaErrore, or the empty string.
                    ' Every other code, success codes included, gets the description
                    ' StringaDescrizioneErrore35 returns for this procedure and code. So 5 gets
                    ' the looked-up text, while -2 keeps the procedure's own wording.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' Every path that returns normally after the connection opened passes through here: an
        ' unavailable procedure, a failed execution and a completed one.
        CnSQLServer.Close()

    End Sub

    ''' <summary>
    ''' Takes the same inputs and follows the same steps as
    ''' SPEvaluateATicketOnAWorkstationIAssist350, but runs the procedure resolved from
    ''' CodiceOggetto35.SPEvaluateATicketOnAWorkstationIOwn. The codes it returns, and the
    ''' StringaDescrizioneErrore35 entries looked up for its name, belong to that procedure.
    ''' </summary>
    Friend Sub SPEvaluateATicketOnAWorkstationIOwn350(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                  ByVal SIDOrganizzazione As Guid, _
                                                  ByVal SIDTipoChiamata As Guid, _
                                                  ByVal AnnoRiferimento As Int16, _
                                                  ByVal NumeroChiamata As Int32, _
                                                  ByVal Valutazione As Byte, _
                                                  ByVal NoteValutazione As String)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAWorkstationIOwn).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' A new connection is built and opened on every call; no connection is kept between calls.
        Dim CnSQLServer As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            CnSQLServer.Open()
        Catch EX As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = EX.Message
            Exit Sub
        End Try
        Dim CmSQLServer As SqlCommand
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        CmSQLServer = New SqlCommand(StringaSQL_internal, CnSQLServer)
        ' AddWithValue infers NVarChar from the String value, which object_id accepts as its name
        ' argument.
        CmSQLServer.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = CmSQLServer.ExecuteReader
        Catch EX As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = EX.Message
        End Try
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' HasRows answers the existence test without calling Read, because one row from
                ' Sysobjects is enough and its columns are never used.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The text comes from the project resources, and NumeroErrore_internal stays 0
                    ' on this path, so only the flag and the message mark it.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione_internal Then
            Try
                CmSQLServer = New SqlCommand(NomeComando_internal, CnSQLServer)
                CmSQLServer.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = EX.Message
            End Try
            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' Both output parameters are added before any input, but the procedure matches
                ' them by name, so this placement has no effect on binding.
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                NomeParametroSQL_internal = "@Valutazione"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = Valutazione
                NomeParametroSQL_internal = "@NoteValutazione"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = NoteValutazione
                Try
                    CmSQLServer.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione_internal = True
                    ' A procedure could itself set @Ritorno to 1001. The two cases differ only in
                    ' the flag: True here with raw exception text, False for a returned 1001 with
                    ' a looked-up description.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = EX.Message
                End Try
                If Not ErroreFunzione_internal Then
                    Try
                        NumeroErrore_internal = CmSQLServer.Parameters("@Ritorno").Value
                    Catch EX As Exception
                        ' -1 marks an unreadable code. The check further down keeps the
                        ' @StringaErrore text for it instead of looking up a description.
                        NumeroErrore_internal = -1
                        StringaErrore_internal = EX.Message
                    End Try
                    Try
                        StringaErrore_internal = CmSQLServer.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' The flag depends only on the sign of the code, not on whether @StringaErrore
                    ' came back empty.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' The connection is closed explicitly, since it is never wrapped in a Using block.
        CnSQLServer.Close()

    End Sub

    ''' <summary>
    ''' Takes the same inputs and follows the same steps as the two methods above, with the
    ''' procedure resolved from CodiceOggetto35.SPEvaluateATicketOnAnHardwareObjectIAssist. Its name
    ''' is what the Sysobjects check and StringaDescrizioneErrore35 receive.
    ''' </summary>
    Friend Sub SPEvaluateATicketOnAnHardwareObjectIAssist350(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                  ByVal SIDOrganizzazione As Guid, _
                                                  ByVal SIDTipoChiamata As Guid, _
                                                  ByVal AnnoRiferimento As Int16, _
                                                  ByVal NumeroChiamata As Int32, _
                                                  ByVal Valutazione As Byte, _
                                                  ByVal NoteValutazione As String)
        ' If Schema_internal has no usable entry for this key, the failure happens here, before
        ' any of the error fields are reset.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketOnAnHardwareObjectIAssist).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim CnSQLServer As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            CnSQLServer.Open()
        Catch EX As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = EX.Message
            Exit Sub
        End Try
        Dim CmSQLServer As SqlCommand
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        CmSQLServer = New SqlCommand(StringaSQL_internal, CnSQLServer)
        ' The same Sysobjects query runs for each method; only the name bound to @NomeOggetto
        ' changes.
        CmSQLServer.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = CmSQLServer.ExecuteReader
        Catch EX As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = EX.Message
        End Try
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' This path ends the call with ErroreFunzione_internal True, and no command
                    ' for the procedure is built.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If Not ErroreFunzione_internal Then
            Try
                ' Reassigning CmSQLServer drops the lookup command. Its reader was already closed
                ' above, so the connection is free for the procedure.
                CmSQLServer = New SqlCommand(NomeComando_internal, CnSQLServer)
                CmSQLServer.CommandType = CommandType.StoredProcedure
            Catch EX As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = EX.Message
            End Try
            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                NomeParametroSQL_internal = "@Valutazione"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = Valutazione
                NomeParametroSQL_internal = "@NoteValutazione"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CmSQLServer.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CmSQLServer.Parameters(NomeParametroSQL_internal).Value = NoteValutazione
                Try
                    ' ExecuteNonQuery runs the procedure. Its row count is ignored; only the
                    ' output parameters carry the result.
                    CmSQLServer.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = EX.Message
                End Try
                If Not ErroreFunzione_internal Then
                    Try
                        NumeroErrore_internal = CmSQLServer.Parameters("@Ritorno").Value
                    Catch EX As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = EX.Message
                    End Try
                    Try
                        ' When @Ritorno was read correctly, this is the text that survives for
                        ' codes -1 and -2. For every other code it is replaced just below.
                        StringaErrore_internal = CmSQLServer.Parameters("@StringaErrore").Value
                    Catch EX As Exception
                        StringaErrore_internal = ""
                    End Try
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Worked cases: @Ritorno 3 gives flag False with the description for 3;
                    ' @Ritorno -2 gives flag True with the procedure's text; an unreadable
                    ' @Ritorno gives -1, flag True, and the @StringaErrore text or the empty
                    ' string.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' After this the call's outcome exists only in the shared error fields, which the next
        ' call on this instance resets.
        CnSQLServer.Close()

    End Sub
End Class

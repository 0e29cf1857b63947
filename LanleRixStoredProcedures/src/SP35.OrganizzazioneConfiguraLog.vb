' Runs four database procedures through one fixed sequence: open a connection from a server and
' database name, confirm in sysobjects that the procedure exists under dbo, bind two output
' parameters plus the caller's inputs, execute, then turn the returned code into a success flag
' and a message. No method returns a value. Each one writes its outcome into the shared members
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller must read
' them before the next call on the same instance overwrites them. The first method sends an
' organization SID and a second GUID; the other three each send an organization SID and one
' Boolean state.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.Classi
Imports LanleRix.Classi.OggettiDataBase35
Imports LanleRix.Utility

Imports LanleRix.Classi.Varie35
Imports LanleRix.Classi.DataBase35
Imports LanleRix.Classi.Organizzazione35
Imports LanleRix.Classi.Postazione35

Partial Public Class SP35

    Friend Sub SPFlag3HardwareElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3Hardware As Guid)

        ' The resolved name is used three times: in the existence check, as the command text, and
        ' to look up the error description at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3HardwareElimina).NomeOggetto

        ' The reset matters because these members still hold the outcome of any earlier call. A
        ' path that stops before execution, such as a missing procedure, leaves
        ' NumeroErrore_internal at 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim objCN As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim objCMD As SqlCommand

        Dim ErroreConnessione As Boolean
        ' A failed Open only records the exception text here. The error flag itself is set in the
        ' Else branch at the end of the method, and NumeroErrore_internal stays 0 in that case.
        Try
            objCN.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            'verifico se esiste la procedura
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id yields NULL for a name it cannot resolve, so a missing procedure produces
            ' an empty result rather than an exception.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            objCMD = New SqlCommand(StringaSQL_internal, objCN)
            ' The name goes in as a parameter, so it never becomes part of the SQL text. The
            ' brackets are added here, so the lookup is always qualified with dbo.
            objCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = objCMD.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only HasRows is tested; the contents of the row are never read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Reaching this branch means the database lacks the procedure this code
                        ' expects. Nothing is executed, and NumeroErrore_internal stays 0.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the next command,
                    ' because a connection normally allows only one open reader at a time.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' objCMD is replaced by a new command, so the existence-check command and its
                    ' @NomeOggetto parameter are not carried over.
                    objCMD = New SqlCommand(NomeComando_internal, objCN)
                    objCMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' @Ritorno carries the procedure's result code. It is declared as an Output
                    ' parameter, not a ReturnValue, so the procedure must assign a parameter with
                    ' exactly this name.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar parameter needs a nonzero Size, or SqlClient rejects it.
                    ' Text longer than 4000 characters cannot come back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input values are set through the collection by name, which reaches the same
                    ' parameter object that was just added.
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDFlag3Hardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SIDFlag3Hardware

                    Try
                        ' ExecuteNonQuery is enough because the outcome travels only through the
                        ' output parameters; any row count it returns is ignored.
                        objCMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks a failure of execution itself. Because the evaluation block
                        ' below is skipped, the flag stays True and the message stays the raw
                        ' exception text rather than a translated description.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' With Option Strict Off, the Object value is converted to Integer
                            ' implicitly. If the procedure leaves @Ritorno NULL, the conversion
                            ' throws and the code falls back to -1.
                            NumeroErrore_internal = objCMD.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This overwrites any message the catch above just set. With a NULL
                            ' @Ritorno and a readable @StringaErrore, the procedure's own text is
                            ' kept and the code is -1.
                            StringaErrore_internal = objCMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only positive codes count as success. For example, @Ritorno = 1 clears
                        ' the flag, while 0 or -3 sets it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For any code other than -1 and -2, the procedure's @StringaErrore text
                        ' is replaced by StringaDescrizioneErrore35(NomeComando_internal, code).
                        ' Trace: @Ritorno = 5 gives ErroreFunzione_internal False and the
                        ' description for 5, while -2 gives True and keeps the procedure's raw
                        ' text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If


            End If
            ' The connection is closed only on the branch where Open succeeded; after a failed
            ' Open there is nothing to close.
            objCN.Close()
        Else
            ' StringaErrore_internal already holds the exception message from Open, so only the
            ' flag needs setting here.
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Follows the same sequence as the method above, but the last input is the Boolean
    ''' StatoLogHardware, sent as a Bit for the given organization.
    ''' </summary>
    Friend Sub SPOrganizzazioneConfiguraLogHardware350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal StatoLogHardware As Boolean)

        ' The lookup runs on every call, so NomeComando_internal always names this procedure when
        ' StringaDescrizioneErrore35 reads it later.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneConfiguraLogHardware).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim objCN As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim objCMD As SqlCommand

        Dim ErroreConnessione As Boolean
        ' On a connection failure, execution skips straight to the Else branch at the end of the
        ' method.
        Try
            objCN.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            'verifico se esiste la procedura
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            objCMD = New SqlCommand(StringaSQL_internal, objCN)
            ' The check passes only for a procedure in the dbo schema; one of the same name in
            ' another schema would be reported as unavailable.
            objCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = objCMD.ExecuteReader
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
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed in both branches of the If, so the connection is free
                    ' for the next command even when the procedure was not found.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    objCMD = New SqlCommand(NomeComando_internal, objCN)
                    objCMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' 0 is only an initial value. Because the direction is Output, whatever the
                    ' procedure assigns replaces it after execution.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ' The empty initial value is replaced by whatever the procedure assigns; a
                    ' NULL coming back is handled by the catch further down.
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@StatoLogHardware"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Boolean True or False is sent as Bit 1 or 0.
                    objCMD.Parameters(NomeParametroSQL_internal).Value = StatoLogHardware

                    Try
                        objCMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' This code is set only when execution throws. Any value the procedure
                        ' might return never reaches the success test.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' This read happens only after a successful execution, when the output
                            ' values have been filled in.
                            NumeroErrore_internal = objCMD.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' When the text cannot be converted, for example when it is NULL, the
                            ' message falls back to an empty string instead of failing the call.
                            StringaErrore_internal = objCMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Zero counts as failure too, so a procedure that finishes without setting
                        ' @Ritorno above zero is reported as an error.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' And evaluates both comparisons, but they have no side effects, so the
                        ' result equals AndAlso.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If


            End If
            ' The connection is released here whatever the procedure reported.
            objCN.Close()
        Else
            ' On this path NumeroErrore_internal stays at the 0 set at the start.
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Follows the same flow again, sending the Boolean StatoLogPostazioni as the final Bit
    ''' parameter.
    ''' </summary>
    Friend Sub SPOrganizzazioneConfiguraLogPostazioni350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal StatoLogPostazioni As Boolean)

        ' A different schema code selects a different procedure, but every later step matches the
        ' other methods.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneConfiguraLogPostazioni).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim objCN As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim objCMD As SqlCommand

        Dim ErroreConnessione As Boolean
        Try
            objCN.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        ' Everything below requires an open connection; otherwise only the flag is set at the end.
        If Not ErroreConnessione Then
            'verifico se esiste la procedura
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            objCMD = New SqlCommand(StringaSQL_internal, objCN)
            ' The name is wrapped as [dbo].[name], so a name containing brackets would not resolve
            ' here.
            objCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = objCMD.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' One row is enough to treat the procedure as present.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' Creating the command only stores the name and the command type; problems
                    ' with the procedure surface later, at execution.
                    objCMD = New SqlCommand(NomeComando_internal, objCN)
                    objCMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The procedure reports through this parameter, so it must declare @Ritorno as
                    ' an output parameter.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' The same 4000-character limit applies to this message as in the other
                    ' methods.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@StatoLogPostazioni"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' StatoLogPostazioni is the only input that differs from the hardware variant.
                    objCMD.Parameters(NomeParametroSQL_internal).Value = StatoLogPostazioni

                    Try
                        objCMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 comes from this code, not from the procedure, so it is never
                        ' translated by StringaDescrizioneErrore35.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' A value outside the Integer range or NULL ends in the catch and
                            ' yields -1.
                            NumeroErrore_internal = objCMD.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' The procedure's text survives only when the code is -1 or -2,
                            ' because of the translation below.
                            StringaErrore_internal = objCMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Example: @Ritorno = 2 gives success, while @Ritorno = 0 gives failure
                        ' with the description for 0.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' -1 and -2 keep their raw message: for -1 it is the procedure's text or
                        ' the conversion error, and for -2 it is the procedure's text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If


            End If
            ' This Close is reached whether or not the procedure was found.
            objCN.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Follows the same flow, with the Boolean StatoLogChiamate as the last Bit parameter.
    ''' </summary>
    Friend Sub SPOrganizzazioneConfiguraLogChiamate350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal StatoLogChiamate As Boolean)

        ' If the schema has no entry for this code, the name lookup is where the call first
        ' depends on configuration.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneConfiguraLogChiamate).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim objCN As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim objCMD As SqlCommand

        Dim ErroreConnessione As Boolean
        Try
            objCN.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        ' Connection errors and procedure errors share StringaErrore_internal, but only procedure
        ' results set a nonzero number.
        If Not ErroreConnessione Then
            'verifico se esiste la procedura
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            objCMD = New SqlCommand(StringaSQL_internal, objCN)
            objCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = objCMD.ExecuteReader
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
                        ' The message comes from the project resources, so its wording depends on
                        ' the resource culture.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' This reuses the open connection, so the existence check and the call happen
                    ' in one session.
                    objCMD = New SqlCommand(NomeComando_internal, objCN)
                    objCMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' Both output parameters are added before the inputs; SqlClient binds stored
                    ' procedure parameters by name, so this order carries no meaning.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    objCMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@StatoLogChiamate"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = objCMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' This value is passed through unchanged; any validation happens inside the
                    ' procedure.
                    objCMD.Parameters(NomeParametroSQL_internal).Value = StatoLogChiamate

                    Try
                        objCMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' After this assignment the method drops to Close with the flag still
                        ' True.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = objCMD.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            ' -1 marks a result code that could not be read, and it is also exempt
                            ' from translation below.
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = objCMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            ' A failed read does not change the flag; only the numeric code
                            ' decides success.
                            StringaErrore_internal = ""
                        End Try

                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' The description replaces whatever message the procedure supplied.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If


            End If
            ' Closing here returns the connection to the pool when pooling is enabled in the
            ' connection string.
            objCN.Close()
        Else
            ' This is the only place where a connection failure sets the error flag.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class

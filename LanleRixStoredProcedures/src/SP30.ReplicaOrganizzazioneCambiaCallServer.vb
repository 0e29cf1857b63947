' Runs four SQL Server stored procedures, one per method, and reports each outcome through
' class-level fields rather than return values. Each method looks up the procedure's name from the
' schema table, opens its own connection and checks that the procedure exists in the dbo schema.
' It then binds two output parameters and the method's inputs, executes the procedure and converts
' the returned integer into the flags and message the caller reads. The methods share NomeComando,
' ErroreFunzione, NumeroErrore, StringaErrore and the SQL helper fields, so each call overwrites
' whatever the previous call left there. A caller must read those fields right after the call and
' before starting another one.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Runs the hardware-move procedure with an organization, six ...Da GUIDs, six ...A GUIDs, the
    ''' hardware GUID, a reason string and a no-log flag. On return, ErroreFunzione, NumeroErrore
    ''' and StringaErrore describe the outcome, and the message comes from FunzioniComuni30 except
    ''' for codes -1 and -2.
    ''' </summary>
    Friend Sub SPHardwareSposta303(ByVal Server As String, ByVal DataBase As String,
                                ByVal Organizzazione As Guid,
                                ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid,
                                ByVal PianoDa As Guid, ByVal RoomDa As Guid, ByVal PostazioneDa As Guid,
                                ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid,
                                ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal PostazioneA As Guid,
                                ByVal Hardware As Guid,
                                ByVal Causale As String, ByVal NoLogModifiche As Boolean)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        ' Records only a failure to open the connection; as a local Boolean it starts False on
        ' every call, and the final Else turns it into ErroreFunzione.
        Dim Errore As Boolean

        ' The same name serves three purposes: the existence lookup in sysobjects, the stored
        ' procedure command text and the key used to translate error codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareSposta).NomeOggetto

        ' Init
        ErroreFunzione = False
        ' Both result fields are reset so values from an earlier call through this shared state
        ' cannot leak into this one; StringaErrore is reassigned on each path below.
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        ' A failed Open leaves NumeroErrore at 0 and StringaErrore holding the exception text; the
        ' method then skips everything up to the final Else.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then

            StringaSQL = "Select * from Sysobjects"
            ' The bracketed dbo name is built inside T-SQL from the parameter, so object_id
            ' returns NULL and the query returns no rows when the procedure is absent from this
            ' database.
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' A row means the procedure exists; with no row the method stops with a "not
                    ' available for this version" message and never attempts the call.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the next command runs on the same connection,
                    ' because a SqlConnection allows only one open reader unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' The constructor and the CommandType setter are wrapped in a Try so a failure
                    ' there is reported through the fields and the connection is still closed
                    ' below.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' Proprieta ritorno
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is an OUTPUT parameter, not a RETURN value, so the procedure must
                    ' assign it explicitly; the 0 sent in is what comes back if it does not.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output NVarChar needs an explicit Size, and SqlClient rejects the command
                    ' without one; 4000 lets the procedure return up to 4000 characters of text.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so the
                    ' order of these Add calls does not have to match the procedure's declaration.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The six ...Da values go in the fixed level order Area, Sito, Building,
                    ' Piano, Room, Postazione, and the ...A block below repeats that order.
                    NomeParametroSQL = "@SIDAreaDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AreaDa

                    NomeParametroSQL = "@SIDSitoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SitoDa

                    NomeParametroSQL = "@SIDBuildingDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = BuildingDa

                    NomeParametroSQL = "@SIDPianoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = PianoDa

                    NomeParametroSQL = "@SIDRoomDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RoomDa

                    NomeParametroSQL = "@SIDPostazioneDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = PostazioneDa

                    ' The ...A GUIDs are passed exactly as received, with no comparison against
                    ' the ...Da block.
                    NomeParametroSQL = "@SIDAreaA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AreaA

                    NomeParametroSQL = "@SIDSitoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SitoA

                    NomeParametroSQL = "@SIDBuildingA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = BuildingA

                    NomeParametroSQL = "@SIDPianoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = PianoA

                    NomeParametroSQL = "@SIDRoomA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RoomA

                    NomeParametroSQL = "@SIDPostazioneA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = PostazioneA

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@CausaleTrasferimento"
                    ' No Size is set, so SqlClient infers the length from the string value on each
                    ' call.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Causale

                    NomeParametroSQL = "@NoLogModifiche"
                    ' The Boolean is sent as a SQL bit: True becomes 1 and False becomes 0.
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NoLogModifiche

                    Try
                        ' Any exception from execution yields NumeroErrore 1001 and the exception
                        ' text, which skips reading both output parameters.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The output value replaces the 0 reset at the start and drives both the
                        ' error flag and the message choice below.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Try
                            ' If the output value cannot be converted to String, the message falls
                            ' back to an empty string instead of raising.
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Only a positive code counts as success. For example, 1 gives
                        ' ErroreFunzione False, while 0, -1 and -4 all give True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For -1 and -2, the text the procedure wrote to @StringaErrore is kept;
                        ' any other code, such as 1 or -4, is cast to CodiciErrore30 and replaced
                        ' by FunzioniComuni30's description for this procedure.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' The connection is closed on every path that opened it, including failures of the
            ' lookup, command creation or execution.
            ConnessioneSQL.Close()

        Else
            ' The connection never opened, so ErroreFunzione is set here while NumeroErrore stays
            ' 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Passes an organization GUID and a new server name to the CambiaCallServer procedure. Codes
    ''' are mapped to messages with a local Select Case instead of FunzioniComuni30.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaCallServer300(ByVal Server As String, ByVal DataBase As String,
                                                           ByVal Organizzazione As Guid,
                                                           ByVal NomeNuovoServer As String)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Errore As Boolean

        ' Uses the same schema entry as SPReplicaOrganizzazioneCambiaCallServer303, so both
        ' methods call the same procedure and differ only in how the code is turned into text.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServer).NomeOggetto

        ' Init
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is sent as a parameter, so it is never spliced into the SQL text on the
            ' client side.
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed here because the stored procedure command below runs on
                    ' this same connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' Proprieta ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Without this Size the output NVarChar parameter is rejected, and any
                    ' procedure text beyond 4000 characters is cut off.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NomeNuovoServer"
                    ' This is VarChar rather than NVarChar, so characters outside the server code
                    ' page are converted when the name is sent.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNuovoServer

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Execution succeeded, so the procedure's code replaces the 0 set at the
                        ' start; the failure path above leaves 1001.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Try
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The flag follows the sign of the code, independent of which message the
                        ' Select Case picks next.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The message depends on the code. Worked cases: 1 gives the
                        ' "configuration modified" text with ErroreFunzione False; -3, -4 and -5
                        ' give their resource texts with ErroreFunzione True.
                        Select Case NumeroErrore

                            ' For -1 the message read from @StringaErrore is kept unchanged.
                            Case -1 ' Errore non previsto
                                ' StringaErrore gia prevalorizzata

                            Case 1
                                StringaErrore = My.Resources.Resources.Configurazione_modificata_correttamente

                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            ' Any other code, including -2, 0 or a positive value other than 1,
                            ' gets the generic text followed by the procedure name and the number.
                            ' For example, a return of 7 leaves ErroreFunzione False but produces
                            ' "... (name [7])".
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

                        End Select

                    End If

                End If

            End If

            ' Closed on every path that passed the Open, whatever happened to the lookup or the
            ' execution.
            ConnessioneSQL.Close()

        Else
            ' A failed Open ends here with ErroreFunzione True, NumeroErrore 0 and the exception
            ' text.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the same procedure with the same two inputs as
    ''' SPReplicaOrganizzazioneCambiaCallServer300. The difference is that codes other than -1 and
    ''' -2 are described by FunzioniComuni30 instead of a local table.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaCallServer303(ByVal Server As String, ByVal DataBase As String,
                                                           ByVal Organizzazione As Guid,
                                                           ByVal NomeNuovoServer As String)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Errore As Boolean

        ' The same schema entry as the 300 method means both variants target one procedure name,
        ' and the existence check below applies to both.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServer).NomeOggetto

        ' Init
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' With no row in sysobjects, no stored procedure command is created and
                        ' NumeroErrore stays 0.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' Proprieta ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NomeNuovoServer"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A Nothing value stays null and is not sent by SqlClient, whereas an empty
                    ' string is sent as an empty varchar.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNuovoServer

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The code is read from @Ritorno only after a successful ExecuteNonQuery;
                        ' the exception path keeps 1001.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Try
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Here -2 keeps the procedure's own text, whereas the 300 method replaces
                        ' it with the generic message. For example, with -4
                        ' StringaDescrizioneErrore30 receives CType(-4, CodiciErrore30) together
                        ' with this procedure name.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' The single connection opened for this call is released here after the lookup and the
            ' execution.
            ConnessioneSQL.Close()

        Else
            ' Only a failed Open reaches this branch.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the CambiaCallServerModifica procedure with an organization GUID and a new server name.
    ''' Codes are mapped to messages with the same Select Case table as the 300 CambiaCallServer
    ''' method.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaCallServerModifica300(ByVal Server As String, ByVal DataBase As String,
                                                                   ByVal Organizzazione As Guid,
                                                                   ByVal NomeNuovoServer As String)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Errore As Boolean

        ' This schema entry is separate from the one used by the two methods above, so the
        ' existence check and the call target a different procedure name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServerModifica).NomeOggetto

        ' Init
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = NomeComando
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' The version message is set, and the method stops before creating the
                        ' stored procedure command.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' Proprieta ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NomeNuovoServer"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Passed unchanged; the procedure decides what an empty or unknown server name
                    ' means.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNuovoServer

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The procedure's code is copied into the shared field and used for both
                        ' the flag and the message.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Try
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Worked cases: 1 gives the success text with ErroreFunzione False; -5
                        ' gives the read-only organization text with ErroreFunzione True; -1 keeps
                        ' the text from @StringaErrore.
                        Select Case NumeroErrore

                            Case -1 ' Errore non previsto
                                ' StringaErrore gia prevalorizzata

                            Case 1
                                StringaErrore = My.Resources.Resources.Configurazione_modificata_correttamente

                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else
                                ' Unlisted codes such as -2 or 0 produce the generic text with the
                                ' procedure name and number, for example "... (name [-2])", so a
                                ' caller can still see the raw code.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

                        End Select

                    End If

                End If

            End If

            ' Closed after both commands on this connection have finished or failed.
            ConnessioneSQL.Close()

        Else
            ' Reached only when Open threw; the result is ErroreFunzione True, NumeroErrore 0 and
            ' the exception message.
            ErroreFunzione = True
        End If

    End Sub

End Class

' Three methods each run one ticket-sharing stored procedure on SQL Server and report the outcome
' through the instance's status fields rather than a return value. Each method resolves the
' procedure name from Schema_internal by a CodiceOggetto35 code and opens a connection. It checks
' through Sysobjects that a dbo object with that name exists, then calls the procedure with two
' output parameters (@Ritorno, @StringaErrore) plus the ticket keys, workstation, work-info text
' and flags. Afterwards ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal
' hold the result, and the next call of any of these methods overwrites them, so callers must read
' them right after the call. A positive @Ritorno means success; zero or a negative value means
' failure.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Share a ticket with  a given Organization (Single/Multiple) connected with a given service I'm connected with"

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto35.SPShareATicketSharedWithMe for the
    ''' ticket identified by organization, call type, year and call number. The arguments pass
    ''' through unchanged as same-named SQL parameters. Nothing is returned: on exit
    ''' ErroreFunzione_internal is True on any failure, NumeroErrore_internal holds the procedure
    ''' code (or 1001, -1, or the reset 0), and StringaErrore_internal holds the text to show.
    ''' </summary>
    Friend Sub SPShareATicketSharedWithMe350(ByVal NomeServer As String, _
                             ByVal NomeDataBase As String, _
                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                             ByVal SIDOrganizzazione As System.Guid, _
                             ByVal SIDTipoChiamata As System.Guid, _
                             ByVal AnnoRiferimento As Short, _
                             ByVal NumeroChiamata As Integer, _
                             ByVal SIDPostazione As System.Guid, _
                             ByVal TestoWorkInfo As String, _
                             ByVal SwPublic As Boolean _
                             )
        ' The connection is local to this call and is closed at the end of the branch where Open
        ' succeeded.
        Dim CnAd As SqlConnection
        Dim Cmd As SqlCommand
        ' Starts False and is set only by a failed Open, which sends control straight to the final
        ' Else.
        Dim ErroreConnessione As Boolean

        ' Resolved before the connection opens, so the existence check, the call and the error
        ' description lookup all use this one name, and NomeComando_internal reflects this call
        ' even when Open fails.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketSharedWithMe).NomeOggetto
        ' Both status fields are reset so results from an earlier call cannot leak through.
        ' NumeroErrore_internal stays 0 on connection, existence and command-setup failures; it
        ' only changes once the procedure has been executed or has failed to execute.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        CnAd = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' On failure the exception text is kept in StringaErrore_internal and no SQL is sent.
            CnAd.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try
        If ErroreConnessione = False Then
            'verifico che la procedura esista
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id yields NULL for an unknown name, and "id = NULL" matches no row, so a
            ' missing procedure shows up as an empty result rather than an error.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Cmd = New SqlCommand(StringaSQL_internal, CnAd)
            ' The name is looked up only in the dbo schema, wrapped in brackets: a
            ' NomeComando_internal of "X" is searched as "[dbo].[X]", so an object with that name
            ' in any other schema counts as absent.
            Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            ' leggo quello che eventualmente ho di già registrato
            Try
                ' The reader is kept in the shared TabellaSQL_internal field; a failure here sets
                ' the error before any row test is made.
                TabellaSQL_internal = Cmd.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column of the Sysobjects row is read.
                    If .HasRows Then
                        StringaErrore_internal = ""  'Operazione eseguita con successo
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' An absent procedure is reported with a resource message and
                        ' NumeroErrore_internal left at 0, and the procedure call below is
                        ' skipped.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a SqlConnection without MARS allows only one open
                    ' DataReader; otherwise ExecuteNonQuery would fail and report 1001.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                'Organizzo il command
                Try
                    ' The lookup command is replaced. The procedure is called by its bare name,
                    ' without the dbo prefix used in the check.
                    Cmd = New SqlCommand(NomeComando_internal, CnAd)
                    Cmd.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' @Ritorno is an Output parameter, not a ReturnValue, so the procedure must
                    ' declare an OUTPUT parameter with this name; a value from a RETURN statement
                    ' is not read. The initial 0 is also sent in as the parameter's starting
                    ' value.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size for SqlClient to
                    ' accept it. 4000 is the largest non-MAX nvarchar length, so longer procedure
                    ' text comes back truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Item returns the same object just stored in ParametroSQL_internal. SqlClient
                    ' binds stored procedure parameters by name, so the order of the Add calls
                    ' does not have to follow the procedure's declaration.
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' Parametro: @SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' Parametro: @AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Short maps to SmallInt, so the year travels in the range -32768 to 32767
                    ' without conversion.
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' Parametro: @NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' Parametro: @SIDPostazione
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDPostazione

                    ' Parametro: @TestoWorkInfo
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    ' VarChar sends the text as non-Unicode, and no Size is set, so SqlClient
                    ' sizes the parameter from the value. A Nothing TestoWorkInfo leaves Value as
                    ' a null reference, which SqlClient does not send as DBNull, so the
                    ' procedure's default (if any) applies.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkInfo

                    ' Parametro: @SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    'chiamo la storedprocedure
                    Try
                        ' Output parameter values are only available after this call completes.
                        Cmd.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks a failed execution. Because the result handling below is
                        ' skipped, StringaErrore_internal keeps the exception text and is not
                        ' replaced by a described message.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        'la stored procedure ha eseguito: vedo se ha tornato dei valori
                        'Verifico il parametro di ritorno
                        Try
                            ' Read before @Ritorno, so the conversion message from a NULL
                            ' @Ritorno below replaces this text. A NULL @StringaErrore gives "".
                            StringaErrore_internal = CStr(Cmd.Parameters.Item("@StringaErrore").Value)
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        Try
                            ' A NULL or non-numeric @Ritorno cannot convert, and -1 then marks the
                            ' failure.
                            NumeroErrore_internal = CInt(Cmd.Parameters.Item("@Ritorno").Value)
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        ' Success needs a strictly positive code: 3 gives ErroreFunzione_internal
                        ' False, while 0, -1 or -5 all give True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' -1 (unreadable @Ritorno) keeps the conversion exception text and -2
                        ' keeps the procedure's own @StringaErrore text. Every other code,
                        ' including positive ones, gets its message from
                        ' StringaDescrizioneErrore35; for example, a code of 3 or 0 is looked up
                        ' for this procedure name.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(Me.NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Reached whenever the connection opened, whichever inner step set the error flag.
            CnAd.Close()
        Else
            ' NumeroErrore_internal stays 0 here, and StringaErrore_internal holds the Open
            ' exception text.
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

#Region "Share a ticket with  a given Enterprise service I'm connected with"

    ''' <summary>
    ''' Same flow and parameters as SPShareATicketSharedWithMe350; the only difference is the
    ''' CodiceOggetto35 code, SPShareATicketOnAnEnterpriseServiceImConnectedWith, that selects the
    ''' procedure. Results land in the same instance fields, so a change to the status rules must be
    ''' made in all three methods to keep callers consistent.
    ''' </summary>
    Friend Sub SPShareATicketOnAnEnterpriseServiceImConnectedWith350(ByVal NomeServer As String, _
                             ByVal NomeDataBase As String, _
                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                             ByVal SIDOrganizzazione As System.Guid, _
                             ByVal SIDTipoChiamata As System.Guid, _
                             ByVal AnnoRiferimento As Short, _
                             ByVal NumeroChiamata As Integer, _
                             ByVal SIDPostazione As System.Guid, _
                             ByVal TestoWorkInfo As String, _
                             ByVal SwPublic As Boolean _
                             )
        Dim CnAd As SqlConnection
        Dim Cmd As SqlCommand
        Dim ErroreConnessione As Boolean

        ' Every later step, including the description lookup, depends on the name chosen here.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAnEnterpriseServiceImConnectedWith).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        CnAd = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' A failed Open leaves ErroreConnessione True and skips all SQL.
            CnAd.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try
        If ErroreConnessione = False Then
            'verifico che la procedura esista
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Cmd = New SqlCommand(StringaSQL_internal, CnAd)
            ' The check finds only objects in dbo whose name matches exactly between the brackets.
            Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            ' leggo quello che eventualmente ho di già registrato
            Try
                TabellaSQL_internal = Cmd.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' An empty result means the procedure is missing from this database, not that
                    ' a call failed.
                    If .HasRows Then
                        StringaErrore_internal = ""  'Operazione eseguita con successo
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure command runs on the same connection, since only
                    ' one reader may be open on it.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                'Organizzo il command
                Try
                    Cmd = New SqlCommand(NomeComando_internal, CnAd)
                    ' Setting CommandType makes SqlClient send the name as a procedure call with
                    ' named parameters instead of as SQL text.
                    Cmd.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The procedure must declare @Ritorno as an OUTPUT parameter for a value to
                    ' come back here.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' Without this Size, SqlClient rejects the output parameter at execution.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' Parametro: @SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' Parametro: @AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The year is sent as SmallInt and the call number below as Int, matching the
                    ' VB Short and Integer types.
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' Parametro: @NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' Parametro: @SIDPostazione
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDPostazione

                    ' Parametro: @TestoWorkInfo
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Sent as non-Unicode VarChar, sized from the value.
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkInfo

                    ' Parametro: @SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    'chiamo la storedprocedure
                    Try
                        ' Any SQL error raised by the procedure ends up in the catch below as code
                        ' 1001.
                        Cmd.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        'la stored procedure ha eseguito: vedo se ha tornato dei valori
                        'Verifico il parametro di ritorno
                        Try
                            ' Read first because the @Ritorno conversion below may replace this
                            ' text with its own exception message.
                            StringaErrore_internal = CStr(Cmd.Parameters.Item("@StringaErrore").Value)
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        Try
                            ' -1 is set by this method itself when the returned code cannot be
                            ' read.
                            NumeroErrore_internal = CInt(Cmd.Parameters.Item("@Ritorno").Value)
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        ' Only codes above zero count as success; 0 is a failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For -2 the text already read from @StringaErrore is kept; for -1 the
                        ' conversion message stays.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(Me.NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Closing here releases the connection on every flag outcome inside the opened branch.
            CnAd.Close()
        Else
            ' Connection failure is reported with the Open exception text and
            ' NumeroErrore_internal left at 0.
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

#Region "Share a ticket with  a given Enterprise service I Owm"

    ''' <summary>
    ''' Same flow and parameters as the two methods above; here the CodiceOggetto35 code
    ''' SPShareATicketOnAnEnterpriseServiceIOwn selects the procedure. The outcome is again left in
    ''' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal for the caller to
    ''' read.
    ''' </summary>
    Friend Sub SPShareATicketOnAnEnterpriseServiceIOwn350(ByVal NomeServer As String, _
                             ByVal NomeDataBase As String, _
                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                             ByVal SIDOrganizzazione As System.Guid, _
                             ByVal SIDTipoChiamata As System.Guid, _
                             ByVal AnnoRiferimento As Short, _
                             ByVal NumeroChiamata As Integer, _
                             ByVal SIDPostazione As System.Guid, _
                             ByVal TestoWorkInfo As String, _
                             ByVal SwPublic As Boolean _
                             )
        Dim CnAd As SqlConnection
        Dim Cmd As SqlCommand
        Dim ErroreConnessione As Boolean

        ' The code used here is SPShareATicketOnAnEnterpriseServiceIOwn. The existence
        ' check, the call and the description lookup all use the name it resolves to.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAnEnterpriseServiceIOwn).NomeOggetto
        ' Resetting here lets a caller tell an early failure (code 0) from one reported by the
        ' procedure.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        CnAd = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            CnAd.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try
        If ErroreConnessione = False Then
            'verifico che la procedura esista
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Cmd = New SqlCommand(StringaSQL_internal, CnAd)
            Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            ' leggo quello che eventualmente ho di già registrato
            Try
                ' A failed lookup query sets the error and skips both the row test and the call.
                TabellaSQL_internal = Cmd.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""  'Operazione eseguita con successo
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure command below can run on this
                    ' connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                'Organizzo il command
                Try
                    Cmd = New SqlCommand(NomeComando_internal, CnAd)
                    ' The command is built only after the procedure has been confirmed to exist.
                    Cmd.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The 0 sent in is what the procedure sees as the starting value of its
                    ' @Ritorno OUTPUT parameter.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' 4000 characters is the most this method can return from the procedure's
                    ' message.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' Parametro: @SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' Parametro: @AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' Parametro: @NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' Parametro: @SIDPostazione
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDPostazione

                    ' Parametro: @TestoWorkInfo
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Nothing work-info text is not sent as DBNull, so the procedure's default
                    ' applies.
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkInfo

                    ' Parametro: @SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    'chiamo la storedprocedure
                    Try
                        Cmd.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is distinct from every code the result handling below assigns, and
                        ' the message remains the raw exception text.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        'la stored procedure ha eseguito: vedo se ha tornato dei valori
                        'Verifico il parametro di ritorno
                        Try
                            ' If this conversion fails the message becomes empty, and a code from
                            ' StringaDescrizioneErrore35 may then fill it in.
                            StringaErrore_internal = CStr(Cmd.Parameters.Item("@StringaErrore").Value)
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        Try
                            NumeroErrore_internal = CInt(Cmd.Parameters.Item("@Ritorno").Value)
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        ' Example: @Ritorno = 1 gives success; @Ritorno = -2 gives failure with
                        ' the procedure's own message kept.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' The description lookup replaces the procedure's message for every code
                        ' except -1 and -2, on success as well as on failure.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(Me.NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' The connection is closed only in the branch where it was opened.
            CnAd.Close()
        Else
            ' The flag is set here because the connection error sets only ErroreConnessione and
            ' the message.
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

End Class

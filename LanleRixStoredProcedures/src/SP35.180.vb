' Calls SQL Server stored procedures and scalar functions whose names are looked up through
' Schema_internal.OggettoDataBase. Each method opens its own connection from
' StringaConnessione(NomeServer, NomeDataBase) and closes it at the end of the connected path. The
' stored-procedure methods first query Sysobjects to confirm that the procedure exists, then bind
' parameters, run it with ExecuteNonQuery and read output parameters. The function methods build a
' "select dbo.<name>(...)" text and read the value in the first column of the first row. Status is
' not thrown but left in members shared across the class: every method resets
' ErroreFunzione_internal and NumeroErrore_internal at its start, and caught exception messages go
' to StringaErrore_internal, so a caller must read them right after a call and before the next
' one.
Partial Public Class SP35

    Friend Function LX002_NumeroOggettiAggiornabili350(ByVal NomeServer As String, ByVal NomeDataBase As String) As Integer

        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        Dim Risultato%
        Dim ErroreConnessione As Boolean

        ' The procedure name comes from the schema table rather than a literal, so the same name
        ' feeds both the existence query and the StoredProcedure command below.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX002).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' Open is attempted on its own so that a connection failure only raises the local flag;
        ' ErroreFunzione_internal is set for it in the final Else branch, and the exception text
        ' is kept.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            ' Sysobjects returns one row when an object with this id exists under dbo and none
            ' when object_id yields NULL, which is how a database without this procedure is
            ' recognised.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' A found row clears any message left by an earlier call; no row becomes a
                    ' function error carrying the resource text, and everything after this is
                    ' skipped.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure,
                    ' since a SqlConnection allows only one open reader unless MARS is enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' A new command replaces the Sysobjects query; with CommandType
                    ' StoredProcedure the command text is the procedure name alone and arguments
                    ' travel only through Parameters.
                    RichiestaSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    RichiestaSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Both inputs are fixed at 0 and none of the caller's arguments reach the
                    ' procedure; the six outputs @O_P03 to @O_P08 must match the procedure's
                    ' declared parameters by name and type, or execution fails and the error is
                    ' caught below.
                    NomeParametroSQL_internal = "@I_P01"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Value = 0
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Value = 0
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P04"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ' VarChar outputs need an explicit size; 255 is the most characters this
                    ' output can bring back, and longer values are truncated.
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal, 255)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P05"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P06"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P07"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P08"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output


                    Try
                        RichiestaSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        RichiestaSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        NumeroErrore_internal = 0
                        ' Only @O_P07 is read here; the other outputs are bound but not read by
                        ' this method.
                        Risultato% = RichiestaSQL.Parameters("@O_P07").Value

                    End If

                End If

            End If

            ' Close runs after all the branches above, whether or not the procedure ran.
            ConnessioneSQL.Close()
            'Else Errore di connessione
        Else
            ' Only a failed Open lands here; StringaErrore_internal already holds its message and
            ' Risultato% stays 0.
            ErroreFunzione_internal = True
        End If

        Return Risultato%

    End Function
    Friend Function LX002_StringaLicenza350(ByVal NomeServer As String, ByVal NomeDataBase As String) As String

        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        Dim Risultato$
        Dim ErroreConnessione As Boolean

        ' Initialised explicitly so that every handled failure returns an empty string rather than
        ' Nothing.
        Risultato$ = ""
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX002).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            ' The same existence check guards this call, so a database without the procedure
            ' yields the resource message instead of an execution error.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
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
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    RichiestaSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    RichiestaSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The parameter list matches the one in the integer method exactly, since both
                    ' methods call the same procedure.
                    NomeParametroSQL_internal = "@I_P01"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Value = 0
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Value = 0
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P04"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal, 255)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P05"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P06"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P07"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_P08"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    ' A failed execution sets NumeroErrore_internal to 1001 alongside the message,
                    ' so callers can tell it from a connection or existence failure, which leave
                    ' 0.
                    Try
                        RichiestaSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        NumeroErrore_internal = 0
                        ' The output arrives as Object and is converted implicitly to String.
                        Risultato$ = RichiestaSQL.Parameters("@O_P04").Value

                    End If

                End If

            End If

            ConnessioneSQL.Close()
            'Else Errore di connessione
        Else
            ErroreFunzione_internal = True
        End If

        Return Risultato$

    End Function
    Friend Sub SPImpostaPermissionSetAssembly350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal PermissionSet As AssemblyPermissionSet)

        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPImpostaPermissionSetAssembly).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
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
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    RichiestaSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    RichiestaSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' Properties are set on ParametroSQL_internal, the object that Add returned,
                    ' which is the same parameter that the name lookups below reach.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' NVarChar outputs need a size; 4000 is the largest non-max nvarchar length,
                    ' so a longer message from the procedure is truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The Boolean goes to a Bit parameter, so True is sent as 1 and False as 0.
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@PermissionSet"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = RichiestaSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The enum is narrowed with CByte and wrapped as SqlByte to fit the TinyInt
                    ' parameter; for example, a member with value 3 is sent as 3.
                    RichiestaSQL.Parameters(NomeParametroSQL_internal).Value = CType(CByte(PermissionSet), SqlTypes.SqlByte)

                    Try
                        RichiestaSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks an execution failure; the output-reading block below is
                        ' skipped, so this number and the exception text are what the caller sees.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' The return code becomes NumeroErrore_internal; if it cannot be read
                            ' or converted, -1 is stored instead.
                            NumeroErrore_internal = RichiestaSQL.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' The procedure's own message replaces whatever the previous step
                            ' wrote, including the -1 exception text; if it cannot be read, an
                            ' empty string is stored.
                            StringaErrore_internal = RichiestaSQL.Parameters("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive code counts as success: @Ritorno 1 gives
                        ' ErroreFunzione_internal False, while 0 or -5 give True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Codes other than -1 and -2 have their text replaced by
                        ' StringaDescrizioneErrore35 for this procedure, success codes included,
                        ' while for -1 and -2 the text taken from @StringaErrore is kept; for
                        ' example, @Ritorno 1 yields the description for code 1, and -2 keeps the
                        ' procedure's own message.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then StringaErrore_internal = StringaDescrizioneErrore35(Me.NomeComando_internal, NumeroErrore_internal)

                    End If

                End If

            End If

            ConnessioneSQL.Close()
            'Else Errore di connessione
        Else
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' Calls the scalar function FNSuspensionTotalTime through an inline SELECT and returns its
    ''' Integer result, or 0 when there is no row or when the open or the query fails.
    ''' </summary>
    Friend Function FNSuspensionTotalTime350(ByVal NomeServer$, ByVal NomeDatabase$, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Integer

        Dim Risultato As Integer
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        ' Set by a failed open or a failed query; it is copied to ErroreFunzione_internal at the
        ' end, while NumeroErrore_internal stays 0 in every case.
        Dim RichiestaConnessione As Boolean
        Dim TabellaSQL As SqlClient.SqlDataReader

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.FNSuspensionTotalTime).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Risultato% = 0
        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            RichiestaConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If Not RichiestaConnessione Then
            ' The GUIDs are embedded as quoted text in their 36-character hyphenated form and the
            ' numbers unquoted; for example, AnnoRiferimento 7 and NumeroChiamata 42 end the text
            ' with ",7,42)".
            StringaSQL_internal = "select dbo." & NomeComando_internal & "('" & SIDOrganizzazione.ToString() & "',"
            StringaSQL_internal += "'" & SIDTipoChiamata.ToString() & "',"
            StringaSQL_internal += AnnoRiferimento.ToString() & ","
            StringaSQL_internal += CStr(NumeroChiamata) & ")"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
            Catch Errore As Exception
                RichiestaConnessione = True
                StringaErrore_internal = Errore.Message
            End Try
            If Not RichiestaConnessione Then
                ' The shared reader is copied to a local for the With block; the local is cleared
                ' afterwards, while the shared member still refers to the closed reader.
                TabellaSQL = TabellaSQL_internal
                With TabellaSQL
                    ' No row and a returned 0 both give 0 with ErroreFunzione_internal False, so
                    ' the two cannot be told apart from the result.
                    If .HasRows Then
                        .Read()
                        ' Only the first column of the first row is read, and GetInt32 requires
                        ' that column to be an int.
                        Risultato% = .GetInt32(0)
                    End If
                    .Close()
                End With
                TabellaSQL = Nothing
            End If
            ConnessioneSQL.Close()
        End If
        ' Success or failure of this method is reported through this flag alone; on failure
        ' Risultato still holds 0.
        ErroreFunzione_internal = RichiestaConnessione
        Return Risultato

    End Function
    ''' <summary>
    ''' Follows the same steps as FNSuspensionTotalTime350 but calls FNProcessingTotalTime with the
    ''' same four arguments, returning its Integer, or 0 when there is no row or when the open or
    ''' the query fails.
    ''' </summary>
    Friend Function FNProcessingTotalTime350(ByVal NomeServer$, ByVal NomeDatabase$, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Integer

        Dim Risultato As Integer
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        Dim RichiestaConnessione As Boolean
        Dim TabellaSQL As SqlClient.SqlDataReader

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.FNProcessingTotalTime).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Risultato% = 0
        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            RichiestaConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If Not RichiestaConnessione Then
            StringaSQL_internal = "select dbo." & NomeComando_internal & "('" & SIDOrganizzazione.ToString() & "',"
            StringaSQL_internal += "'" & SIDTipoChiamata.ToString() & "',"
            StringaSQL_internal += AnnoRiferimento.ToString() & ","
            StringaSQL_internal += CStr(NumeroChiamata) & ")"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
            Catch Errore As Exception
                RichiestaConnessione = True
                StringaErrore_internal = Errore.Message
            End Try
            If Not RichiestaConnessione Then
                TabellaSQL = TabellaSQL_internal
                With TabellaSQL
                    If .HasRows Then
                        .Read()
                        ' GetInt32 requires the function's result column to be an int.
                        Risultato% = .GetInt32(0)
                    End If
                    .Close()
                End With
                TabellaSQL = Nothing
            End If
            ConnessioneSQL.Close()
        End If
        ErroreFunzione_internal = RichiestaConnessione
        Return Risultato

    End Function
    ''' <summary>
    ''' Returns the status from FNTicketStatus, read as a byte and converted to StatusChiamata; with
    ''' no row, or when the open or the query fails, the enum value 0 is returned.
    ''' </summary>
    Friend Function FNTicketStatus350(ByVal NomeServer$, ByVal NomeDatabase$, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As StatusChiamata

        Dim Risultato As StatusChiamata
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        Dim RichiestaConnessione As Boolean
        Dim TabellaSQL As SqlClient.SqlDataReader

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.FNTicketStatus).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Risultato = 0
        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            RichiestaConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If Not RichiestaConnessione Then
            StringaSQL_internal = "select dbo." & NomeComando_internal & "('" & SIDOrganizzazione.ToString() & "',"
            StringaSQL_internal += "'" & SIDTipoChiamata.ToString() & "',"
            StringaSQL_internal += AnnoRiferimento.ToString() & ","
            StringaSQL_internal += CStr(NumeroChiamata) & ")"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
            Catch Errore As Exception
                RichiestaConnessione = True
                StringaErrore_internal = Errore.Message
            End Try
            If Not RichiestaConnessione Then
                TabellaSQL = TabellaSQL_internal
                With TabellaSQL
                    If .HasRows Then
                        .Read()
                        ' GetByte requires the result column to be tinyint; the byte widens
                        ' implicitly into the enum, so a returned 2 becomes StatusChiamata value
                        ' 2.
                        Risultato = .GetByte(0)
                    End If
                    .Close()
                End With
                TabellaSQL = Nothing
            End If
            ConnessioneSQL.Close()
        End If
        ErroreFunzione_internal = RichiestaConnessione
        Return Risultato

    End Function
    ''' <summary>
    ''' Looks up a name through FNConnectorName for one connector GUID and returns it with
    ''' surrounding spaces removed, or an empty string when there is no row or a failure is caught.
    ''' </summary>
    Friend Function FNConnectorName350(ByVal NomeServer$, ByVal NomeDatabase$, ByVal GUIDConnettore As System.Guid) As String

        Dim Risultato$
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        Dim RichiestaConnessione As Boolean
        Dim TabellaSQL As SqlClient.SqlDataReader

        Risultato$ = ""
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.FNConnectorName).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            RichiestaConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If Not RichiestaConnessione Then
            ' The GUID is the single argument, passed as quoted text.
            StringaSQL_internal = "select dbo." & NomeComando_internal & "('" & GUIDConnettore.ToString() & "')"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
            Catch Errore As Exception
                RichiestaConnessione = True
                StringaErrore_internal = Errore.Message
            End Try
            If Not RichiestaConnessione Then
                TabellaSQL = TabellaSQL_internal
                With TabellaSQL
                    If .HasRows Then
                        .Read()
                        ' Trim removes leading and trailing spaces, so a value "Alpha   " comes
                        ' back as "Alpha".
                        Risultato = .GetString(0).Trim
                    End If
                    .Close()
                End With
                TabellaSQL = Nothing
            End If
            ConnessioneSQL.Close()
        End If
        ErroreFunzione_internal = RichiestaConnessione
        Return Risultato

    End Function
    ''' <summary>
    ''' Passes an organisation GUID and a binary user SID to FNWindowsSIDToFirstSIDPostazione and
    ''' returns the Guid that the function yields.
    ''' </summary>
    Friend Function FNWindowsSIDToFirstSIDPostazione350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDUtente() As Byte) As System.Guid

        Dim Risultato As System.Guid
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim RichiestaSQL As SqlClient.SqlCommand
        Dim RichiestaConnessione As Boolean
        Dim TabellaSQL As SqlClient.SqlDataReader

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.FNWindowsSIDToFirstSIDPostazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            RichiestaConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If Not RichiestaConnessione Then
            StringaSQL_internal = "select dbo." & NomeComando_internal & "('" & SIDOrganizzazione.ToString() & "',"
            ' The SID bytes go through BinaryToSQLString and are appended without quotes, so that
            ' helper's output is placed directly into the SQL text as the second argument.
            StringaSQL_internal += BinaryToSQLString(SIDUtente) & ")"
            RichiestaSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = RichiestaSQL.ExecuteReader()
            Catch Errore As Exception
                RichiestaConnessione = True
                StringaErrore_internal = Errore.Message
            End Try
            If Not RichiestaConnessione Then
                TabellaSQL = TabellaSQL_internal
                With TabellaSQL
                    If .HasRows Then
                        .Read()
                        ' NULL is checked before GetGuid, which would otherwise throw; with no row
                        ' or a NULL value, Risultato keeps its default Guid and
                        ' ErroreFunzione_internal stays False.
                        If Not .IsDBNull(0) Then
                            Risultato = .GetGuid(0)
                        End If
                    End If
                    .Close()
                End With
                TabellaSQL = Nothing
            End If
            ConnessioneSQL.Close()
        End If
        ErroreFunzione_internal = RichiestaConnessione
        Return Risultato

    End Function

End Class

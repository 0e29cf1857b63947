' Three Friend methods of the partial class SP35 each run one stored procedure on a given server
' and database, and differ only in the CodiceOggetto35 code used to look up that procedure's name.
' Each follows the same sequence: resolve the name into NomeComando_internal, open a new
' connection, confirm through sysobjects that the object exists under dbo, then build the
' stored-procedure command with two output parameters and seven inputs and execute it. Results are
' not returned; they are left in the class-level fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which the caller reads after the call and
' before the next call overwrites them. The same class-level fields also serve as scratch state
' for the SQL text, the reader and parameter building, so two calls running at once on one
' instance would overwrite each other's state.
Option Strict Off
Option Explicit On
Imports System
Imports System.Math
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPReopenATicketOnAWorkstationIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String,
              ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short,
              ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' Each call creates and closes its own connection; only the fields ending in _internal
        ' outlive the call.
        Dim Connessione_locale As SqlConnection
        ' Kept apart from ErroreFunzione_internal so that a failed Open skips every later step
        ' through the single check below.
        Dim ErroreConnessione As Boolean
        ' Used twice: first for the sysobjects lookup, then replaced by the stored-procedure
        ' command.
        Dim Comando_SQL As SqlCommand


        ' The procedure name comes from the schema lookup rather than a literal, and it is kept in
        ' a class field because the existence check, the command and StringaDescrizioneErrore35
        ' all use it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAWorkstationIAssist).NomeOggetto
        ' Resetting the flag and code keeps results of an earlier call out of this one;
        ' StringaErrore_internal is not reset here because every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Network and login failures surface at Open, which is why only Open sits inside the Try.
        Connessione_locale = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione_locale.Open()
            ErroreConnessione = False
        Catch excpError As Exception
            ' Only the message is kept here; ErroreFunzione_internal is set True in the Else
            ' branch at the end, and NumeroErrore_internal stays 0.
            ErroreConnessione = True
            StringaErrore_internal = excpError.Message
        End Try

        If ErroreConnessione = False Then
            ' Existence check: sysobjects yields a row only if object_id finds the procedure under
            ' dbo in this database. When it is absent, object_id gives NULL and no row matches, so
            ' the call ends with the resource message instead of a SQL error from the execute
            ' step.
            StringaSQL_internal = "Select * from Sysobjects"
            ' The brackets and the name are joined inside SQL, so the name travels as a parameter
            ' instead of being pasted into the command text.
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
            Comando_SQL = New SqlCommand(StringaSQL_internal, Connessione_locale)
            ' NVarChar keeps the name as Unicode, matching the N'...' literal it is joined with.
            Comando_SQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
            Try
                ' The reader is held in a class-level field and closed in the With block below.
                TabellaSQL_internal = Comando_SQL.ExecuteReader()
            Catch excpError As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excpError.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' The missing procedure raises the flag, which stops the command from
                        ' being built; the resource text replaces any other message.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure,
                    ' since a SqlConnection without MARS allows only one open reader at a time.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' The lookup command is replaced; CommandType.StoredProcedure makes
                    ' NomeComando_internal be taken as a procedure name, with the parameters bound
                    ' by name.
                    Comando_SQL = New SqlCommand(NomeComando_internal, Connessione_locale)
                    Comando_SQL.CommandType = CommandType.StoredProcedure
                Catch excpError As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = excpError.Message
                End Try
            End If
            If ErroreFunzione_internal = False Then

                ' @Ritorno is declared Output, not ReturnValue, so the procedure has to expose an
                ' OUTPUT parameter with this name; the 0 is only a starting value.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' SqlClient rejects a variable-length output parameter whose Size is 0, so 4000
                ' characters are set explicitly.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                ' The inputs below are added by name and then assigned through the collection
                ' indexer, which reaches the same object that ParametroSQL_internal holds.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                ' SmallInt matches the 16-bit Short argument, so every value of AnnoRiferimento
                ' fits.
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkinfo"
                ' No Size is given, so the parameter length follows the length of the
                ' TestoWorkinfo value.
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                ' This is the only step that runs the procedure; any exception from it, including
                ' errors the procedure raises, lands in the Catch.
                Try
                    Comando_SQL.ExecuteNonQuery()
                Catch excpError As Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks a failure of the execute itself, set apart from the codes the
                    ' procedure returns through @Ritorno.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = excpError.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' CInt throws if @Ritorno came back as DBNull, for example when the
                        ' procedure never assigned it; the Catch then records -1 with the
                        ' exception text.
                        NumeroErrore_internal = CInt(Comando_SQL.Parameters("@Ritorno").Value)
                    Catch excpError As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = excpError.Message
                    End Try

                    Try
                        ' This read runs even after the -1 case above and replaces its exception
                        ' text with the procedure's message, or with an empty string if the
                        ' conversion fails.
                        StringaErrore_internal = CType(Comando_SQL.Parameters("@StringaErrore").Value, String)
                    Catch excpError As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Positive codes mean success; zero and negatives are errors. For example,
                    ' @Ritorno = 3 leaves ErroreFunzione_internal False, while 0 or -2 set it
                    ' True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For every code except -1 and -2, including successes, the text becomes the
                    ' description StringaDescrizioneErrore35 gives for this procedure and code.
                    ' With -2 the procedure's own @StringaErrore text stays, and with -1 the text
                    ' from the read above stays.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' Reached whether the check, the command setup or the execute succeeded or failed, so
            ' the opened connection is released on those paths.
            Connessione_locale.Close()
        Else
            ' A failed Open ends here with ErroreFunzione_internal True, NumeroErrore_internal 0
            ' and the exception text from Open.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Same sequence and result fields as SPReopenATicketOnAWorkstationIAssist350, with the
    ''' procedure taken from CodiceOggetto35.SPReopenATicketOnAWorkstationIOwn. Each method carries
    ''' its own copy of the steps, so a change made in one does not reach the others.
    ''' </summary>
    Friend Sub SPReopenATicketOnAWorkstationIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String,
              ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short,
              ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        Dim Connessione_locale As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando_SQL As SqlCommand


        ' This lookup code is the only thing that sets this method apart; the name it yields
        ' drives the sysobjects check, the command and the error-text lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAWorkstationIOwn).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione_locale = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione_locale.Open()
            ErroreConnessione = False
        Catch excpError As Exception
            ErroreConnessione = True
            StringaErrore_internal = excpError.Message
        End Try

        If ErroreConnessione = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            ' Rows come back only if the procedure exists under dbo in the target database;
            ' otherwise the resource message is set below.
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
            Comando_SQL = New SqlCommand(StringaSQL_internal, Connessione_locale)
            Comando_SQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
            Try
                TabellaSQL_internal = Comando_SQL.ExecuteReader()
            Catch excpError As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excpError.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure runs on the same connection, which can hold only
                    ' one open reader without MARS.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    Comando_SQL = New SqlCommand(NomeComando_internal, Connessione_locale)
                    Comando_SQL.CommandType = CommandType.StoredProcedure
                Catch excpError As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = excpError.Message
                End Try
            End If
            If ErroreFunzione_internal = False Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno carries the outcome code that is read back after execution.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Explicit size required for the variable-length NVarChar output.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    Comando_SQL.ExecuteNonQuery()
                Catch excpError As Exception
                    ErroreFunzione_internal = True
                    ' 1001 again tags a failed execute, as opposed to a code returned by the
                    ' procedure.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = excpError.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' A DBNull or non-numeric @Ritorno becomes -1 through the Catch.
                        NumeroErrore_internal = CInt(Comando_SQL.Parameters("@Ritorno").Value)
                    Catch excpError As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = excpError.Message
                    End Try

                    Try
                        ' Overwrites any exception text left by the -1 case; a failed conversion
                        ' leaves an empty string.
                        StringaErrore_internal = CType(Comando_SQL.Parameters("@StringaErrore").Value, String)
                    Catch excpError As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Same sign rule: only a code above zero counts as success, so 0 is an error.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' -1 and -2 keep the text already in StringaErrore_internal; every other code
                    ' gets the looked-up description.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' Closes the connection opened at the start, whatever happened in between.
            Connessione_locale.Close()
        Else
            ' Failed Open: error flagged, code left at 0, message from the exception.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Same sequence and result fields again, for the procedure registered under
    ''' CodiceOggetto35.SPReopenATicketOnAnHardwareObjectIAssist; it receives the same seven
    ''' procedure arguments.
    ''' </summary>
    Friend Sub SPReopenATicketOnAnHardwareObjectIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String,
              ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short,
              ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        Dim Connessione_locale As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando_SQL As SqlCommand


        ' The only difference from the two methods above is this lookup code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAnHardwareObjectIAssist).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione_locale = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione_locale.Open()
            ErroreConnessione = False
        Catch excpError As Exception
            ErroreConnessione = True
            StringaErrore_internal = excpError.Message
        End Try

        If ErroreConnessione = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            ' An absent procedure gives object_id NULL, no row and the resource message instead of
            ' an execute error.
            StringaSQL_internal = StringaSQL_internal & " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
            Comando_SQL = New SqlCommand(StringaSQL_internal, Connessione_locale)
            Comando_SQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
            Try
                TabellaSQL_internal = Comando_SQL.ExecuteReader()
            Catch excpError As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excpError.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Must close before the procedure runs on this connection.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    Comando_SQL = New SqlCommand(NomeComando_internal, Connessione_locale)
                    Comando_SQL.CommandType = CommandType.StoredProcedure
                Catch excpError As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = excpError.Message
                End Try
            End If
            If ErroreFunzione_internal = False Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Size 4000 is needed for the NVarChar output, as in the other methods.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando_SQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando_SQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' Any exception here, including errors raised inside the procedure, skips
                    ' reading the outputs.
                    Comando_SQL.ExecuteNonQuery()
                Catch excpError As Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks a failed execute.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = excpError.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' A DBNull or non-numeric @Ritorno becomes -1 through the Catch.
                        NumeroErrore_internal = CInt(Comando_SQL.Parameters("@Ritorno").Value)
                    Catch excpError As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = excpError.Message
                    End Try

                    Try
                        ' Overwrites any exception text left by the -1 case; a failed conversion
                        ' leaves an empty string.
                        StringaErrore_internal = CType(Comando_SQL.Parameters("@StringaErrore").Value, String)
                    Catch excpError As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Example: @Ritorno = 1 gives success; @Ritorno = -1 or 0 gives an error.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Codes other than -1 and -2 take their text from StringaDescrizioneErrore35;
                    ' those two keep the text already read.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' Releases the connection on the paths after a successful Open.
            Connessione_locale.Close()
        Else
            ' Failed Open: ErroreFunzione_internal True, NumeroErrore_internal 0, message from the
            ' exception.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class

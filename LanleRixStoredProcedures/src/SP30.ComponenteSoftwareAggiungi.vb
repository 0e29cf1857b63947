' Adds a software component to a hardware object of an organisation by calling a stored procedure,
' in four variants that differ in how they wait for the call and how they word its outcome. Each
' method takes the procedure name from Schema by a CodiceOggetto30 code, opens its own connection,
' confirms through sysobjects that a dbo object of that name exists, and only then runs it with
' the organisation and hardware identifiers plus the component's Descrizione and Aggiornamento.
' Nothing is returned: the outcome is left in the shared fields ErroreFunzione, NumeroErrore and
' StringaErrore, which the caller reads after the call, while NomeComando keeps the procedure name
' used. The 300 variants word the result through their own Select Case of resource messages, the
' 303 variants through FunzioniComuni30.StringaDescrizioneErrore30, and the _ASYNC variants start
' the command asynchronously and cancel it once it overruns AsyncQueryTimeOut.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Procedure Private"


    Friend Sub SPLanleRixConComponenteSoftwareAggiungi300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        ' Keeps its default False unless Open throws. It is held apart from ErroreFunzione so the
        ' final Else can tell a failed open from a later failure.
        Dim ErroreConnessione As Boolean
        'LanleRix://>SPLanleRixConComponenteSoftwareAggiungi[Private]---------------------------------

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConComponenteSoftwareAggiungi).NomeOggetto
        ' Both fields are shared across calls, so they are cleared first. Otherwise a failure left
        ' by an earlier call would show up in this call's result.
        ErroreFunzione = False
        NumeroErrore = 0
        ' A new connection is made on each call from the server and database names. It is closed
        ' at the end of the branch where Open succeeded.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As System.Exception
            ' Only the exception text is kept here. NumeroErrore stays 0, and ErroreFunzione is
            ' raised by the Else branch at the end of the method.
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' object_id gives NULL for a name with no object, so this query returns a row only
            ' when a dbo object with exactly this name exists. QUOTENAME brackets the name, and
            ' the name travels as a parameter rather than being pasted into the text.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"


            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As System.Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL
                    ' An empty result means the database lacks this procedure. That case is
                    ' reported with the unavailable-for-this-version message instead of letting
                    ' the call fail later with a server error.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure. A
                    ' connection with an open data reader cannot execute another command unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

            End If


            If Not ErroreFunzione Then

                Try
                    ' ComandoSQL is reused, now with the procedure name as its text. CommandType
                    ' StoredProcedure makes SqlClient call the procedure by name and bind the
                    ' parameters below by name.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EX As System.Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno carries the procedure's result code. It is declared as output, so
                    ' its value is meaningful only after execution completes.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size or SqlClient
                    ' refuses to run the command. 4000 is the largest nvarchar length short of
                    ' max.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' Four input values follow: the two identifiers as uniqueidentifier, the
                    ' description as varchar, and Aggiornamento sent as a bit to @Patch.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware
                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Descrizione
                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento

                    Try
                        ' No result set is expected; everything the procedure reports comes back
                        ' through the two output parameters.
                        ComandoSQL.ExecuteNonQuery()
                    Catch EX As System.Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception thrown by the execution itself. It is positive,
                        ' so callers must test ErroreFunzione rather than the sign of NumeroErrore
                        ' to see this failure.
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Output parameters are filled only after the command has finished, which
                        ' is why they are read after ExecuteNonQuery and not before.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            ' A NULL output arrives as DBNull, and converting DBNull to String
                            ' throws. The catch turns that case into an empty message.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch EX As System.Exception
                            StringaErrore = ""
                        End Try
                        ' Success is any positive code, such as 1. Zero and every negative code
                        ' count as failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Case -1 leaves the procedure's own @StringaErrore text in place, and
                        ' codes 1 and -3 to -8 are replaced by fixed resource messages. Any other
                        ' code, such as 0 or -2, gets the generic message with the procedure name
                        ' and number appended; a return of 0 ends in " (" & NomeComando & " [0])".
                        Select Case NumeroErrore
                            Case -1
                            Case 1 : StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -8 : StringaErrore = My.Resources.L_applicazione_è_già_presente
                            Case -7 : StringaErrore = My.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                            Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Reached on every path where Open succeeded, whatever happened afterwards.
            ConnessioneSQL.Close()

        Else
            ' Reached only when Open threw, and StringaErrore already holds that exception's text.
            ErroreFunzione = True
        End If

        'LanleRix<//SPLanleRixConComponenteSoftwareAggiungi[Private]---------------------------------
    End Sub

    ''' <summary>
    ''' Same flow as the 300 blocking variant, with the same procedure and parameters. Only the
    ''' wording of the outcome differs: it comes from FunzioniComuni30.StringaDescrizioneErrore30
    ''' rather than a local Select Case.
    ''' </summary>
    Friend Sub SPLanleRixConComponenteSoftwareAggiungi303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        'LanleRix://>SPLanleRixConComponenteSoftwareAggiungi[Private]---------------------------------

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConComponenteSoftwareAggiungi).NomeOggetto
        ' Reset as in the 300 variant. StringaErrore is not cleared here but is overwritten on
        ' every path that ends the method.
        ErroreFunzione = False
        NumeroErrore = 0
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As System.Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"


            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As System.Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL
                    ' HasRows is enough here, since the query can match at most the single object
                    ' whose id object_id returned.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With

            End If


            If Not ErroreFunzione Then

                Try
                    ' If building the command throws, NumeroErrore stays 0 and only the exception
                    ' text is reported.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EX As System.Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri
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
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware
                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Descrizione
                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch EX As System.Exception
                        ErroreFunzione = True
                        ' The 1001 code bypasses the description lookup below, so the exception
                        ' text stays as the message.
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' The procedure's code is taken as is. Its sign alone decides
                        ' ErroreFunzione just below.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            ' An empty string here is only a fallback. For most codes the message
                            ' is replaced by the lookup on the next branch.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch EX As System.Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' And evaluates both sides, which does no harm here. Codes -1 and -2 keep
                        ' the procedure's own text, and every other code, including success 1 and
                        ' failure 0, is replaced; for example, a return of -6 yields
                        ' StringaDescrizioneErrore30(NomeComando, -6).
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                    End If

                End If

            End If

            ConnessioneSQL.Close()

        Else
            ' As in the 300 variant, a failed open leaves NumeroErrore at 0 with the exception
            ' text in StringaErrore.
            ErroreFunzione = True
        End If

        'LanleRix<//SPLanleRixConComponenteSoftwareAggiungi[Private]---------------------------------
    End Sub

    ''' <summary>
    ''' Time-limited variant that uses the RALBETO procedure code from the schema, not the Con one. The
    ''' call is started asynchronously and cancelled if it does not finish within AsyncQueryTimeOut;
    ''' messages come from the fixed list below.
    ''' </summary>
    Friend Sub SPBrariDexComponenteSoftwareAggiungi300_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Helper built with ConnectionTimeOut. This method uses it only to wait for the
        ' asynchronous command and to cancel it.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)
        ' Handle returned by BeginExecuteNonQuery. The same handle is passed to the wait, to
        ' EndExecuteNonQuery and to the cancel call.
        Dim RisultatoASYNC As IAsyncResult
        'LanleRix://>SPBrariDexComponenteSoftwareAggiungi[Private-Async]---------------------------------

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexComponenteSoftwareAggiungi).NomeOggetto
        ' NomeComando comes from the SPBrariDexComponenteSoftwareAggiungi entry of the schema. The
        ' existence check and the call therefore target a different procedure from the two
        ' blocking variants.
        ErroreFunzione = False
        NumeroErrore = 0
        ' Built with StringaConnessioneAsincrona rather than StringaConnessione. The same
        ' connection serves the synchronous existence check and the asynchronous call.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As System.Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"


            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As System.Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With

            End If


            If Not ErroreFunzione Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EX As System.Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri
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
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware
                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Descrizione
                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento

                    Try
                        ' Begin returns at once with a handle, while the server keeps running the
                        ' procedure as this thread waits below.
                        RisultatoASYNC = ComandoSQL.BeginExecuteNonQuery
                    Catch EX As System.Exception
                        ErroreFunzione = True
                        ' -101 marks a failure to start the command. It is negative like the
                        ' procedure's own failure codes, but the text is the exception message.
                        NumeroErrore = -101
                        StringaErrore = EX.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' The wait returns False when the command has not completed within
                        ' AsyncQueryTimeOut. In that case the command is cancelled and ended, and
                        ' the timeout path below sets the result.
                        If SP.AttendiRitardoQueryAsincrona(RisultatoASYNC, AsyncQueryTimeOut, SleepThreadTimeOut) Then

                            Try
                                ' EndExecuteNonQuery completes the call. It rethrows any error
                                ' from the server and must run before the output parameters hold
                                ' their values.
                                ComandoSQL.EndExecuteNonQuery(RisultatoASYNC)
                            Catch EX As System.Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = EX.Message
                            End Try

                            If Not ErroreFunzione Then

                                ' Read only after End has returned; reading earlier would give the
                                ' values set before execution.
                                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                                Try
                                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch EX As System.Exception
                                    StringaErrore = ""
                                End Try
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If

                                ' Unlike the blocking 300 variant there is no Case -1 and no Case
                                ' Else. Any unlisted code, such as 0 or -2, keeps the text the
                                ' procedure put in @StringaErrore, or an empty string if that was
                                ' NULL.
                                Select Case NumeroErrore
                                    Case 1 : StringaErrore = My.Resources.Oggetto_creato_correttamente
                                    Case -8 : StringaErrore = My.Resources.L_applicazione_è_già_presente
                                    Case -7 : StringaErrore = My.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                                    Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                                    Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                                    Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                                    Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                                End Select

                            End If

                        Else
                            ' -1002 marks a timeout, distinct from the start failure -101 and the
                            ' execution failure 1001. The timeout message replaces any earlier
                            ' text.
                            SP.AnnullaQueryAsincrona(ComandoSQL, RisultatoASYNC)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

            ' Closed on every path once Open succeeded, including after a cancelled command.
            ConnessioneSQL.Close()

        Else
            ErroreFunzione = True
        End If

        'LanleRix<//SPBrariDexComponenteSoftwareAggiungi[Private-Async]---------------------------------
    End Sub

    ''' <summary>
    ''' Time-limited RALBETO variant that takes its messages from
    ''' FunzioniComuni30.StringaDescrizioneErrore30, as the 303 blocking variant does.
    ''' </summary>
    Friend Sub SPBrariDexComponenteSoftwareAggiungi303_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        ' The helper is created even when the connection later fails to open, and it is used only
        ' on the asynchronous path.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)
        Dim RisultatoASYNC As IAsyncResult
        'LanleRix://>SPBrariDexComponenteSoftwareAggiungi[Private-Async]---------------------------------

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexComponenteSoftwareAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Asynchronous connection string as in the 300 async variant. Failure to open still leaves
        ' NumeroErrore at 0.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As System.Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"


            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As System.Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With

            End If


            If Not ErroreFunzione Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EX As System.Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri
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
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware
                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Descrizione
                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento

                    Try
                        ' The procedure was confirmed above to exist in dbo before the call is
                        ' started.
                        RisultatoASYNC = ComandoSQL.BeginExecuteNonQuery
                    Catch EX As System.Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = EX.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' False means the command overran AsyncQueryTimeOut, and the Else branch
                        ' cancels it. True means the handle is complete and End can collect the
                        ' result.
                        If SP.AttendiRitardoQueryAsincrona(RisultatoASYNC, AsyncQueryTimeOut, SleepThreadTimeOut) Then

                            Try
                                ComandoSQL.EndExecuteNonQuery(RisultatoASYNC)
                            Catch EX As System.Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = EX.Message
                            End Try

                            If Not ErroreFunzione Then

                                ' Codes are read and judged as in the blocking 303 variant:
                                ' positive means success, anything else means failure.
                                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                                Try
                                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch EX As System.Exception
                                    StringaErrore = ""
                                End Try
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If

                                ' The timeout -1002 and start failure -101 are set on paths that
                                ' skip this line, so they keep their own messages. Only codes from
                                ' a completed call reach the lookup.
                                If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                            End If

                        Else
                            ' Cancels the command still running under this handle, so the
                            ' connection can be closed right after.
                            SP.AnnullaQueryAsincrona(ComandoSQL, RisultatoASYNC)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

            ' Closed once Open succeeded, whether the command completed, failed or timed out.
            ConnessioneSQL.Close()

        Else
            ErroreFunzione = True
        End If

        'LanleRix<//SPBrariDexComponenteSoftwareAggiungi[Private-Async]---------------------------------
    End Sub

#End Region

End Class

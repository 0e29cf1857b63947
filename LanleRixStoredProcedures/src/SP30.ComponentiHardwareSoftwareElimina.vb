' Runs a stored procedure that takes an organization GUID and a hardware GUID, and whose success
' message reports that the automatic software and hardware modules were deleted. It comes in four
' variants: two start the command asynchronously and wait for it, two block on it, and each of
' those comes in a 300 and a 303 flavour. Every variant follows the same chain: open a connection,
' confirm in sysobjects that the procedure exists under dbo, bind the two GUIDs, execute, then
' turn the integer in @Ritorno into a message. Nothing is returned; the outcome is left in the
' instance fields ErroreFunzione, NumeroErrore and StringaErrore for the caller to read
' afterwards. The 300 flavours map codes with their own Select Case, while the 303 flavours
' delegate the mapping to FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "SPLanleRix - Elementi di RALBETO"


#Region "Componente hardware e software"


#Region "Elimina"

    Friend Sub SPBrariDexComponentiHardwareSoftwareElimina300_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        ' This helper is built with ConnectionTimeOut and is used later only to wait for the
        ' asynchronous command and, on timeout, to cancel it.
        Dim SP As New SP(ConnectionTimeOut)
        Dim IAsyncResult As IAsyncResult


        ' The 303 asynchronous variant resolves the same code object, so both asynchronous
        ' flavours call the same procedure and differ only in how they describe the result.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexComponentiHardwareSoftwareElimina).NomeOggetto

        ' These result fields belong to the instance and outlive the call, so they are reset here
        ' so that a previous call's values do not leak in. StringaErrore is not reset because
        ' every path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0

        ' If Open throws, only the local flag records it. NumeroErrore stays 0 and ErroreFunzione
        ' is set True in the final Else branch, with StringaErrore holding the exception text.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' This is an existence probe. object_id yields NULL for a name that is not in the
            ' database, so the query then returns no rows.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is passed as a parameter and qualified as [dbo].[name], so only a procedure
            ' in the dbo schema is found.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL
                    ' When there are no rows, ErroreFunzione is set True with the "not available
                    ' for this version" message, so a database lacking the procedure reports that
                    ' instead of failing at execution.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure
                    ' command, because a connection can have only one open reader at a time.
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ' ComandoSQL is replaced here, and the probe command is discarded. From now on
                    ' NomeComando is used as the procedure name itself, not as a query.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is output only. Its 0 start value is overwritten by the procedure
                    ' and becomes NumeroErrore after execution.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size to receive data.
                    ' At 4000 characters, longer procedure text would be truncated.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    ' These two inputs are the only data the caller supplies. Both are passed
                    ' unchanged as uniqueidentifier values.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    Try

                        ' A failure to even start the command is marked -101, which is distinct
                        ' from the 1001 used when the command fails after starting.
                        IAsyncResult = ComandoSQL.BeginExecuteNonQuery

                    Catch ex As Exception

                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' AsyncQueryTimeOut is narrowed to Short here and must stay within
                        ' -32768..32767, or CType throws outside any Try. A False result from the
                        ' wait is treated as a timeout, and the command is cancelled and ended.
                        If SP.AttendiRitardoQueryAsincrona(IAsyncResult, CType(AsyncQueryTimeOut, Short), SleepThreadTimeOut) Then

                            Try

                                ' EndExecuteNonQuery raises any error the server reported during
                                ' execution. That case sets NumeroErrore to 1001, which is
                                ' positive, yet ErroreFunzione is True, so callers must test the
                                ' flag rather than the sign of the number.
                                ComandoSQL.EndExecuteNonQuery(IAsyncResult)

                            Catch ex As Exception

                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = ex.Message

                            End Try

                            If ErroreFunzione = False Then

                                ' This is the procedure's own return code. For example, if
                                ' @Ritorno returns 1, NumeroErrore is 1 and ErroreFunzione ends
                                ' False; if it returns -6, ErroreFunzione is True and the message
                                ' says the hardware is not in the organization.
                                NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                                Try
                                    ' CStr throws on a DBNull value, which is what a NULL from the
                                    ' procedure becomes, so that case falls back to an empty
                                    ' string.
                                    StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                                Catch ex As Exception
                                    StringaErrore = ""
                                End Try

                                ' Only strictly positive codes count as success, so a return of 0
                                ' is treated as a failure.
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If

                                ' No Case Else follows. A code such as -1, -2 or 0 therefore
                                ' leaves StringaErrore holding the procedure's @StringaErrore
                                ' text, or an empty string.
                                Select Case NumeroErrore

                                    'Risultato positivo

                                    Case 1

                                        StringaErrore = My.Resources.Resources.Moduli_software_e_hardware_automatici_eliminati_correttamente

                                        'Risultato negativo


                                    Case -7

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

                                    Case -6

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione

                                    Case -5

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                                    Case -4

                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                                    Case -3
                                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software


                                End Select

                            End If

                        Else

                            ' A False wait result leads here. The command is cancelled and ended
                            ' through the helper, and the call reports -1002 with the timeout
                            ' message.
                            SP.AnnullaQueryAsincrona(ComandoSQL, IAsyncResult)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati


                        End If

                    End If

                End If

            End If

            ' Every inner failure is recorded in flags rather than rethrown, so this Close is
            ' reached whenever Open succeeded.
            ConnessioneSQL.Close()

        Else

            ' This is reached only when Open failed. No command was created, and StringaErrore
            ' already holds the exception message.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' This is the asynchronous 303 variant. It is identical to the 300 one up to reading the
    ''' results, but it builds the final message with FunzioniComuni30.StringaDescrizioneErrore30
    ''' instead of a local Select Case.
    ''' </summary>
    Friend Sub SPBrariDexComponentiHardwareSoftwareElimina303_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim SP As New SP(ConnectionTimeOut)
        Dim IAsyncResult As IAsyncResult

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexComponentiHardwareSoftwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' The asynchronous variants open with StringaConnessioneAsincrona, while the blocking ones
        ' use StringaConnessione, since only these variants issue Begin/End calls on the
        ' connection.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            ' As in the 300 variant, a missing procedure stops the chain here with the "not
            ' available for this version" message.
            If ErroreFunzione = False Then

                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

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

                    Try

                        ' A start failure is marked -101; a completion failure after the wait is
                        ' marked 1001.
                        IAsyncResult = ComandoSQL.BeginExecuteNonQuery

                    Catch ex As Exception

                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        If SP.AttendiRitardoQueryAsincrona(IAsyncResult, CType(AsyncQueryTimeOut, Short), SleepThreadTimeOut) Then

                            Try

                                ComandoSQL.EndExecuteNonQuery(IAsyncResult)

                            Catch ex As Exception

                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = ex.Message

                            End Try

                            If ErroreFunzione = False Then

                                ' The same rule applies as in the 300 variant: only a positive
                                ' @Ritorno leaves ErroreFunzione False.
                                NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                                Try
                                    StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                                Catch ex As Exception
                                    StringaErrore = ""
                                End Try

                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If

                                ' Codes -1 and -2 keep the text the procedure returned. Every
                                ' other code, success included, is replaced by the shared
                                ' description. For example, -6 becomes
                                ' StringaDescrizioneErrore30(NomeComando, -6 as CodiciErrore30),
                                ' and 1 is looked up the same way.
                                If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then

                                    StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

                                End If


                            End If


                        Else

                            ' On timeout, the procedure's output parameters are never read, so
                            ' NumeroErrore is -1002 regardless of what the server may have done.
                            SP.AnnullaQueryAsincrona(ComandoSQL, IAsyncResult)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If


                End If

            End If

            ' The connection is closed here on every path after a successful Open, including the
            ' timeout branch.
            ConnessioneSQL.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

    Friend Sub SPDormeNixComponentiHardwareSoftwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        ' This code object differs from the one used by the asynchronous methods, so the blocking
        ' and asynchronous variants can target different procedures.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixComponentiHardwareSoftwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' The existence probe below matches the asynchronous variants, so a missing procedure
        ' yields the same version message.
        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is the only output here. Because no procedure text is received,
                    ' every message below comes from resources.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    Try

                        ' Any execution error, including a timeout from the command's own limit,
                        ' is reported as 1001. The codes -101 and -1002 never occur in this
                        ' variant.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' Positive codes mean success and zero or negative codes mean failure, the
                        ' same rule the asynchronous methods use.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Unlike the asynchronous 300 variant, every code gets a message here,
                        ' because -1 has its own case and anything unlisted falls to Case Else.
                        Select Case NumeroErrore

                            'Risultato positivo

                            Case 1

                                StringaErrore = My.Resources.Resources.Moduli_software_e_hardware_automatici_eliminati_correttamente

                                'Risultato negativo

                            Case -1

                                ' -1 gets a generic execution-error message, since no procedure
                                ' text is available in this variant.
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -7

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

                            Case -6

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione

                            Case -5

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' The procedure name and code are appended for diagnosis. For
                                ' example, a return of 0 produces the "unspecified error" text
                                ' followed by " (" plus the name, " [0])".
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' This is reached on every path after a successful Open. The reader was already closed
            ' by the probe step.
            ConnessioneSQL.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

    Friend Sub SPDormeNixComponentiHardwareSoftwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixComponentiHardwareSoftwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' A plain connection string is used because no Begin/End calls are made on this
        ' connection.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The probe reader must be closed before the procedure command reuses the
                    ' connection.
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The output text is capped at 4000 characters, as in the asynchronous
                    ' variants.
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

                    Try

                        ' A thrown error is recorded as NumeroErrore 1001 with ErroreFunzione
                        ' True, and the output parameters are then not read.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            ' A NULL returned by the procedure arrives as DBNull, which CStr
                            ' rejects, so it becomes an empty string.
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example, a return of -2 keeps the procedure's own text, while -5 is
                        ' replaced by the shared description of code -5 for this procedure name.
                        If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then

                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

                        End If

                    End If

                End If

            End If

            ' Closing here also ends any pending work on the connection before the caller inspects
            ' the result fields.
            ConnessioneSQL.Close()

        Else

            ' Reached only when Open threw. NumeroErrore stays 0, so callers must rely on
            ' ErroreFunzione to detect this case.
            ErroreFunzione = True

        End If

    End Sub

#End Region


#End Region

#End Region

End Class

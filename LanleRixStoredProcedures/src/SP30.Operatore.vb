' Runs the database's operator create-or-modify and operator delete stored procedures and turns
' each result into a flag, a numeric code and a message. Every method takes the same path: it
' resolves the procedure name from the schema, opens a connection, checks in Sysobjects that the
' procedure exists, binds output and input parameters, executes, and maps the @Ritorno code to a
' resource string. The methods share class-level state rather than return values: NomeComando,
' ErroreFunzione, NumeroErrore, StringaErrore and the SQL helper fields are reset or overwritten
' on each call. A caller therefore reads ErroreFunzione, NumeroErrore and StringaErrore right
' after a call and before the next one. The numbered variants differ in their execution mode
' (asynchronous with a wait for create, synchronous for delete) and in how return codes map to
' messages.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPOperatoreCreaOModifica300_ASYNC(Server As String,
                                                 DataBase As String,
                                                 Organizzazione As Guid,
                                                 GruppoSupporto As Guid,
                                                 LoginOperatore As String,
                                                 Descrizione As String,
                                                 EMail As String,
                                                 Telefono As String)
        ' Used only if BeginExecuteNonQuery throws, where it becomes NumeroErrore -101.
        Const CodiceErrore As Integer = 101

        ' Attesa is used only after the command has started, to wait for it and, if the wait
        ' fails, to cancel it.
        Dim Attesa As New SP(ConnectionTimeOut)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        Dim AsyncRet As IAsyncResult

        ' NomeComando is a class-level field, so it stays set after the call and feeds the
        ' existence check, the command text and the unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOperatoreCreaOModifica).NomeOggetto

        ' Reset both outcome fields so a previous call's result cannot leak into this one;
        ' StringaErrore is set later on every path.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The asynchronous variants build their connection with StringaConnessioneAsincrona, and
        ' the command later runs through BeginExecuteNonQuery on it.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        ' An open failure leaves ErroreFunzione True with NumeroErrore still 0, so the code alone
        ' cannot tell this case from other pre-execution failures.
        If ErroreFunzione Then Exit Sub

        ' Checks that the procedure exists in this database before calling it, so an older schema
        ' yields a readable message instead of a SQL error.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ' The name is qualified as [dbo].[name] and passed as a parameter, so object_id resolves
        ' it in the dbo schema.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                ' A row means object_id matched an existing object; no rows means the procedure is
                ' absent from this database.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False 'Non strettamente necessario
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection can run the stored
                ' procedure command, because a connection without multiple active result sets
                ' allows one open reader.
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            Try
                ' The lookup command is replaced by a new command whose text is the procedure name
                ' itself, run as a stored procedure.
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Eccezione As Exception
                ErroreFunzione = True
                StringaErrore = Eccezione.Message
            End Try

            If Not ErroreFunzione Then
                ' @Ritorno is an output parameter carrying the procedure's result code; its
                ' initial 0 is overwritten when the procedure sets it.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' A variable-length output parameter needs an explicit Size; 4000 is the largest
                ' NVarChar length that is not max.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' Inputs are bound by name, so each name must match the stored procedure's
                ' parameter name exactly; order does not matter.
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

                NomeParametroSQL = "@LoginOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = LoginOperatore

                NomeParametroSQL = "@DescrizioneOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                NomeParametroSQL = "@EMailOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = EMail

                NomeParametroSQL = "@TelefonoOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Telefono

                Try
                    ' Starts the procedure without blocking; the result is collected by
                    ' EndExecuteNonQuery only after the wait succeeds.
                    AsyncRet = ComandoSQL.BeginExecuteNonQuery
                Catch Eccezione As Exception
                    ErroreFunzione = True
                    ' -1 * 101 gives -101, which marks a failure to start the command, as opposed
                    ' to 1001 for a failure while finishing it.
                    NumeroErrore = -1 * CodiceErrore
                    StringaErrore = Eccezione.Message
                End Try

                If Not ErroreFunzione Then
                    ' A False result means the command did not finish within the wait and the
                    ' outcome becomes -1002. The command is then cancelled and ended.
                    If Attesa.AttendiRitardoQueryAsincrona(AsyncRet, 2, 10) Then
                        Try
                            ' EndExecuteNonQuery raises any SQL error from the procedure; that
                            ' case sets NumeroErrore to the positive 1001 with ErroreFunzione
                            ' True, so callers must test ErroreFunzione rather than the sign of
                            ' NumeroErrore.
                            ComandoSQL.EndExecuteNonQuery(AsyncRet)
                        Catch Eccezione As Exception
                            ErroreFunzione = True
                            NumeroErrore = 1001
                            StringaErrore = Eccezione.Message
                        End Try

                        If Not ErroreFunzione Then
                            ' Option Strict Off lets the Object value of the output parameter be
                            ' converted implicitly to NumeroErrore.
                            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                            ' If the output string cannot be converted, for example when the
                            ' procedure leaves it NULL, the message falls back to an empty string.
                            Try
                                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                            Catch
                                StringaErrore = ""
                            End Try
                            ' Only a positive return code counts as success, so 0 and every
                            ' negative code set ErroreFunzione True.
                            If NumeroErrore > 0 Then
                                ErroreFunzione = False
                            Else
                                ErroreFunzione = True
                            End If
                            ' Maps the procedure's code to a localized message; for example a
                            ' return of 2 gives the modified-successfully text with ErroreFunzione
                            ' False, while -6 gives the missing support group text with
                            ' ErroreFunzione True.
                            Select Case NumeroErrore
                                ' For -1 and -2, StringaErrore keeps the text just read from
                                ' @StringaErrore.
                                Case -1, -2
                                    'Si mantiene il messaggio restituito dalla procedura
                                Case 1
                                    StringaErrore = My.Resources.Oggetto_creato_correttamente
                                Case 2
                                    StringaErrore = My.Resources.Oggetto_modificato_correttamente
                                Case -7
                                    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_è_un_utente_NT_valido
                                Case -6
                                    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                                Case -5
                                    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                                Case -4
                                    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                                Case -3
                                    StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                                Case Else
                                    ' An unmapped code such as -12 yields the generic text
                                    ' followed by the procedure name and the code in brackets, so
                                    ' it can still be traced.
                                    StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                            End Select
                        End If
                    Else
                        Attesa.AnnullaQueryAsincrona(ComandoSQL, AsyncRet)
                        ErroreFunzione = True
                        NumeroErrore = -1002
                        StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If
        End If

        ' The connection is closed on every path that reaches this point; only the open-failure
        ' exit above returns before it.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Same flow as the 300 variant; the only change is that messages for codes other than -1 and
    ''' -2 come from StringaDescrizioneErrore30 instead of a local Select Case.
    ''' </summary>
    Friend Sub SPOperatoreCreaOModifica303_ASYNC(Server As String,
                                                 DataBase As String,
                                                 Organizzazione As Guid,
                                                 GruppoSupporto As Guid,
                                                 LoginOperatore As String,
                                                 Descrizione As String,
                                                 EMail As String,
                                                 Telefono As String)
        Dim Attesa As New SP(ConnectionTimeOut)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        Dim AsyncRet As IAsyncResult

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOperatoreCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        If ErroreFunzione Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False 'Non strettamente necessario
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
            Catch Eccezione As Exception
                ErroreFunzione = True
                StringaErrore = Eccezione.Message
            End Try

            If Not ErroreFunzione Then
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

                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

                NomeParametroSQL = "@LoginOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = LoginOperatore

                NomeParametroSQL = "@DescrizioneOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                NomeParametroSQL = "@EMailOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = EMail

                NomeParametroSQL = "@TelefonoOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Telefono

                Try
                    AsyncRet = ComandoSQL.BeginExecuteNonQuery
                Catch Eccezione As Exception
                    ErroreFunzione = True
                    ' Literal -101 gives the same value as -1 * CodiceErrore in the 300 variant.
                    NumeroErrore = -101
                    StringaErrore = Eccezione.Message
                End Try

                If Not ErroreFunzione Then
                    ' The wait uses the same arguments as the 300 variant, and a failed wait is
                    ' handled in the same way, leading to -1002.
                    If Attesa.AttendiRitardoQueryAsincrona(AsyncRet, 2, 10) Then
                        Try
                            ComandoSQL.EndExecuteNonQuery(AsyncRet)
                        Catch Eccezione As Exception
                            ErroreFunzione = True
                            NumeroErrore = 1001
                            StringaErrore = Eccezione.Message
                        End Try

                        If Not ErroreFunzione Then
                            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                            Try
                                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                            Catch
                                StringaErrore = ""
                            End Try
                            If NumeroErrore > 0 Then
                                ErroreFunzione = False
                            Else
                                ErroreFunzione = True
                            End If
                            ' For -1 and -2 the procedure's own text is kept; every other code,
                            ' success codes included, is described by StringaDescrizioneErrore30
                            ' using the procedure name and the code.
                            If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    Else
                        Attesa.AnnullaQueryAsincrona(ComandoSQL, AsyncRet)
                        ErroreFunzione = True
                        NumeroErrore = -1002
                        StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If
        End If

        ConnessioneSQL.Close()
    End Sub

    ''' <summary>
    ''' Deletes an operator synchronously; unlike the create variants it has no
    ''' existence-independent wait or cancel path, so a long-running procedure blocks the caller.
    ''' </summary>
    Friend Sub SPOperatoreElimina300(Server As String,
                                     DataBase As String,
                                     Organizzazione As Guid,
                                     GruppoSupporto As Guid,
                                     Operatore As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOperatoreElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' The synchronous variants use StringaConnessione, since no asynchronous command is
        ' started on this connection.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        ' As in the other variants, an open failure returns here with NumeroErrore still 0.
        If ErroreFunzione Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False 'Non strettamente necessario
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the stored procedure command created
                ' next.
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            Try
                ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch Eccezione As Exception
                ErroreFunzione = True
                StringaErrore = Eccezione.Message
            End Try

            If Not ErroreFunzione Then
                ' This variant binds no @StringaErrore output, so every message below comes from
                ' resources and none from the procedure.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

                ' The operator to delete is identified by its GUID, together with the organization
                ' and support group it belongs to.
                NomeParametroSQL = "@SIDOperatore"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Operatore

                Try
                    ' A SQL error raised by the procedure lands here as NumeroErrore 1001 with
                    ' ErroreFunzione True.
                    ComandoSQL.ExecuteNonQuery()
                Catch Eccezione As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = Eccezione.Message
                End Try

                If Not ErroreFunzione Then
                    ' A positive code is success; here only 1 has a success message, so any other
                    ' positive code still gets the generic text while ErroreFunzione stays False.
                    NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            ' Unlike the create variants, -1 gets a fixed resource message here
                            ' because there is no procedure text to keep.
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -9
                            ' In this version -9 means a failure removing QueryRentador
                            ' components. In SPOperatoreElimina302 the same text is -11.
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                        Case -8
                            ' In this variant -8 means the operator still has open assigned calls;
                            ' SPOperatoreElimina302 uses -10 for the same text.
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_ha_delle_chiamate_assegnate_ancora_aperte
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_incluso_non_esiste
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ConnessioneSQL.Close()

    End Sub

    Friend Sub SPOperatoreElimina302(Server As String,
                                     DataBase As String,
                                     Organizzazione As Guid,
                                     GruppoSupporto As Guid,
                                     Operatore As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOperatoreElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        If ErroreFunzione Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch Eccezione As Exception
            ErroreFunzione = True
            StringaErrore = Eccezione.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False 'Non strettamente necessario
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
            Catch Eccezione As Exception
                ErroreFunzione = True
                StringaErrore = Eccezione.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                ' Declared as an output like in the create variants; the mapping below still takes
                ' every message from resources.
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

                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

                NomeParametroSQL = "@SIDOperatore"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Operatore

                Try
                    ' Runs synchronously on the caller's thread; an exception sets 1001 just as in
                    ' the 300 delete variant.
                    ComandoSQL.ExecuteNonQuery()
                Catch Eccezione As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = Eccezione.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                    ' Same sign rule as elsewhere: only a positive code clears ErroreFunzione.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' The codes here are renumbered relative to SPOperatoreElimina300, so the same
                    ' value means different things: -8 is a missing operator here but open calls
                    ' in the 300 variant.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -11
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                        Case -10
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_ha_delle_chiamate_assegnate_ancora_aperte
                        Case -9
                            ' -9 reports that the operator is still assigned to at least one
                            ' workinfo, a case the 300 variant does not distinguish.
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_workinfo
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -4
                            ' -4 reports that the database is being updated; in the 300 variant -4
                            ' means the organization is not present, which here is -5.
                            StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' Any code not listed, such as -12, falls through to the generic text
                            ' with the procedure name and code appended.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' Closes the connection on every path that gets past the open, whatever the outcome of the
        ' procedure.
        ConnessioneSQL.Close()

    End Sub

End Class

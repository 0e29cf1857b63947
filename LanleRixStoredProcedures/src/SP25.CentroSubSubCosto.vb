' Calls stored procedures on a SQL Server database to delete a sub cost centre, to create or
' modify a sub-sub cost centre, to delete a sub-sub cost centre, and to create or modify a fault
' record. Each procedure name is looked up through Schema.OggettoDataBase with a CodiceOggetto25
' code. Every method follows the same path: open a connection from StringaConnessione, confirm in
' Sysobjects that the procedure exists, call it with Guid keys and an InputOutput @Ritorno code,
' then turn that code into a resource message. No value is returned. The outcome is left in
' ErroreFunzione, NumeroErrore and StringaErrore, which are declared outside these methods
' together with NomeComando, StringaSQL, TabellaSQL and the parameter helpers. A caller must read
' them right after a call, before the next call overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP25
    'Parametri

    Friend Sub EliminaCentroSubCosto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid)
        ' Tracks only the connection-open failure. It starts False and becomes True only if Open
        ' throws, which decides whether anything else runs.
        Dim ErroreLocale As Boolean
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ' The resolved procedure name is used three times: as the existence-check parameter, as
        ' the command text, and inside the fallback message for unknown codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSubCostoElimina).NomeOggetto

        ' Reset the shared results so nothing from a previous call survives. From here,
        ' ErroreFunzione turns True only through the failure branches below.
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' NumeroErrore stays 0 on this path and StringaErrore keeps the exception text.
            ' ErroreFunzione is set True only in the Else branch at the end of the method.
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try

        If ErroreLocale = False Then
            ' The name reaches the server as @NomeComando and is joined inside object_id there, so
            ' this query text never changes. A row back means a dbo object with that name exists
            ' in the target database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' A Nothing name becomes an empty string. That matches no object, so the caller gets
            ' the "not available for this version" message instead of a null parameter.
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = If(NomeComando, "")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only whether a row exists matters; its columns are never read.
                    If .HasRows Then
                        'Ok
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs. A SqlConnection without
                    ' multiple active result sets allows only one open reader, and the
                    ' ExecuteNonQuery below would fail while it stays open.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ' A new command replaces the lookup command. With CommandType.StoredProcedure
                    ' its text is just the procedure name, and the parameters below are bound by
                    ' name.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    'Parametri
                    'Output
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is a smallint preset to 0 and marked InputOutput, so the procedure
                    ' can write its outcome code into it. If the procedure never assigns it, 0
                    ' comes back and falls to Case Else.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = 0
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto

                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception thrown by the procedure call. Because
                        ' ErroreFunzione is now True, the decoding below is skipped, so 1001 and
                        ' the exception text are what the caller sees.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                End If
            End If

            If ErroreFunzione = False Then
                ' Value comes back as an Object and is converted implicitly into NumeroErrore. It
                ' is read only when the call ran without an exception.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                ' Positive codes count as success and zero or negative codes as failure. For
                ' example, a return of -7 sets ErroreFunzione True and the message says the sub
                ' cost centre is assigned to hardware or still has a sub-sub cost centre child.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Each procedure has its own code table. Here 1 is the only success, and -8 to -3
                ' and -1 map to specific refusals.
                Select Case NumeroErrore
                    Case 1
                        StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_centro_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_sub_costo_figlio
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' Any other code, including an untouched 0, gives the generic message with
                        ' the procedure name and code appended, for example "(name [0])".
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select
            End If

            ' Reached after every caught failure that happens once the connection is open, so an
            ' open connection is closed here.
            ConnessioneSQL.Close()
        Else
            ' Open failed, so nothing was queried. Only the error flag is set here; StringaErrore
            ' already holds the exception message.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates or modifies a sub-sub cost centre under the given organisation, cost centre and sub
    ''' cost centre with a description. It uses the same connect, existence-check, call and decode
    ''' sequence as the deletions, and the returned code says whether a create or a modify happened.
    ''' </summary>
    Friend Sub NuovoCentroSubSubCosto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid, ByVal Descrizione As String)
        Dim ErroreLocale As Boolean
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ' Resolves the create-or-modify procedure, so the same call serves both new and existing
        ' sub-sub cost centres; the procedure decides which one applies.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSubSubCostoCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try

        ' Everything below needs the open connection. When Open failed, control goes straight to
        ' the Else at the end.
        If ErroreLocale = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' A Nothing procedure name is sent as an empty string and produces the "procedure not
            ' available" outcome rather than a parameter error.
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = If(NomeComando, "")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        'Ok
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the stored procedure command runs, because the connection
                    ' can't run a second command while this reader is open.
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
                    'Parametri
                    'Output
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = 0
                    ' The 0 preset means a procedure that exits without setting @Ritorno is
                    ' reported as an unspecified error, not as success.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto

                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    ' The sub-sub cost centre key is sent together with all three ancestor keys. A
                    ' missing parent is reported through code -6 below.
                    NomeParametroSQL = "@SIDCentroSubSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubSubCosto

                    NomeParametroSQL = "@DescrizioneCentroSubSubCosto"
                    ' VarChar is given no size, so SqlClient infers the length from the
                    ' Descrizione value it sends.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' The SQL exception message replaces any earlier text, and 1001 keeps this
                        ' case apart from the procedure's own codes.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                End If
            End If

            If ErroreFunzione = False Then
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                ' Codes 1 and 2 are both successes, so a return of 2 leaves ErroreFunzione False
                ' with the "modified" message.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' In this table -6 means the parent is missing and -7 means a system object. Those
                ' meanings differ from the deletion procedures, so each Select must match its own
                ' procedure.
                Select Case NumeroErrore
                    Case 1
                        StringaErrore = My.Resources.Oggetto_creato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case 2
                        StringaErrore = My.Resources.Oggetto_modificato_correttamente
                    Case -2
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                    Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' Unmapped codes keep the flag set by the sign test above. A return of 3
                        ' would be a success carrying the generic message.
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select
            End If

            ' Closes the connection on every path after a successful Open, whether the call
            ' succeeded or failed.
            ConnessioneSQL.Close()
        Else
            ' Open failed: the flag is raised, NumeroErrore stays 0, and StringaErrore holds the
            ' connection exception text.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes one sub-sub cost centre, identified by its own key and the keys of the organisation,
    ''' cost centre and sub cost centre above it. The flow is the same as the sub cost centre
    ''' deletion, with one extra key.
    ''' </summary>
    Friend Sub EliminaCentroSubSubCosto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid)
        Dim ErroreLocale As Boolean
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ' Resolves the sub-sub delete procedure; its presence is confirmed in Sysobjects before
        ' any call.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSubSubCostoElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try

        ' The existence check and the call run only on a connection that actually opened.
        If ErroreLocale = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = If(NomeComando, "")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        'Ok
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The lookup reader is released here so the same connection can run the delete
                    ' procedure next.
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
                    'Parametri
                    'Output
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = 0
                    ' Preset to 0 and bidirectional, so the code written by the procedure can be
                    ' read back after ExecuteNonQuery.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto

                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    NomeParametroSQL = "@SIDCentroSubSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Four keys are passed, and the parameter names must match the names the
                    ' procedure declares, since binding is by name.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubSubCosto

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' A thrown exception ends the method with code 1001; the return-code
                        ' decoding is skipped.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                End If
            End If

            If ErroreFunzione = False Then
                ' Read only after a successful call. The implicit conversion assumes the procedure
                ' filled @Ritorno with a number.
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                ' Only 1 counts as success in this table. A return of -7 sets the flag and reports
                ' that the sub-sub cost centre is assigned to hardware.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Here -7 means the record is still in use and -6 means a system object. Those are
                ' the reverse of the create-or-modify table above.
                Select Case NumeroErrore
                    Case 1
                        StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_centro_sub_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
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

            ' Closes the connection after both successful and failed procedure calls.
            ConnessioneSQL.Close()
        Else
            ' Connection failure path: ErroreFunzione True, NumeroErrore 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates or modifies a fault record for an organisation, identified by the Guasto key, with a
    ''' description. It uses the same flow as the cost centre procedures but a shorter return-code
    ''' table.
    ''' </summary>
    Friend Sub NuovoGuasto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Guasto As Guid, ByVal Descrizione As String)
        Dim ErroreLocale As Boolean
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ' Resolves the fault create-or-modify procedure. The Sysobjects check below then confirms
        ' it exists in this database.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPGuastoCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try

        ' Skips all database work when the connection didn't open.
        If ErroreLocale = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar).Value = If(NomeComando, "")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        'Ok
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Frees the connection's single reader slot before the procedure command is
                    ' executed.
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
                    'Parametri
                    'Output
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = 0
                    ' Starts at 0, so a procedure that never sets @Ritorno is reported as an
                    ' unspecified failure.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Input
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Guasto

                    NomeParametroSQL = "@DescrizioneGuasto"
                    ' Sent as VarChar with a size inferred from Descrizione, like the sub-sub cost
                    ' centre description.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Marks a thrown exception with 1001. This method, like the others, keeps
                        ' that value instead of decoding a return code.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                End If
            End If

            If ErroreFunzione = False Then
                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                ' Positive means success: 1 for created, 2 for modified.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' This table has no -8, and -7 means the record doesn't exist. Any -8 returned
                ' would fall to Case Else.
                Select Case NumeroErrore
                    Case 1
                        StringaErrore = My.Resources.Oggetto_creato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case 2
                        StringaErrore = My.Resources.Oggetto_modificato_correttamente
                    Case -2
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' The generic message carries the procedure name and code so that an
                        ' unexpected return can still be traced.
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select
            End If

            ' Closes the connection on every path reached after Open succeeded.
            ConnessioneSQL.Close()
        Else
            ' Open failed, so the flag is set here. The message comes from the connection
            ' exception and NumeroErrore remains 0.
            ErroreFunzione = True
        End If

    End Sub

End Class

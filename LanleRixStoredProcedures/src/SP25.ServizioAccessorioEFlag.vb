' Wraps five SQL Server stored procedures that create or update, and delete, accessory-service and
' flag records scoped to an organization, each identified by a Guid. Every method follows the same
' path: it resolves the procedure name, resets the shared result fields, opens a connection,
' checks sysobjects that the procedure exists, and then calls it with an InputOutput @Ritorno
' code. The outcome is left in the class-level fields NomeComando, ErroreFunzione, NumeroErrore
' and StringaErrore rather than returned, so callers must read them right after the call, before
' another method overwrites them. Each procedure has its own table of negative return codes, so
' the same number can mean different things in different methods.
Imports System.Data.SqlClient

Partial Public Class SP25


    Friend Sub NuovoServizioAccessorio(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal ServizioAccessorio As System.Guid, ByVal Descrizione As String)
        Dim ErroreGenerico As Boolean
        Dim Comando As SqlCommand
        Dim Connessione As SqlConnection

        ' The resolved name is kept in a shared field because it is used three times: in the
        ' existence check, as the stored-procedure command text, and inside the unspecified-error
        ' message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPServizioAccessorioCreaOModifica).NomeOggetto
        ' Resetting the shared result fields here keeps a failure from an earlier call from
        ' leaking into this one. StringaErrore is not reset, and every path below overwrites it.
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ' If Open throws, only the local ErroreGenerico is set, and the Else branch at the end
        ' turns it into ErroreFunzione. NumeroErrore then stays 0 and StringaErrore holds the
        ' exception text.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreGenerico = True
            StringaErrore = ex.Message
        End Try

        If ErroreGenerico = False Then

            ' *****************************
            ' Creo il comando
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the query yields no rows when the
            ' procedure is absent from this database. That lets an older schema be reported
            ' cleanly instead of failing at execution time.
            StringaSQL = StringaSQL & " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is qualified as [dbo].[name], so a procedure created under another schema
            ' is treated as missing.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
                ' A failure of the check query jumps straight to closing the connection.
                ' NumeroErrore stays 0, so callers can tell this case apart from the 1001 set when
                ' the procedure call itself throws.
                GoTo Uscita
            End Try
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the next command runs on the same connection,
                ' because SqlConnection allows only one open DataReader unless MARS is enabled.
                .Close()
            End With

            If ErroreFunzione = False Then

                Try
                    ' Comando is replaced by the stored-procedure command, so the check command is
                    ' simply dropped.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando.Parameters(NomeParametroSQL).Value = 0
                ' @Ritorno is sent as 0 and read back after execution. If the procedure never
                ' assigns it, 0 comes back, which the code treats as failure and reports as
                ' unspecified.
                Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServizioAccessorio
                NomeParametroSQL = "@DescrizioneServizioAccessorio"
                ' No size is set, so SqlClient infers the VarChar length from the Descrizione
                ' value.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Descrizione

                ' *****************************
                ' Eseguo il comando
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 is set only when ExecuteNonQuery throws. It lies outside the small
                    ' codes the procedure returns, and the exception text replaces any resource
                    ' message.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NumeroErrore = Comando.Parameters("@Ritorno").Value
                ' Success is decided only by sign. For example, 2 gives ErroreFunzione False, -5
                ' gives True, and 0 gives True.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Interpreto il valore
                Select Case NumeroErrore

                    ' Positive codes carry a success message in StringaErrore, so the field holds
                    ' a status text, not only an error. -1 and -2 share the same generic
                    ' execution-error text.
                    Case Is = 1
                        StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                    Case Is = -1
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case Is = 2
                        StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                    Case Is = -2
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    ' In this procedure, -6 means the record does not exist. The delete and flag
                    ' procedures use different numbers for that case.
                    Case Is = -6
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case Is = -5
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case Is = -4
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case Is = -3
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' Any code not listed gets the generic text with the procedure name and
                        ' code appended, such as "(name [-10])". A positive but unlisted value,
                        ' such as 3, keeps ErroreFunzione False yet still gets this text.
                        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select

            End If

' Every GoTo after a successful Open lands here, so the connection is closed on each of those
' paths.
Uscita:
            Connessione.Close()

        Else
            ' This branch is reached only when Open failed, so Close is skipped for a connection
            ' that never opened.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes an accessory service. It follows the same steps as NuovoServizioAccessorio but sends
    ''' no description, and 1 is the only success code it maps.
    ''' </summary>
    Friend Sub EliminaServizioAccessorio(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal ServizioAccessorio As System.Guid)
        Dim ErroreGenerico As Boolean
        Dim Comando As SqlCommand
        Dim Connessione As SqlConnection

        ' It uses the delete-procedure entry rather than the create-or-modify one, so the
        ' existence check looks for a different procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPServizioAccessorioElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreGenerico = True
            StringaErrore = ex.Message
        End Try

        If ErroreGenerico = False Then

            ' *****************************
            ' Creo il comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
                ' As in the create method, a failure here leaves NumeroErrore at 0 and goes
                ' straight to closing the connection.
                GoTo Uscita
            End Try
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the procedure command is built on the same
                ' connection.
                .Close()
            End With

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando.Parameters(NomeParametroSQL).Value = 0
                ' The same InputOutput convention as the other methods: the 0 sent in is what
                ' comes back if the procedure leaves @Ritorno untouched.
                Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ServizioAccessorio

                ' *****************************
                ' Eseguo il comando
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' A thrown execution error is flagged with 1001, matching the other methods,
                    ' so callers can use one check across all of them.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NumeroErrore = Comando.Parameters("@Ritorno").Value
                ' Only a positive code counts as success. For example, -6 from this procedure sets
                ' ErroreFunzione True.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Interpreto il valore
                Select Case NumeroErrore

                    Case Is = 1
                        ' Only 1 has a success message here. A 2 would pass the sign test above
                        ' but fall to the generic text below.
                        StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                    Case Is = -1
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    ' In this procedure -7, not -6, means the record does not exist. -6 reports
                    ' that the service is still assigned to at least one assistance call.
                    Case Is = -7
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case Is = -6
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                    Case Is = -5
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case Is = -4
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case Is = -3
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' The generic text includes NomeComando, which here is the delete
                        ' procedure's name, so the message shows which procedure returned the
                        ' unknown code.
                        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select

            End If

Uscita:
            ' The connection is closed on every path after a successful Open, including each GoTo
            ' jump.
            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates or modifies a first-level flag. It sends the same parameter shape as
    ''' NuovoServizioAccessorio, but names the parameters for Flag1 and uses its own code table.
    ''' </summary>
    Friend Sub NuovoFlag1(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag1 As System.Guid, ByVal Descrizione As String)
        Dim ErroreGenerico As Boolean
        Dim Comando As SqlCommand
        Dim Connessione As SqlConnection

        ' The procedure name comes from the SPFlag1CreaOModifica entry. Passing the wrong code
        ' would make the existence check test a different procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFlag1CreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreGenerico = True
            StringaErrore = ex.Message
        End Try

        If ErroreGenerico = False Then

            ' *****************************
            ' Creo il comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
                GoTo Uscita
            End Try
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed here, otherwise running the next command on this
                ' connection would fail while it is still open.
                .Close()
            End With

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando.Parameters(NomeParametroSQL).Value = 0
                Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDFlag1"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The Guid identifies the flag to create or modify. The procedure's return code
                ' decides which of the two happened (1 or 2).
                Comando.Parameters(NomeParametroSQL).Value = Flag1
                NomeParametroSQL = "@DescrizioneFlag1"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Descrizione

                ' *****************************
                ' Eseguo il comando
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Execution exceptions map to 1001 here too, keeping the code range the same
                    ' as the accessory-service methods.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NumeroErrore = Comando.Parameters("@Ritorno").Value
                ' As elsewhere, ErroreFunzione is the sign test on @Ritorno, so a zero from the
                ' procedure counts as failure.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Interpreto il valore
                Select Case NumeroErrore

                    Case Is = 1
                        StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                    Case Is = -1
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case Is = 2
                        StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                    Case Is = -2
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    ' Unlike NuovoServizioAccessorio, -7 means the record does not exist and -6
                    ' marks a system flag that cannot be changed. Reusing the accessory-service
                    ' table here would show the wrong text.
                    Case Is = -7
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case Is = -6
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case Is = -5
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case Is = -4
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case Is = -3
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' Unlisted codes, zero included, produce the generic message with the
                        ' procedure name and the raw number.
                        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select

            End If

Uscita:
            ' Reached after success and after any failure jump that follows Open, so the
            ' connection is released each time.
            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub EliminaFlag1(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        Dim ErroreGenerico As Boolean
        Dim Comando As SqlCommand
        Dim Connessione As SqlConnection

        ' The delete-procedure entry for Flag1 is resolved and checked for existence, just as in
        ' the other methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFlag1Elimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreGenerico = True
            StringaErrore = ex.Message
        End Try

        If ErroreGenerico = False Then

            ' *****************************
            ' Creo il comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
                GoTo Uscita
            End Try
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The check reader is closed before the procedure command is created on the same
                ' open connection.
                .Close()
            End With

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando.Parameters(NomeParametroSQL).Value = 0
                ' The 0 sent in is read back when the procedure does not assign @Ritorno, and it
                ' then fails the positive test below.
                Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDFlag1"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The parameter is typed UniqueIdentifier, so the Guid is sent as is without
                ' conversion.
                Comando.Parameters(NomeParametroSQL).Value = Flag

                ' *****************************
                ' Eseguo il comando
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 again marks an exception thrown by the call, kept distinct from the
                    ' procedure's own codes.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NumeroErrore = Comando.Parameters("@Ritorno").Value
                ' For example, a return of -8 sets ErroreFunzione True, and the Select below gives
                ' it the QueryRentador removal message.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Interpreto il valore
                Select Case NumeroErrore

                    Case Is = 1
                        StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                    Case Is = -1
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    ' Here -9 means the flag does not exist, -8 covers errors while removing its
                    ' entries from the QueryRentador tables, and -7 means it is still assigned to
                    ' an assistance call. These numbers are shifted compared with the other
                    ' methods.
                    Case Is = -9
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case Is = -8
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                    Case Is = -7
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                    Case Is = -6
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case Is = -5
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case Is = -4
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case Is = -3
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' As in the other methods, the procedure name and raw code are appended so
                        ' unmapped results can be traced.
                        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select

            End If

Uscita:
            ' Every path after a successful Open ends here and closes the connection.
            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates or modifies a second-level flag. It mirrors NuovoFlag1 with Flag2 parameter names
    ''' and the same return-code table.
    ''' </summary>
    Friend Sub NuovoFlag2(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag2 As System.Guid, ByVal Descrizione As String)
        Dim ErroreGenerico As Boolean
        Dim Comando As SqlCommand
        Dim Connessione As SqlConnection

        ' The SPFlag2CreaOModifica entry selects the procedure, which is checked in sysobjects
        ' before being called.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFlag2CreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreGenerico = True
            StringaErrore = ex.Message
        End Try

        If ErroreGenerico = False Then

            ' *****************************
            ' Creo il comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
                GoTo Uscita
            End Try
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The existence reader is closed first, because the connection allows only one
                ' open reader.
                .Close()
            End With

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando.Parameters(NomeParametroSQL).Value = 0
                ' @Ritorno starts at 0 and is overwritten by the procedure, and its sign then sets
                ' ErroreFunzione.
                Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@SIDFlag2"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Flag2
                NomeParametroSQL = "@DescrizioneFlag2"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Descrizione is sent as VarChar with an inferred size, the same as in the other
                ' create methods.
                Comando.Parameters(NomeParametroSQL).Value = Descrizione

                ' *****************************
                ' Eseguo il comando
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' A thrown execution error is flagged with 1001 and the exception message, and
                    ' the jump skips the return-code mapping.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                    GoTo Uscita
                End Try

                NumeroErrore = Comando.Parameters("@Ritorno").Value
                ' For example, a return of 1 means created and clears ErroreFunzione, while -3
                ' sets it and selects the licence message.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Interpreto il valore
                Select Case NumeroErrore

                    Case Is = 1
                        StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                    Case Is = -1
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case Is = 2
                        StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                    Case Is = -2
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    ' The numbering matches NuovoFlag1: -7 means not found and -6 means a system
                    ' flag. A change to one procedure's codes is not carried over to the other.
                    Case Is = -7
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case Is = -6
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case Is = -5
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case Is = -4
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case Is = -3
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' The generic message names this procedure and the unmapped code,
                        ' including 0 when @Ritorno was never set.
                        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select

            End If

Uscita:
            ' The connection is closed after success and after every failure jump that follows a
            ' successful Open.
            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

End Class

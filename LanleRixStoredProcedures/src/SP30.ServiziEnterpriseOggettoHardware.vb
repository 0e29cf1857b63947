' Adds or removes a hardware object in an enterprise service's object group by calling a stored
' procedure, with two variants of each operation that differ only in how the procedure's return
' code becomes a message. Each method resolves the procedure name from Schema, opens a connection,
' checks sysobjects that the procedure exists under dbo, then calls it with two output parameters
' (@Ritorno, @StringaErrore) and five GUID inputs. No result is returned: outcomes land in shared
' class members (ErroreFunzione, NumeroErrore, StringaErrore), which callers must read right after
' the call, because the next call overwrites them along with NomeComando, StringaSQL, TabellaSQL
' and the parameter fields.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Runs the add procedure and maps its return code through a fixed table of resource messages;
    ''' codes 1 and any code outside that table get separate handling. A positive return code means
    ''' success (ErroreFunzione False); zero or negative means failure.
    ''' </summary>
    Friend Sub SPServiziEnterpriseOggettoHardwareAggiungi302(ByVal Server As String,
                                                             ByVal DataBase As String,
                                                             ByVal Organizzazione As Guid,
                                                             ByVal GruppoDiServizi As Guid,
                                                             ByVal ServizioEnterprise As Guid,
                                                             ByVal GruppoDiOggetti As Guid,
                                                             ByVal Hardware As Guid)

        ' The same name serves as the existence-check target, as the command text of the procedure
        ' call, and inside the fallback error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseOggettoHardwareAggiungi).NomeOggetto

        ' Reset the shared outcome first so a previous call's state cannot leak; if only the
        ' connection fails, NumeroErrore stays 0.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand

        ' Local flag for the open failure only, kept apart from ErroreFunzione so the rest of the
        ' method can be skipped as a block.
        Dim Errore = False

        ' On failure StringaErrore takes the exception text and the Else branch at the end sets
        ' ErroreFunzione; no query runs and the connection is not closed because it never opened.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            ' object_id yields an id only for an existing object, so the query returns a row
            ' exactly when the procedure is present in this database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ' The name is passed as a parameter and wrapped as [dbo].[name], so the check always
            ' looks in the dbo schema, matching the unqualified name later used as command text.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' No row means the database lacks this procedure, reported with the resource
                    ' text for a procedure not available in this version.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the same connection runs another command,
                    ' since a SqlConnection allows one open reader unless multiple active result
                    ' sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ' Reuses the variable for a new command; the existence query's command is
                    ' simply replaced.
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    ' The procedure reports its outcome through this output integer; the value
                    ' seeded here is 0.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, otherwise
                    ' SqlClient rejects the command; 4000 is the largest non-max NVarChar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The five identifiers go in as UniqueIdentifier inputs, with names that must
                    ' match the procedure's parameters exactly.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServizioEnterprise

                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiOggetti

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    Try
                        ' Any exception here, from a timeout to a SQL error, is folded into code
                        ' 1001 with the exception text, and the return-code handling below is
                        ' skipped.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' Read only after ExecuteNonQuery completes, since output values are
                        ' filled in when the call finishes.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        ' If the procedure leaves @StringaErrore as DBNull the conversion to
                        ' String throws, and the catch falls back to an empty string.
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The sign decides success: for example 1 or 2 give ErroreFunzione False,
                        ' while 0, -1 or -9 give True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            ' Code -1 leaves StringaErrore as the text the procedure itself
                            ' returned.
                            Case Is = -1
                            ' Success code 1 takes its text from StringaDescrizioneErrore30 given
                            ' the procedure name and the code.
                            Case Is = 1
                                StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                            ' Codes -3 to -9 each replace the procedure's text with a fixed
                            ' resource message; here -9 means the object is already in the group
                            ' and -8 that the hardware object is missing.
                            Case Is = -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_è_già_presente_nel_gruppo
                            Case Is = -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                            Case Is = -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case Is = -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case Is = -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case Is = -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case Is = -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Every unlisted code lands here, including -2, 0 and positive codes
                            ' other than 1; e.g. 2 yields the unspecified-error text with "(name
                            ' [2])" appended even though ErroreFunzione is False.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Closed only on the path where Open succeeded.
            SQLConnessione.Close()
        Else
            ' Open failed: flag the error, keeping the exception text stored above.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Same call as the add variant above, but every code except -1 and -2 is described by
    ''' StringaDescrizioneErrore30 rather than a fixed table.
    ''' </summary>
    Friend Sub SPServiziEnterpriseOggettoHardwareAggiungi303(ByVal Server As String,
                                                             ByVal DataBase As String,
                                                             ByVal Organizzazione As Guid,
                                                             ByVal GruppoDiServizi As Guid,
                                                             ByVal ServizioEnterprise As Guid,
                                                             ByVal GruppoDiOggetti As Guid,
                                                             ByVal Hardware As Guid)

        ' Same procedure name as the other add variant, so both variants call the same database
        ' object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseOggettoHardwareAggiungi).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand

        Dim Errore = False

        ' A failed open skips everything and sets ErroreFunzione in the Else branch at the end.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ' Procedure must exist under dbo, otherwise the call is never attempted.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Reader closed so the connection is free for the procedure call.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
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
                    ' Explicit Size keeps the NVarChar output parameter valid.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServizioEnterprise

                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiOggetti

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a client-side exception; it is not passed to
                        ' StringaDescrizioneErrore30 because this whole block is skipped.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Positive codes succeed and zero or negative codes fail, exactly as in
                        ' the other variant.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own message; any other, e.g. 1 or
                        ' -5, is replaced by StringaDescrizioneErrore30(NomeComando, code). Both
                        ' comparisons are simple, so the non-short-circuit And has no side effect.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            ' Only reached after a successful Open.
            SQLConnessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the remove procedure with the same steps as the add methods; only the procedure name
    ''' and the table mapping return codes to messages differ.
    ''' </summary>
    Friend Sub SPServiziEnterpriseOggettoHardwareRimuovi302(ByVal Server As String,
                                                            ByVal DataBase As String,
                                                            ByVal Organizzazione As Guid,
                                                            ByVal GruppoDiServizi As Guid,
                                                            ByVal ServizioEnterprise As Guid,
                                                            ByVal GruppoDiOggetti As Guid,
                                                            ByVal Hardware As Guid)

        ' Resolves the remove procedure, so the existence check and the call below both target it.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseOggettoHardwareRimuovi).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand

        Dim Errore = False

        ' Open failure stops the method; ErroreFunzione is set in the closing Else branch.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' Reported when the remove procedure is absent from the database.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closing frees the connection for the stored procedure command.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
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

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServizioEnterprise

                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiOggetti

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Execution exceptions become code 1001 carrying the exception message.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            ' DBNull output converts with an exception, caught here to leave an
                            ' empty message.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' For removal too, only positive codes count as success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The meaning of -7 to -9 differs from the add table: here they report a
                        ' missing service group, enterprise service or object group, and -10 that
                        ' the object is not in the given group.
                        Select Case NumeroErrore
                            ' Keeps the message the procedure produced.
                            Case Is = -1
                            Case Is = 1
                                ' Success code 1 gets a fixed object-deleted text rather than a
                                ' lookup.
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case Is = -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_associato_al_gruppo_specificato
                            Case Is = -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste
                            Case Is = -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste
                            Case Is = -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_servizi_specificato_non_esiste
                            Case Is = -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case Is = -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case Is = -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case Is = -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Covers -2, 0 and positive codes other than 1; e.g. 0 yields the
                            ' unspecified-error text with "(name [0])" and ErroreFunzione True.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            SQLConnessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Remove call whose messages, for every code except -1 and -2, come from
    ''' StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPServiziEnterpriseOggettoHardwareRimuovi303(ByVal Server As String,
                                                            ByVal DataBase As String,
                                                            ByVal Organizzazione As Guid,
                                                            ByVal GruppoDiServizi As Guid,
                                                            ByVal ServizioEnterprise As Guid,
                                                            ByVal GruppoDiOggetti As Guid,
                                                            ByVal Hardware As Guid)

        ' Same remove procedure as the other remove variant.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseOggettoHardwareRimuovi).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConnessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand

        Dim Errore = False

        ' Connection failure is recorded here and finalised in the closing Else.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, SQLConnessione)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Reader must be closed before the next command on this connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, SQLConnessione)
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

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServizioEnterprise

                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiOggetti

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' A client-side exception is reported as 1001 and skips the
                        ' code-to-message step.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example -10 or 1 are replaced by StringaDescrizioneErrore30 text,
                        ' while -1 or -2 keep what the procedure wrote into @StringaErrore.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            ' Closes the connection opened at the start of this method.
            SQLConnessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

End Class

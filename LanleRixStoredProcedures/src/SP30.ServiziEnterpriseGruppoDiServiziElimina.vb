' Wraps three SQL Server stored-procedure calls: deleting a group of services, in two variants,
' and creating or modifying an enterprise service. Each routine opens its own connection and
' checks Sysobjects for a dbo procedure with the name the schema table gives. It then binds the
' arguments as named parameters, runs the procedure and reads back an integer code and a message
' from two output parameters. Nothing is returned: the outcome is left in the shared class fields
' ErroreFunzione, NumeroErrore and StringaErrore, which callers must read before another routine
' of the class overwrites them. A code above zero means success and anything else means failure,
' and the code is turned into a localized message either inline or by StringaDescrizioneErrore30.
Imports System
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.Classi.CostantiRentador
Imports LanleRix.StoredProcedures.CostantiRentador30
Imports LanleRix.StoredProcedures.StoredProcedures30

Partial Public Class SP30

#Region "Servizi"

#Region "Servizi Enterprise"
    ''' <summary>
    ''' Deletes the group of services identified by GruppoDiServizi within Organizzazione and turns
    ''' the returned code into a message with its own Select Case. On return ErroreFunzione is False
    ''' only when the procedure reported a positive code. A failed Open leaves NumeroErrore at 0
    ''' with the exception text in StringaErrore, and a failed execution sets NumeroErrore to 1001.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiServiziElimina302(Server As String, DataBase As String, Organizzazione As Guid, GruppoDiServizi As Guid)
        ' Starts as False and becomes True only when Open throws; it gates every later step that
        ' needs the connection.
        Dim ErroreConnessione As Boolean
        ' The procedure name comes from the schema table rather than a literal. It serves both as
        ' the target of the existence check and as the command text, so both always refer to the
        ' same object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiServiziElimina).NomeOggetto
        ' These shared fields are reset because they still hold values from any earlier call;
        ' StringaErrore is not cleared until the existence check passes.
        ErroreFunzione = False
        NumeroErrore = 0
        ' StringaConnessione builds the connection string from Server and DataBase; the connection
        ' is not open yet.
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            ' A failure here is recorded rather than rethrown, so the caller learns of it only
            ' through the shared fields.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' object_id yields NULL when no dbo object has this name, so the query returns no
            ' rows. The HasRows test below then reports the procedure as unavailable for this
            ' database version instead of letting the call fail with a SQL error.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row means the procedure exists; its columns are not read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure,
                    ' because a connection without multiple active result sets allows only one
                    ' open reader.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    ' Comando is replaced by a stored-procedure command on the same open
                    ' connection. Parameters are matched by name, so every name below must match
                    ' the procedure's declaration.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    ' @Ritorno carries the outcome code; the preset 0 is replaced by whatever the
                    ' procedure assigns.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Variable-length output parameters need an explicit Size. 4000 is the longest
                    ' NVarChar short of MAX, so a longer message from the procedure would come
                    ' back truncated.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Both keys travel as UniqueIdentifier. A Guid.Empty argument is sent as an
                    ' all-zero value, not as NULL.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi

                    Try
                        ' A non-query call is used because the results arrive only through the
                        ' output parameters, not as rows.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure of the call itself, such as a SQL error or a
                        ' timeout. It keeps such failures apart from the codes the procedure
                        ' returns through @Ritorno.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Output values are filled only after ExecuteNonQuery completes; the
                        ' Object value is converted implicitly to the integer field.
                        NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
                        ' The read is guarded because a NULL message arrives as DBNull, which does
                        ' not convert to String. In that case the message is left empty.
                        Try
                            StringaErrore = Comando.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Only strictly positive codes count as success, so 0 and every negative
                        ' code set ErroreFunzione. For example, a return of -7 gives
                        ' ErroreFunzione True and the message that the object does not exist.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The translated resource text replaces whatever message the procedure
                        ' sent, except for -1.
                        Select Case NumeroErrore
                            ' This branch is empty on purpose: ErroreFunzione is already True and
                            ' the procedure's own @StringaErrore text is passed on unchanged.
                            Case -1

                            Case 1 ' Tutto bene
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente

                            Case -8 ' L'oggetto non è vuoto
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto

                            Case -7 ' L'oggetto non esiste
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -6 'Sola lettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -5 'Organizzazione non presente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -4 'Database in fase di aggiornamento
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento

                            Case -3 'Licenza scaduta
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            ' Catches 0, -2 and any unlisted code, including positive codes other
                            ' than 1. For example, a return of 2 leaves ErroreFunzione False, yet
                            ' StringaErrore becomes the unspecified-error text followed by the
                            ' procedure name and [2].
                            Case Else ' Tutti gli altri errori non letali 
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Reached only when Open succeeded; the other branch never opened the connection.
            Connessione.Close()
        Else
            ' Marks the failed Open: StringaErrore already holds the exception message and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Makes the same call with the same parameters as
    ''' SPServiziEnterpriseGruppoDiServiziElimina302. The only difference is that the message for
    ''' the returned code comes from StringaDescrizioneErrore30 rather than an inline Select Case,
    ''' so the wording for each code is decided there.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiServiziElimina303(Server As String, DataBase As String, Organizzazione As Guid, GruppoDiServizi As Guid)
        Dim ErroreConnessione As Boolean
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiServiziElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            ' As in the other routines, a missing dbo object gives no rows and the procedure is
            ' reported as unavailable for this version.
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                TabellaSQL = Comando.ExecuteReader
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that follows.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' The existence-check command is replaced here; parameter names below must
                    ' match the procedure's declaration.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Same 4000-character limit as above for the message returned by the
                    ' procedure.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Same 1001 marker for a failed call. This path skips the translation
                        ' below, so the exception text stays in StringaErrore.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters.Item("@Ritorno").Value

                        Try
                            ' A DBNull message cannot be converted, so it falls back to an empty
                            ' string.
                            StringaErrore = Comando.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The success rule matches the 302 routine: positive codes only, with 0
                        ' counted as a failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the message the procedure sent. Every other code,
                        ' success included, gets its text from StringaDescrizioneErrore30, keyed
                        ' by procedure name and code. Not is applied to each comparison before And
                        ' joins them.
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            ' Closed only on the path where Open succeeded.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Sends every attribute of an enterprise service to the create-or-modify procedure in one
    ''' call. ServizioEnterprise identifies the record and GruppoDiServizi the group it belongs to.
    ''' Each related item is passed as a Guid, and the procedure reports a missing one with its own
    ''' negative code, mapped below.
    ''' </summary>
    Friend Sub SPServiziEnterpriseServizioEnterpriseCreaOModifica302(Server As String, DataBase As String, Organizzazione As Guid,
                                                                      GruppoDiServizi As Guid, ServizioEnterprise As Guid,
                                                                      CentroCosto As Guid, CentroSubCosto As Guid, CentroSubSubCosto As Guid,
                                                                      Contratto As Guid, Priorità As Guid, Copertura As Guid, GruppoSupporto As Guid,
                                                                      Fornitore As Guid, PostazioneProprietario As Guid, DescrizioneServizio As String,
                                                                      Assistenza As Boolean, Flag1ServizioEnterprise As Guid, NoteFlag1ServizioEnterprise As String,
                                                                      Flag2ServizioEnterprise As Guid, NoteFlag2ServizioEnterprise As String,
                                                                      Flag3ServizioEnterprise As Guid, NoteFlag3ServizioEnterprise As String, Note As String)
        Dim ErroreConnessione As Boolean
        ' Uses a different schema object code from the delete routines, so it resolves to the
        ' create-or-modify procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseServizioEnterpriseCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Each routine opens a fresh connection rather than sharing one across calls.
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                TabellaSQL = Comando.ExecuteReader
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    ' The two output parameters are declared exactly as in the delete routines, so
                    ' the code and message are read the same way after execution.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi

                    ' The service key is sent alongside the group key, so the procedure receives
                    ' both identifiers in the same call.
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise

                    ' The cost centre levels are passed as three separate keys; the procedure
                    ' checks each one and answers -13, -14 or -15 when it is missing.
                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    NomeParametroSQL = "@SIDCentroSubSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroSubSubCosto

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Priorità

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Fornitore

                    NomeParametroSQL = "@SIDPostazioneProprietario"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = PostazioneProprietario

                    ' Text fields go as VarChar, which is non-Unicode, unlike the NVarChar message
                    ' output. No Size is set, so the provider sizes each one from its value.
                    NomeParametroSQL = "@DescrizioneServizioEnterprise"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneServizio

                    ' The Boolean maps to a SQL bit, True becoming 1.
                    NomeParametroSQL = "@AttivaAssistenza"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Assistenza

                    ' Each of the three flags is a key paired with its own note, sent as two
                    ' consecutive parameters.
                    NomeParametroSQL = "@SIDFlag1ServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag1ServizioEnterprise

                    NomeParametroSQL = "@NoteFlag1ServizioEnterprise"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag1ServizioEnterprise

                    NomeParametroSQL = "@SIDFlag2ServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag2ServizioEnterprise

                    NomeParametroSQL = "@NoteFlag2ServizioEnterprise"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag2ServizioEnterprise

                    NomeParametroSQL = "@SIDFlag3ServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag3ServizioEnterprise

                    NomeParametroSQL = "@NoteFlag3ServizioEnterprise"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag3ServizioEnterprise

                    ' The general note is sent last; parameter order does not matter because
                    ' binding is by name.
                    NomeParametroSQL = "@Note"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Note

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Same 1001 marker as in the delete routines for a call that threw.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
                        Try
                            ' A DBNull message is caught and replaced by an empty string.
                            StringaErrore = Comando.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' As before, only positive codes clear ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In this procedure -7 and -8 mean a missing owner workstation and a
                        ' missing supplier, not what they mean in the delete routine. Codes can
                        ' therefore be read only per procedure, while -3 to -6 keep the same
                        ' meaning and wording.
                        Select Case NumeroErrore
                            ' Empty on purpose, so the procedure's own message is kept for -1.
                            Case -1

                            Case 1 ' Tutto bene
                                ' Success clears the message instead of reporting one, whereas the
                                ' delete routine sets a confirmation text.
                                StringaErrore = ""

                            ' -19 is the error for a ServizioEnterprise key that has no matching
                            ' record.
                            Case -19 'Servizio enterprise inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste

                            Case -18 'Flag3 inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste

                            Case -17 'Flag2 inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste

                            Case -16 'Flag1 inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste

                            Case -15 'Centro di sub sub costo inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_sub_costo_non_esiste

                            Case -14 'Centro di sub costo inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_sub_costo_non_esiste

                            Case -13 'Centro di costo inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_centro_di_costo_non_esiste

                            Case -12 'Gruppo di supporto inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste

                            Case -11 'Copertura inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste

                            Case -10 'Priorità inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste

                            Case -9 'Contratto inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste

                            Case -8 'Fornitore inesistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste

                            Case -7 'Postazione proprietario inesistente
                                ' This message is built from two resources joined by a space
                                ' rather than taken from a single combined resource.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando & " " & My.Resources.La_postazione_del_proprietario_non_esiste

                            Case -6 'Sola lettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -5 'Organizzazione non presente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -4 'Database in fase di aggiornamento
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento

                            Case -3 'Licenza scaduta
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            ' Any code not listed, such as -2 or 0, gets the generic text with the
                            ' procedure name and the code in brackets.
                            Case Else ' Tutti gli altri errori non letali 
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            ' Closed only after a successful Open, whatever the outcome of the call.
            Connessione.Close()
        Else
            ' Open failed: the exception message is already in StringaErrore and NumeroErrore
            ' stays 0.
            ErroreFunzione = True
        End If
    End Sub

#End Region

#End Region

End Class

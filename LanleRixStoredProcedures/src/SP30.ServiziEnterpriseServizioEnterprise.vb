' Wraps three stored procedures that create or modify and delete an enterprise service, each
' called with a server, a database and GUID keys. Every method follows the same path: resolve the
' procedure name, open a connection, check in Sysobjects that the procedure exists, bind its
' parameters, run it, then turn its integer return code into a message. Results are not returned.
' Each method leaves them in the class's shared members ErroreFunzione, NumeroErrore and
' StringaErrore, which the caller reads afterward. Those members, and the SQL scratch members, are
' overwritten by every call, so calls on one instance must not overlap.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Creates or modifies an enterprise service from its organisation, service group and service
    ''' keys, cost centres, contract, priority, coverage, support group, supplier, owner
    ''' workstation, description, support flag, three flag keys with their notes, and general notes.
    ''' Afterward ErroreFunzione is False only when the procedure returns a positive code.
    ''' </summary>
    Friend Sub SPServiziEnterpriseServizioEnterpriseCreaOModifica303(Server As String, DataBase As String, Organizzazione As Guid, GruppoDiServizi As Guid, _
        ServizioEnterprise As Guid, CentroCosto As Guid, CentroSubCosto As Guid, CentroSubSubCosto As Guid, _
        Contratto As Guid, Priorità As Guid, Copertura As Guid, GruppoSupporto As Guid, Fornitore As Guid, _
        PostazioneProprietario As Guid, DescrizioneServizio As String,
        Assistenza As Boolean, Flag1ServizioEnterprise As Guid, NoteFlag1ServizioEnterprise As String, Flag2ServizioEnterprise As Guid, NoteFlag2ServizioEnterprise As String, Flag3ServizioEnterprise As Guid, NoteFlag3ServizioEnterprise As String, Note As String)

        ' The procedure name comes from the schema table, keyed by a CodiceOggetto30 value. Every
        ' later step uses this name: the existence check, the command text and the message lookup.
        ' The status members are then reset so that a previous call's result cannot leak into this
        ' one.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseServizioEnterpriseCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim TestConnessione As Boolean

        ' TestConnessione becomes True only when Open throws. The exception text is then kept in
        ' StringaErrore, and the final Else branch marks the call as failed without touching the
        ' database.
        Dim Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch EX As Exception
            TestConnessione = True
            StringaErrore = EX.Message
        End Try

        If Not TestConnessione Then

            Dim Comando As SqlCommand

            ' object_id returns the id of an existing object and NULL otherwise. A row in
            ' Sysobjects therefore proves that this database holds the procedure. Checking first
            ' turns a missing procedure into a readable message instead of an execution error.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is passed as a parameter and wrapped as [dbo].[name], so the lookup is
            ' bound to the dbo schema.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' An empty result means the procedure is absent. The resource message then
                    ' replaces any text, and no further step runs.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection can execute the stored
                    ' procedure below. A connection allows only one open reader unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    ' The Comando variable is reused for the real call on the same open
                    ' connection. With CommandType StoredProcedure the text is just the procedure
                    ' name, and parameters are matched by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try
                If Not ErroreFunzione Then
                    ' @Ritorno carries the procedure's integer result code. Its initial 0 is
                    ' overwritten on a successful execution.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' SqlClient needs an explicit size for a variable-length output parameter. The
                    ' 4000 characters set here cap the procedure's error text that can come back.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' Each key is sent as a uniqueidentifier. The parameter names must match those
                    ' the procedure declares, because binding is by name and not by position.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise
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
                    ' Text parameters are VarChar with no size set, so SqlClient infers the size
                    ' from each value. A Nothing value is sent as an absent parameter, not as a
                    ' database null.
                    NomeParametroSQL = "@DescrizioneServizioEnterprise"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneServizio
                    ' The support flag travels as a bit: True becomes 1 and False becomes 0.
                    NomeParametroSQL = "@AttivaAssistenza"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Assistenza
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
                    NomeParametroSQL = "@Note"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Note

                    ' If execution throws, NumeroErrore is forced to 1001 and the exception text
                    ' is kept. The output parameters are then not read, so no message lookup
                    ' happens.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The procedure's code decides the outcome. The text in @StringaErrore is
                        ' read next and kept only for codes that are not mapped.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' If the returned value cannot be assigned, for example a database
                            ' null, the text falls back to empty and does not abort the method.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch EX As Exception
                            StringaErrore = ""
                        End Try
                        ' Only strictly positive codes count as success. For example, a return of
                        ' 1 leaves ErroreFunzione False, while 0 or any negative code, such as -5,
                        ' sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the text the procedure wrote. Any other code,
                        ' including success codes, is replaced by the description
                        ' StringaDescrizioneErrore30 builds from the procedure name and the code.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' The connection is closed only on the path where Open succeeded. The branch below
            ' handles the case where no connection was ever opened.
            Connessione.Close()
        Else
            ' StringaErrore already holds the Open exception text and NumeroErrore stays 0. Only
            ' the failure flag is set here.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes one enterprise service identified by organisation, service group and service key. It
    ''' uses the same procedure as the 303 variant but maps the return codes through its own Select
    ''' Case instead of StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPServiziEnterpriseServizioEnterpriseElimina302(Server As String, DataBase As String, Organizzazione As Guid,
        GruppoDiServizi As Guid, ServizioEnterprise As Guid)

        ' The name is resolved from the same CodiceOggetto30 entry as the 303 delete method, so
        ' both methods run one procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseServizioEnterpriseElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim TestConnessione As Boolean

        Dim Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch EX As Exception
            TestConnessione = True
            StringaErrore = EX.Message
        End Try

        If Not TestConnessione Then

            Dim Comando As SqlCommand

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The existence check matches the one in the create/modify method, with the name
            ' bracketed under dbo.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the delete command reuses this connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try
                If Not ErroreFunzione Then
                    ' The output parameters are declared the same way as in the create/modify
                    ' method: an int code and a 4000-character text.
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
                    ' Only the three keys that identify the service are sent. No descriptive
                    ' fields are needed to delete it.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise

                    Try
                        ' An execution exception produces code 1001 and the exception text, and
                        ' skips the Select Case below.
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch EX As Exception
                            StringaErrore = ""
                        End Try
                        ' As in the other methods, success means a code above zero. For example, 1
                        ' means deleted and any code of 0 or below is a failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Every known code maps to a fixed resource message. For example, -10
                        ' reports that the service still holds at least one document, and -9
                        ' reports that it still holds at least one object group.
                        Select Case NumeroErrore
                            ' The empty branch for -1 leaves StringaErrore with the text the
                            ' procedure returned, not a resource message.
                            Case -1
                            ' Code 1 is the only success case with its own message, the deletion
                            ' confirmation.
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -10
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_documento
                            Case -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_contiene_almeno_un_gruppo_di_oggetti
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_servizi_specificato_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            ' -4 reports that the database is being updated, and -3 reports an
                            ' operation outside the software licence terms.
                            Case -4
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any unlisted code, including -2, 0 and positive codes other than 1,
                            ' gets the generic message followed by the procedure name and the
                            ' code. For example, a return of 2 yields the generic text plus "
                            ' (name [2])".
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed only after a successful Open. If an earlier step fails, the
            ' later steps are skipped and execution falls through to here.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

	End Sub

    ''' <summary>
    ''' Deletes one enterprise service with the same three keys and the same procedure as the 302
    ''' variant. The difference is message handling: outside -1 and -2, the text comes from
    ''' StringaDescrizioneErrore30 rather than a local Select Case.
    ''' </summary>
    Friend Sub SPServiziEnterpriseServizioEnterpriseElimina303(Server As String, DataBase As String, Organizzazione As Guid,
        GruppoDiServizi As Guid, ServizioEnterprise As Guid)

        ' This uses the same CodiceOggetto30 delete entry as the 302 method, so both variants call
        ' one procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseServizioEnterpriseElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim TestConnessione As Boolean

        Dim Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch EX As Exception
            TestConnessione = True
            StringaErrore = EX.Message
        End Try

        If Not TestConnessione Then

            Dim Comando As SqlCommand

            ' The existence query runs before anything else, so a missing procedure is reported
            ' with the version-availability message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed here so that the stored procedure can run on this
                    ' connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try
                If Not ErroreFunzione Then
                    ' The int code and the 4000-character text come back as output parameters and
                    ' are read after execution.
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
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise

                    Try
                        ' An execution exception sets code 1001 and the exception text, and skips
                        ' the code handling below.
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EX.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch EX As Exception
                            StringaErrore = ""
                        End Try
                        ' A positive code means the delete succeeded. A zero or negative code
                        ' marks the call as failed.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' -1 and -2 keep the procedure's own text. Every other code, including 1
                        ' on success, is described through StringaDescrizioneErrore30.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ' An Open failure leaves StringaErrore with the exception text and NumeroErrore at 0.
            ErroreFunzione = True
        End If
	End Sub

End Class

' Creates or updates a workstation record through a SQL Server stored procedure, in two variants
' that differ only in the parameters they pass. Each variant opens its own connection and checks
' in sysobjects that the procedure exists in the dbo schema. It then binds the arguments as named,
' typed parameters, executes the procedure and turns the integer code it returns into a message
' from the project resources. Neither routine returns a value. Results are left in class-level
' fields of the partial class (ErroreFunzione, NumeroErrore, StringaErrore), which a caller reads
' after the call and which the next call overwrites. Positive codes count as success; zero or
' negative codes count as failure.
Imports System.Data.SqlClient
Imports LanleRix.Functions
Imports System.Reflection.Assembly

Partial Public Class SP30

#Region " Dichiarazioni "

    'Dichiarazioni delle variabili

#End Region 'Dichiarazioni

#Region " Postazione "

    ''' <summary>
    ''' Create-or-update call with the shorter parameter list, where the workstation GUID goes
    ''' through one input-output parameter. Most arguments share the type Guid or String, so
    ''' swapping two of them still compiles and silently sends a value to the wrong procedure
    ''' parameter.
    ''' </summary>
    Friend Sub SPPostazioneCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Descrizione As String, ByVal UtenteDominio As String, ByVal Telefono As String, ByVal EMail As String, ByVal Note As String)
        ' Stays False unless Open throws; it decides whether any database work runs and whether
        ' Close is reached.
        Dim ErroreConnessione As Boolean
        ' *************************************************************************************
        ' Tipo: Private
        ' *************************************************************************************
        ' Stored Procedure: SPPostazioneCreaOModifica300
        ' Parametri:
        ' Tipo record: Posticino
        ' ID record: -
        ' Descrizione: insert o update di una nuova riga nella tabella delle postazioni
        '
        ' *************************************************************************************
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneCreaOModifica).NomeOggetto
        ' Resets the shared result fields so values from an earlier call cannot leak into this
        ' one; StringaErrore is not cleared here, because each later branch assigns it.
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection string comes from the server and database names through
        ' StringaConnessione; the connection belongs to this call alone.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' A failure here, such as an unreachable server, a rejected login or an unknown
            ' database, is kept as text instead of being thrown, so the caller sees it only
            ' through ErroreFunzione and StringaErrore.
            Connessione.Open()
        Catch e As Exception
            ErroreConnessione = True
            StringaErrore = e.Message
        End Try
        If Not ErroreConnessione Then
            ' Existence probe: object_id returns NULL for a name that is not in the database, so
            ' the query yields no rows when the procedure is missing.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlCommand(StringaSQL, Connessione)
            ' Wrapping the name as [dbo].[name] makes object_id resolve it in the dbo schema as a
            ' single bracketed identifier.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' The reader goes into the shared TabellaSQL field; only HasRows is checked and no
                ' column is read.
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' No row means the database lacks the procedure; this is reported with a
                    ' resource text instead of the SQL error the call itself would raise.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        'errore nella lettura
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before another command runs on this connection,
                    ' because an open reader keeps the connection busy and the procedure call
                    ' would fail.
                    .Close()
                End With
            End If
            ' Every step from here on is guarded by ErroreFunzione, so the first failure skips the
            ' rest and leaves its own message in StringaErrore.
            If Not ErroreFunzione Then
                Try
                    ' ComandoSQL is reused for the real call; with CommandType StoredProcedure the
                    ' command text is taken as the procedure name.
                    ComandoSQL = New SqlCommand(NomeComando, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    ErroreFunzione = True
                    StringaErrore = e.Message
                End Try
                If Not ErroreFunzione Then
                    ' Names must match the procedure's declared parameters exactly, since a stored
                    ' procedure call binds them by name; the order in which they are added does
                    ' not matter.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' The procedure's result code comes back through this output parameter, not
                    ' through a RETURN value.
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size or SqlClient
                    ' refuses to execute; 4000 is the NVarChar upper bound.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Area
                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Sito
                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Building
                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Piano
                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Room
                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' InputOutput lets one parameter carry the given GUID in and whatever the
                    ' procedure assigns to it back out.
                    ParametroSQL.Direction = ParameterDirection.InputOutput
                    ParametroSQL.Value = Postazione
                    NomeParametroSQL = "@DescrizionePostazione"
                    ' VarChar parameters get no Size, so SqlClient infers it from each string's
                    ' length. A Nothing value is not sent as NULL, so the procedure must supply a
                    ' default, or the call fails and ends in the 1001 branch below.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Descrizione
                    NomeParametroSQL = "@UtenteDominioAssociato"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = UtenteDominio
                    NomeParametroSQL = "@Telefono"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Telefono
                    NomeParametroSQL = "@EMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = EMail
                    NomeParametroSQL = "@NotePostazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Note
                    Try
                        ' Output parameters are filled only when this returns normally, which is
                        ' why they are read only in the branch below.
                        ComandoSQL.ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised by the execution itself, such as a SQL
                        ' error or an unsupplied parameter, as distinct from a code set by the
                        ' procedure.
                        NumeroErrore = 1001
                        StringaErrore = e.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Try
                            ' Falls back to an empty string when the cast fails, for example when
                            ' the procedure leaves the output as DBNull, which cannot be converted
                            ' to String.
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        Try
                            ' A DBNull output cannot be cast to Guid, so the cast throws and
                            ' GUID_NULLO_internal is used instead.
                            Postazione = CType(ComandoSQL.Parameters("@SIDPostazione").Value, Guid)
                        Catch ex As Exception
                            Postazione = GUID_NULLO_internal
                        End Try
                        ' Success rule: any positive code, such as 1 (created) or 2 (modified),
                        ' clears ErroreFunzione; 0 and every negative code set it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Known codes are replaced by localized resource text. The -2 and -1
                        ' branches are empty, so for those codes the message the procedure wrote
                        ' into @StringaErrore is kept.
                        Select Case NumeroErrore
                            Case -2
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_utente_associato_alla_postazione_non_è_valido
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Every other code, including 0 and positives above 2, gets the
                            ' generic text with the procedure name and code appended. For example,
                            ' a return of 5 yields the generic text followed by " (name [5])",
                            ' while ErroreFunzione stays False because 5 is positive.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached after a successful open on every failure that the branches above catch, as
            ' well as on success.
            Connessione.Close()
        Else
            'errore di connessione
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the 300 variant with more fields: a Contenitore flag, five more phone numbers,
    ''' and the workstation GUID split into separate input and output parameters.
    ''' </summary>
    Friend Sub SPPostazioneCreaOModifica301(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Contenitore As Boolean, ByVal Descrizione As String, ByVal UtenteDominio As String, ByVal Telefono As String, ByVal Telefono2 As String, ByVal TelefonoMobile As String, ByVal TelefonoFax As String,
                                            ByVal TelefonoAbitazione As String, ByVal TelefonoAbitazione2 As String, ByVal EMail As String, ByVal Note As String)
        Dim ErroreConnessione As Boolean
        ' *************************************************************************************
        ' Tipo: Private
        ' *************************************************************************************
        ' Stored Procedure: SPPostazioneCreaOModifica301
        ' Parametri:
        ' Tipo record: Posticino
        ' ID record: -
        ' Descrizione: insert o update di una nuova riga nella tabella delle postazioni
        '
        ' *************************************************************************************
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneCreaOModifica).NomeOggetto
        ' These are the same shared fields the 300 variant writes, so calling either variant
        ' replaces the other's results.
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch e As Exception
            ErroreConnessione = True
            StringaErrore = e.Message
        End Try
        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlCommand(StringaSQL, Connessione)
            ' The check uses the same resolved name that is executed below, so a name that passes
            ' here is the one actually called.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        'errore nella lettura
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    ErroreFunzione = True
                    StringaErrore = e.Message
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
                    ParametroSQL.Value = Organizzazione
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Area
                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Sito
                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Building
                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Piano
                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Room
                    ' Input half of the split GUID; as an Input parameter, any change the
                    ' procedure makes to it is not sent back.
                    NomeParametroSQL = "@I_SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Direction = ParameterDirection.Input
                    ParametroSQL.Value = Postazione
                    NomeParametroSQL = "@O_SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Output half: no value is set before execution, and the procedure's result
                    ' GUID is read from here afterwards.
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@Contenitore"
                    ' The Boolean maps to SQL bit, with True sent as 1 and False as 0.
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Contenitore
                    NomeParametroSQL = "@DescrizionePostazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Descrizione
                    NomeParametroSQL = "@UtenteDominioAssociato"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = UtenteDominio
                    NomeParametroSQL = "@Telefono"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Telefono
                    ' The extra phone fields follow the same VarChar pattern. Each is bound by
                    ' name, so adding or removing one needs the same change in the procedure's
                    ' parameter list.
                    NomeParametroSQL = "@Telefono2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Telefono2
                    NomeParametroSQL = "@TelefonoMobile"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoMobile
                    NomeParametroSQL = "@TelefonoFax"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoFax
                    NomeParametroSQL = "@TelefonoAbitazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoAbitazione
                    NomeParametroSQL = "@TelefonoAbitazione2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoAbitazione2
                    NomeParametroSQL = "@EMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = EMail
                    NomeParametroSQL = "@NotePostazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Note
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione = True
                        ' Same meaning as in the 300 variant: the execution threw, and the
                        ' exception text replaces any procedure message.
                        NumeroErrore = 1001
                        StringaErrore = e.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        Try
                            ' Reads the output half, not @I_SIDPostazione, so the value passed in
                            ' is not simply echoed back.
                            Postazione = CType(ComandoSQL.Parameters("@O_SIDPostazione").Value, Guid)
                        Catch ex As Exception
                            Postazione = GUID_NULLO_internal
                        End Try
                        ' Example: a return of -6 sets ErroreFunzione, and the Select below gives
                        ' the invalid-associated-user message.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The mapping is identical to the 300 variant, so a new return code must
                        ' be added to both Select blocks to keep the two variants reporting alike.
                        Select Case NumeroErrore
                            Case -2
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_utente_associato_alla_postazione_non_è_valido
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
            Connessione.Close()
        Else
            'errore di connessione
            ErroreFunzione = True
        End If
    End Sub

#End Region 'Postazione

End Class

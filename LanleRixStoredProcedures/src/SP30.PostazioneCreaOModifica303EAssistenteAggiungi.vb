' Wraps calls to stored procedures that create or modify a workstation record and link an
' assistant workstation to a manager workstation. Each method follows the same path: it resolves
' the procedure name from the schema, opens a connection, checks in sysobjects that the procedure
' exists, binds typed parameters and runs it. It then turns the @Ritorno output into an error flag
' and a message. Results are not returned but left in the class fields NomeComando,
' ErroreFunzione, NumeroErrore and StringaErrore, so callers must read them before the next call
' on the same instance overwrites them. The command, reader and parameter variables are also
' shared class fields rather than locals.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Stored Procedure della versione 3.3 Create e Modify"
    ''' <summary>
    ''' Sends the full workstation record, including location SIDs, contacts, cost centres, support
    ''' settings, three flag/note pairs and notes, to the create-or-modify procedure. Outcome is
    ''' reported only through ErroreFunzione, NumeroErrore and StringaErrore; nothing is returned to
    ''' the caller.
    ''' </summary>
    Friend Sub SPPostazioneCreaOModifica303(
        Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid,
        Piano As Guid, Room As Guid, Postazione As Guid, Contenitore As Boolean, Descrizione As String,
        UtenteDominio As String, Telefono As String, Telefono2 As String, TelefonoMobile As String,
        TelefonoFax As String, TelefonoAbitazione As String, TelefonoAbitazione2 As String, EMail As String,
        CentroCosto As Guid, CentroSubCosto As Guid, CentroSubSubCosto As Guid, Assistenza As Boolean,
        Contratto As Guid, Priorità As Guid, Copertura As Guid, GruppoSupporto As Guid, Flag1Postazione As Guid,
        NoteFlag1 As String, Flag2Postazione As Guid, NoteFlag2 As String, Flag3Postazione As Guid,
        NoteFlag3 As String, Note As String)

        ' The same name drives three later steps: the existence check, the stored procedure
        ' command text and the lookup in StringaDescrizioneErrore30.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneCreaOModifica).NomeOggetto
        ' Resetting here keeps an earlier call's failure from leaking into this one, since these
        ' are shared fields.
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreLocale As Boolean

        ' A failed open is recorded in the local ErroreLocale rather than ErroreFunzione, and the
        ' Else branch at the end then raises ErroreFunzione; StringaErrore keeps the exception
        ' text.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try

        If ErroreLocale = False Then
            ' object_id returns NULL for an unknown name, so the query yields rows only when the
            ' procedure exists; e.g. NomeComando "X" is looked up as "[dbo].[X]", so only the dbo
            ' schema is searched.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' An empty result means the database predates this procedure, and that case is
                    ' reported with a resource message instead of letting the later call fail with
                    ' a server error.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on this same
                    ' connection, because an open data reader blocks other commands on it.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    ' Reuses the Comando variable, so the sysobjects query command is simply
                    ' dropped and the parameter collection starts empty.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' The procedure's status code comes back through this output parameter and is
                    ' read after execution to decide success or failure.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size or SqlClient
                    ' rejects it; 4000 is the NVarChar limit and caps the message the procedure
                    ' can return.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    'Area
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Area

                    'Sito
                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Sito

                    'Building
                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Building

                    'Piano
                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Piano

                    'Room
                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Room

                    'Postazione
                    NomeParametroSQL = "@I_SIDPostazione"
                    ' The workstation SID goes in through @I_SIDPostazione and the procedure's
                    ' resulting SID comes back through the separate output @O_SIDPostazione, read
                    ' after execution.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    With ParametroSQL
                        .Direction = ParameterDirection.Input
                        .Value = Postazione
                    End With
                    NomeParametroSQL = "@O_SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    With ParametroSQL
                        .Direction = ParameterDirection.Output
                    End With

                    'Contenitore
                    NomeParametroSQL = "@Contenitore"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Contenitore

                    'Descrizione
                    NomeParametroSQL = "@DescrizionePostazione"
                    ' No Size is set on the VarChar inputs, so SqlClient sizes each one from the
                    ' string passed in.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Descrizione

                    'UtenteDominio
                    NomeParametroSQL = "@UtenteDominioAssociato"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = UtenteDominio

                    'Telefono
                    NomeParametroSQL = "@Telefono"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Telefono

                    'Telefono2
                    NomeParametroSQL = "@Telefono2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Telefono2

                    'TelefonoMobile
                    NomeParametroSQL = "@TelefonoMobile"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoMobile

                    'TelefonoFax 
                    NomeParametroSQL = "@TelefonoFax"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoFax

                    'TelefonoAbitazione 
                    NomeParametroSQL = "@TelefonoAbitazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoAbitazione

                    'TelefonoAbitazione2 
                    NomeParametroSQL = "@TelefonoAbitazione2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = TelefonoAbitazione2

                    'EMail 
                    NomeParametroSQL = "@EMail"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = EMail

                    'CentroCosto
                    NomeParametroSQL = "@SIDCentroCosto"
                    ' Three cost centre levels are passed side by side; any relation between them
                    ' is left to the procedure.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroCosto
                    'CentroSubCosto
                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroSubCosto
                    'CentroSubSubCosto
                    NomeParametroSQL = "@SIDCentroSubSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = CentroSubSubCosto

                    'AttivaAssistenza
                    NomeParametroSQL = "@AttivaAssistenza"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Sets the value through a lookup in the collection; this reaches the same
                    ' object just stored in ParametroSQL.
                    Comando.Parameters(NomeParametroSQL).Value = Assistenza

                    'SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Contratto
                    'SIDPriorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Priorità
                    'SIDCopertura
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Copertura
                    'SIDGruppoSupporto
                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = GruppoSupporto


                    'SIDFlag1Postazione e flag2 e 3
                    NomeParametroSQL = "@SIDFlag1Postazione"
                    ' Each flag SID is followed by its own note, giving three flag/note pairs
                    ' bound in order 1, 2, 3.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Flag1Postazione
                    NomeParametroSQL = "@NoteFlag1Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteFlag1
                    NomeParametroSQL = "@SIDFlag2Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Flag2Postazione
                    NomeParametroSQL = "@NoteFlag2Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteFlag2
                    NomeParametroSQL = "@SIDFlag3Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Flag3Postazione
                    NomeParametroSQL = "@NoteFlag3Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteFlag3

                    'Note
                    NomeParametroSQL = "@NotePostazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Note

                    Try
                        ' Output parameters are filled only once this returns; any exception, from
                        ' the server or the connection, is marked with NumeroErrore 1001, keeps
                        ' its message, and skips reading the outputs.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' The return code is read first because both the error flag and the choice
                        ' of message depend on it.
                        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer)
                        Try
                            ' A DBNull in the message output makes the cast throw, so the message
                            ' falls back to an empty string instead of aborting the method.
                            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        Try
                            ' If the procedure leaves the SID output as DBNull the cast throws,
                            ' and the local Postazione takes GUID_NULLO_internal instead.
                            Postazione = CType(Comando.Parameters("@O_SIDPostazione").Value, Guid)
                        Catch ex As Exception
                            'Ritorna il SID Nullo
                            Postazione = GUID_NULLO_internal
                        End Try
                        ' Positive codes mean success; zero and negatives mean failure, e.g. 1
                        ' clears ErroreFunzione while 0 or -5 sets it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For -1 and -2 the text written by the procedure itself is kept; every
                        ' other code, success codes included, is replaced by the description
                        ' table, e.g. 1 gets StringaDescrizioneErrore30(NomeComando, 1).
                        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' Reached only when the open succeeded, so a connection that never opened is not
            ' closed.
            Connessione.Close()
        Else
            ' Connection failure: the message set in the Catch above stays in StringaErrore and
            ' NumeroErrore remains 0.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Links an assistant workstation to a manager workstation within an organisation, and maps
    ''' return codes to messages with its own inline table instead of the shared description lookup.
    ''' </summary>
    Friend Sub SPPostazioneAssistenteAggiungi301(
        Server As String, DataBase As String, Organizzazione As Guid, PostazioneManager As Guid,
        PostazioneAssistente As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneAssistenteAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreLocale As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try

        If ErroreLocale = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is passed as a parameter, not concatenated into the SQL text, so only the
            ' object_id argument depends on NomeComando.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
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
                    'SID Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione
                    'SIDPostazioneManager
                    NomeParametroSQL = "@SIDPostazioneManager"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneManager
                    'SIDPostazioneAssistente
                    NomeParametroSQL = "@SIDPostazioneAssistente"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneAssistente
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' A DBNull return code is not guarded here, unlike the message output read
                        ' below.
                        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Same sign rule as the create procedure: only positive codes clear
                        ' ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -3 to -10 each have a fixed resource message, and 1 gets the
                        ' created-successfully message. Any other code, including -2, 0 and
                        ' positives above 1, gets the generic text; e.g. 2 leaves ErroreFunzione
                        ' False but sets the unspecified-error resource followed by " (" name "
                        ' [2])".
                        Select Case NumeroErrore
                            ' -1 keeps whatever text the procedure put in @StringaErrore.
                            Case -1 'SIDOrganizzazione Nullo
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_assistente_è_già_aggiunta_alla_postazione_corrente
                            Case Is = -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_assistente_non_esiste
                            Case Is = -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_non_esiste
                            Case Is = -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Le_postazioni_manager_e_assistente_non_possono_coincidere
                            Case Is = -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_o_la_postazione_assistente_sono_oggetti_di_sistema
                            Case Is = -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case Is = -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case Is = -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Because 1001 is set only when execution throws, it never reaches
                            ' this Select; that path keeps the exception message.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Calls the same procedure code as the 301 variant with identical parameters; only the message
    ''' step differs, using StringaDescrizioneErrore30 instead of an inline table.
    ''' </summary>
    Friend Sub SPPostazioneAssistenteAggiungi303(
        Server As String, DataBase As String, Organizzazione As Guid, PostazioneManager As Guid,
        PostazioneAssistente As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneAssistenteAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreLocale As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore = ex.Message
        End Try

        If ErroreLocale = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Same dbo-schema existence check as the other methods; a missing procedure yields the
            ' "not available for this version" resource.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' Command text is the bare procedure name and CommandType.StoredProcedure
                    ' makes SqlClient call it with the bound parameters.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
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
                    'SID Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione
                    'SIDPostazioneManager
                    NomeParametroSQL = "@SIDPostazioneManager"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneManager
                    'SIDPostazioneAssistente
                    NomeParametroSQL = "@SIDPostazioneAssistente"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneAssistente
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' Read before the message, since the branch below depends on it.
                        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Positive codes mean success; 0 and negatives set the error flag.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' As in the create method, -1 and -2 keep the procedure's own text and all
                        ' other codes are described by StringaDescrizioneErrore30; e.g. -10 gets
                        ' the table's entry for this procedure rather than an inline resource.
                        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' Only the successful-open path closes the connection; the Else branch just flags the
            ' failure.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

#End Region

End Class

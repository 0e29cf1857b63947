' Wraps the stored procedures that delete a document linked to a hardware model and rename such a
' document. There are three delete variants, one for each return-code convention, and one rename.
' Every method follows the same sequence. It opens a connection built from Server and DataBase,
' checks in Sysobjects that the procedure named by the schema exists, and builds a
' stored-procedure command with an @Ritorno output code and the GUID keys. It then executes the
' command and turns the code into a message. Results go only into members shared by the partial
' class (ErroreFunzione, NumeroErrore, StringaErrore), so callers read them right after the call.
' The scratch members NomeComando, StringaSQL, TabellaSQL and ParametroSQL are overwritten by
' every call.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Dichiarazioni"
#End Region

#Region "Funzioni database master"

#Region "SPDocumentoModelloHardware"


#Region "Elimina"

    ''' <summary>
    ''' Deletes the document link identified by the five GUID keys using the return-code convention
    ''' where -6 means the object is missing and -4 means the organization is missing. Nothing is
    ''' returned directly: success is ErroreFunzione False with NumeroErrore positive, and failure
    ''' leaves ErroreFunzione True with the reason in StringaErrore.
    ''' </summary>
    Friend Sub SPDocumentoModelloHardwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDTipoHardware As System.Guid, ByVal SIDProduttoreHardware As System.Guid, ByVal SIDModelloHardware As System.Guid, ByVal SIDDocumento As System.Guid)

        Dim Connessione As SqlConnection                    'Connessione SQL
        Dim Comando As SqlCommand                           'Comando SQL

        ' A local VB Boolean starts as False and is set only by a failed Open. It is kept apart
        ' from ErroreFunzione so that Close runs only on a connection that actually opened.
        Dim ErroreConnessione As Boolean

        ' The procedure name comes from the schema table by code rather than being written here.
        ' The same name is used for the existence check, the command text and the fallback error
        ' message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareElimina).NomeOggetto

        ' Both outcome members are reset on each call, so a failure left by an earlier call cannot
        ' leak into this one. StringaErrore is not reset here; it is overwritten on every path
        ' that reaches a result.
        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database master
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ' If Open throws, only the exception text is kept. ErroreFunzione is raised later in the
        ' Else branch at the end, and NumeroErrore stays 0 in that case.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifica che la procedura esista
            StringaSQL = "Select * from Sysobjects"
            ' The name goes through a parameter into object_id, so no text is concatenated into
            ' the SQL statement itself. The name is wrapped as [dbo].[name], so the check only
            ' finds a procedure owned by dbo.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                ' A failure of the existence query is treated like any other function error. The
                ' procedure is then not attempted at all.
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row means the procedure exists on this database. No rows means the
                    ' database does not offer this command, and the localized "not available for
                    ' this version" message is returned instead of running anything.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With

                ' The reader has to be closed before the same connection runs the procedure. A
                ' connection with an open reader refuses a second command unless multiple active
                ' result sets are enabled.
                TabellaSQL.Close()

            End If

            If Not ErroreFunzione Then

                Try
                    ' Comando is replaced by a new command object, so the parameter added for the
                    ' existence check does not carry over into the procedure call.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    'Inserisce i parametri restituiti dalla stored procedure
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno is an Int output parameter seeded with 0. The procedure writes its
                    ' status code here, and that code drives all of the message mapping below.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Each key is declared as UniqueIdentifier and assigned through the collection
                    ' indexer by name. This sets the same parameter object that Add just returned.
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDTipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDModelloHardware

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    Try
                        ' An exception from the database, such as a timeout or a SQL error, gets
                        ' the local code 1001. That code cannot collide with the small status
                        ' codes the procedure returns.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The output value is readable only after ExecuteNonQuery has completed.
                        ' Reading it earlier would still give the seeded 0.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' Only a strictly positive code counts as success. Zero, which is also the
                        ' seeded value, and every negative code mark the call as failed.
                        If NumeroErrore > 0 Then
                            'Comando eseguito correttamente
                            ErroreFunzione = False
                        Else
                            'Errore nell'esecuzione del comando
                            ErroreFunzione = True
                        End If
                        ' This maps the code to a localized message; codes not listed fall into
                        ' the generic message with the procedure name and the number. Example: a
                        ' return of 2 leaves ErroreFunzione False, because it is positive, but
                        ' StringaErrore becomes the unspecified-error text followed by " (name
                        ' [2])". A return of -6 sets ErroreFunzione True with the "object does not
                        ' exist" text.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed on every path that follows a successful Open, including the
            ' ones that stopped at the existence check or the command setup.
            Connessione.Close()
        Else
            ' When the connection could not be opened, the outcome is a failure with the exception
            ' text already in StringaErrore and NumeroErrore still 0.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPDocumentoModelloHardwareElimina302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDTipoHardware As System.Guid, ByVal SIDProduttoreHardware As System.Guid, ByVal SIDModelloHardware As System.Guid, ByVal SIDDocumento As System.Guid)

        Dim Connessione As SqlConnection                    'Connessione SQL
        Dim Comando As SqlCommand                           'Comando SQL

        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database master
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifica che la procedura esista
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = Comando.ExecuteReader()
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
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With

                TabellaSQL.Close()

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
                    'Inserisce i parametri restituiti dalla stored procedure
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno works as in the other variants: a positive value is success, and
                    ' anything else is failure.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size. Without it the
                    ' provider cannot reserve room for the text the procedure returns, and 4000 is
                    ' the NVarChar maximum.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDTipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDModelloHardware

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        Try
                            ' The procedure's own error text is taken first, so the Select below
                            ' can keep it or override it. If the value cannot be converted to a
                            ' String, for example when it comes back as DBNull, the catch falls
                            ' back to an empty message.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            'Comando eseguito correttamente
                            ErroreFunzione = False
                        Else
                            'Errore nell'esecuzione del comando
                            ErroreFunzione = True
                        End If
                        ' Code -1 deliberately has an empty branch, so the text that came from
                        ' @StringaErrore survives as the message. Every other listed code replaces
                        ' it with a localized message. Unlisted codes, including other positive
                        ' ones, get the generic message with the procedure name and the number.
                        Select Case NumeroErrore
                            Case -1 'Errori generici riscontrati durante l'esecuzione del comando 
                            Case 1 'Oggetto eliminato correttamente
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            ' In this convention -7 is reserved for a missing document. In the 300
                            ' variant the equivalent missing-object case was -6.
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -4
                                ' In this numbering -4 reports a database that is being updated,
                                ' not a missing organization as in the 300 variant.
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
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
    ''' Same call as the 302 variant. The difference is that the message for most codes comes from
    ''' the shared lookup in FunzioniComuni30 instead of a Select written in this method.
    ''' </summary>
    Friend Sub SPDocumentoModelloHardwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDTipoHardware As System.Guid, ByVal SIDProduttoreHardware As System.Guid, ByVal SIDModelloHardware As System.Guid, ByVal SIDDocumento As System.Guid)
        Dim Connessione As SqlConnection                    'Connessione SQL
        Dim Comando As SqlCommand                           'Comando SQL

        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database master
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifica che la procedura esista
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = Comando.ExecuteReader()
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
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With

                TabellaSQL.Close()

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
                    'Inserisce i parametri restituiti dalla stored procedure
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' This variant also expects @StringaErrore as an NVarChar(4000) output
                    ' parameter, seeded empty so that it has a defined value before the call.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDTipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDModelloHardware

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        Try
                            ' The procedure's text is kept as the default message. It only
                            ' survives for the codes that the condition below leaves alone.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            'Comando eseguito correttamente
                            ErroreFunzione = False
                        Else
                            'Errore nell'esecuzione del comando
                            ErroreFunzione = True
                        End If

                        ' VB evaluates Not before And, so this reads as "code is neither -1 nor
                        ' -2". For those two codes the text returned by the procedure is kept. For
                        ' every other code, success included, the message is looked up by
                        ' procedure name and number. Example: a return of 1 replaces the returned
                        ' text with the lookup result, while -2 keeps whatever the procedure
                        ' wrote.
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' Close runs on every path after a successful Open, the same as in the other variants.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub


#End Region

#End Region

#Region "SPDocumentoModelloHardware"

#Region "Modifica"

    ''' <summary>
    ''' Renames a document linked to a hardware model. It uses the 300 return-code convention and
    ''' adds three name-related codes: -8 means the object is missing, -7 means the name is already
    ''' used, and -6 means the name is empty. The same five GUID keys identify the record, and
    ''' NomeDocumento carries the new name.
    ''' </summary>
    Friend Sub SPDocumentoModelloHardwareModificaNome300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDTipoHardware As System.Guid, ByVal SIDProduttoreHardware As System.Guid, ByVal SIDModelloHardware As System.Guid, ByVal SIDDocumento As System.Guid, _
                                                    ByVal NomeDocumento As String)
        Dim Connessione As SqlConnection                    'Connessione SQL
        Dim Comando As SqlCommand                           'Comando SQL

        Dim ErroreConnessione As Boolean

        ' This looks up the rename procedure's code, so the existence check and the call target a
        ' different object from the delete methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareModificaNome).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database master
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifica che la procedura esista
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = Comando.ExecuteReader()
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
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With

                TabellaSQL.Close()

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
                    'Inserisce i parametri restituiti dalla stored procedure
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is again the only output. This rename variant has no @StringaErrore
                    ' parameter, so every message comes from the Select below.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDTipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDModelloHardware

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    ' The new name is sent as VarChar with no explicit size, so the provider takes
                    ' the length from the value it is given. Checks for an empty or duplicate name
                    ' are left to the procedure, which reports them as -6 and -7.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' A database exception gets the same local code 1001 as in the delete
                        ' methods, keeping it distinct from the procedure's own codes.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' As in the delete variants, only a positive @Ritorno means success. A
                        ' zero left over from the seeded value is treated as a failure.
                        If NumeroErrore > 0 Then
                            'Comando eseguito correttamente
                            ErroreFunzione = False
                        Else
                            'Errore nell'esecuzione del comando
                            ErroreFunzione = True
                        End If
                        ' Success code 1 gives the generic "command executed" message rather than
                        ' the "object deleted" one. Example: returning -7 marks the call as failed
                        ' with the "same name already present" text, and any unlisted value such
                        ' as -2 gives the unspecified-error text with the procedure name and [-2].
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Comando_eseguito_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed after every outcome of the procedure call, so the only path
            ' that skips Close is a failed Open.
            Connessione.Close()
        Else
            ' Open failed: the call reports a failure with the connection exception's text, and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#End Region

#End Region

End Class

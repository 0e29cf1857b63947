' Wraps two SQL Server stored procedures for contract documents: one creates or modifies a
' document, and the other deletes one. Each exists in two code generations, 302 and 303, which
' follow the same flow. Each method resolves the procedure name, opens a connection, confirms the
' procedure exists in Sysobjects, binds two output parameters ahead of the inputs, runs the call
' and turns the @Ritorno code into a message. The 302 methods translate codes with their own
' Select Case tables, while the 303 methods hand them to
' FunzioniComuni30.StringaDescrizioneErrore30. No method returns a value: results go into the
' class fields ErroreFunzione, NumeroErrore and StringaErrore, which the caller must read after
' each call and before the next call overwrites them.
Option Strict Off
Option Explicit On

Imports LanleRix.Base
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class SP30

    '--------------------------------------------------------------------------------
    '
    ' Procedure per codice 302
    '
    '--------------------------------------------------------------------------------

#Region "Procedure per codice 302"

    ''' <summary>
    ''' Creates or modifies a contract document through a single procedure. The return code tells
    ''' which happened: 1 means created, 2 means modified. Results are left in ErroreFunzione,
    ''' NumeroErrore and StringaErrore.
    ''' </summary>
    Friend Sub SPDocumentoContrattoCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())
        ' A Boolean starts False, so this flag turns True only when Open throws. It is kept apart
        ' from ErroreFunzione because it decides whether the Close at the end is reached: a
        ' connection that never opened is not closed.
        Dim ErroreConnessione As Boolean
        ' NomeComando is a class field, so the resolved procedure name outlives the call. It is
        ' used three times below: in the existence check, as the command text, and inside the
        ' fallback message for unknown codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoContrattoCreaOModifica).NomeOggetto
        ' Both result fields are reset so that values left by an earlier call cannot leak into
        ' this one. StringaErrore needs no reset, because every branch below that completes
        ' assigns it.
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection string is built from the server and database names only. Creating the
        ' object does not contact the server; that happens in the Open inside the Try below.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' If Open failed, nothing else runs and the exception message is kept as the error text.
        If Not ErroreConnessione Then
            ' object_id yields NULL for a name that does not exist, and id = NULL matches no row.
            ' An empty result therefore means the procedure is missing from this database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ' This command exists only for the existence check. Comando is replaced by a new
            ' command before the procedure call.
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name goes in as a parameter, not spliced into the query text. It is
            ' schema-qualified as, for example, [dbo].[name].
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' The reader goes into the class field TabellaSQL. If ExecuteReader throws,
                ' ErroreFunzione is set and the reader is never touched, so no Close is attempted
                ' on a reader that was never created.
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' Only HasRows is consulted, and it is available without calling Read, so the
                ' reader is never advanced.
                With TabellaSQL
                    ' Only the presence of a row matters; no column is read.
                    If .HasRows Then
                        ' Clearing the text here means a caller that later sees success never gets
                        ' the message of a previous failure.
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' NumeroErrore stays 0 here, as it does after a failed Open or a failed
                        ' check query. Callers can therefore tell these outcomes apart only by
                        ' StringaErrore.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the procedure call below.
                    .Close()
                End With
            End If
            ' Each stage runs only while ErroreFunzione is still False. The first failure skips
            ' everything after it and falls straight through to the Close.
            If Not ErroreFunzione Then
                Try
                    ' With CommandType.StoredProcedure the command text is the bare procedure
                    ' name, and SqlClient issues it as a remote procedure call rather than as a
                    ' query batch.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' NomeParametroSQL, TipoParametroSQL and ParametroSQL are scratch fields
                    ' reused for each parameter. For a stored procedure call SqlClient passes
                    ' parameters by name, so each name must match the procedure's declaration,
                    ' while the order of adding does not matter.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' Every procedure wrapped here reports its outcome through @Ritorno and
                    ' @StringaErrore rather than through a result set.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ' Declaring @StringaErrore as nvarchar lets the procedure's message carry any
                    ' Unicode text, unlike the varchar document name further down.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Variable-length output parameters need an explicit Size or SqlClient rejects
                    ' the command. 4000 is the largest non-max nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Looking the parameter up by name returns the one just added, so this has the
                    ' same effect as setting ParametroSQL.Value.
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDContratto
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
                    NomeParametroSQL = "@NomeDocumento"
                    ' The name is sent as non-Unicode varchar, so characters outside the server's
                    ' code page are converted by the server.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
                    NomeParametroSQL = "@IsLink"
                    ' A Boolean maps to a bit: True is sent as 1 and False as 0.
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink
                    NomeParametroSQL = "@ImageDocumento"
                    ' The whole byte array is bound to one parameter, so the full document content
                    ' is held in memory and sent in this single call.
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' If the array is Nothing, the parameter value stays unset. SqlClient treats
                    ' that as not supplied, not as SQL NULL.
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento
                    Try
                        ' Output parameter values can be read only once ExecuteNonQuery has
                        ' returned. The existence check and this call are separate round trips, so
                        ' a procedure dropped in between shows up here as an exception, and
                        ' therefore as code 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 lies outside the procedure's own codes, so callers can tell a
                        ' client-side execution failure apart from a reported one.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' CInt on an Object compiles because Option Strict is Off. The boxed
                        ' integer from the output parameter is converted at run time.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            ' A NULL output comes back as DBNull, and CStr on it throws. The Catch
                            ' turns that into an empty string.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Positive codes mean success; zero and every negative code count as
                        ' failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' A reported failure keeps the procedure's own code in NumeroErrore.
                            ' Callers therefore see, for example, -10 rather than the 1001 used
                            ' for a client-side exception.
                            ErroreFunzione = True
                        End If
                        ' Worked cases: @Ritorno 2 gives ErroreFunzione False and the modified
                        ' text. -10 gives ErroreFunzione True and the duplicate-name text. 0 gives
                        ' ErroreFunzione True and, through Case Else, the generic text followed by
                        ' " (name [0])".
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            ' For -1 and -2 the text the procedure put in @StringaErrore is kept
                            ' as it is.
                            Case -1, -2
                            Case -3
                                ' These fixed texts replace whatever the procedure wrote to
                                ' @StringaErrore, so for codes -3 through -10 the procedure's own
                                ' message is discarded.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case Else
                                ' An unknown code still produces a message naming the procedure
                                ' and the code. For example, -11 gives the generic text followed
                                ' by " (name [-11])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            ' Every error branch above only sets flags and falls through, so this Close follows
            ' any outcome once Open succeeded.
            Connessione.Close()
        Else
            ' NumeroErrore stays 0 here, and StringaErrore holds the Open exception message.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes a contract document. The codes differ from the create procedure: -7 here means the
    ''' document does not exist, and only 1 is success.
    ''' </summary>
    Friend Sub SPDocumentoContrattoElimina302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal SIDDocumento As Guid)
        Dim ErroreConnessione As Boolean
        ' Resolves the delete procedure, which takes the same three identifiers as the create call
        ' but no name, link flag or content. Up to the return code, the rest of the flow matches
        ' the create method step for step.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoContrattoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        ' As in the create method, a failed Open skips the check, the call and the Close, and
        ' leaves NumeroErrore at 0.
        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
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
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDContratto
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' This is the same client-side code as in the create method, so a caller
                        ' can treat 1001 the same way for both procedures.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' The sign rule is the same as for the create call: any positive code, not
                        ' just 1, clears ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Worked cases: @Ritorno 1 gives success with the deleted text, and -7
                        ' gives failure with the document-not-found text. 2 counts as success by
                        ' the sign test above, yet it has no Case here and so receives the generic
                        ' text ending in " (name [2])".
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            ' Only -1 keeps the procedure's own text here. -2 falls to Case Else
                            ' and gets the generic message.
                            Case -1
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -5
                                ' For -5 this table uses a different resource from the create
                                ' table, though both concern the organization.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            ' Close returns the connection to the pool when pooling is enabled in the connection
            ' string, so the next call can reuse it.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

#End Region


    '--------------------------------------------------------------------------------
    '
    ' Procedure per codice 303
    '
    '--------------------------------------------------------------------------------

#Region "Procedure per codice 303"

    ''' <summary>
    ''' Same call as SPDocumentoContrattoCreaOModifica302. Only the translation of the return code
    ''' into text differs, being handed to the shared function below.
    ''' </summary>
    Friend Sub SPDocumentoContrattoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())
        ' Uses the same object code as SPDocumentoContrattoCreaOModifica302, so both methods call
        ' the same stored procedure and differ only after it returns.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoContrattoCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        ' Declaring the flag after the connection changes nothing: it still starts False and is
        ' set only by a failed Open.
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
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
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDContratto
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
                    ' The parameter list is identical to the 302 create call, including the
                    ' varchar name and the Image content.
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink
                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Worked case: @Ritorno 1 clears ErroreFunzione through the sign test
                        ' below, and the text then comes from the shared function rather than from
                        ' a resource chosen in this method.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' -1 and -2 keep the procedure's own text. Every other code, success
                        ' included, is cast to CodiciErrore30 and described by the shared
                        ' function.
                        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                            ' CType turns any integer into a CodiciErrore30 value, including one
                            ' with no named member, so an unknown code reaches the shared function
                            ' unchanged and the resulting text is decided there. The procedure
                            ' name is passed along with the code.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ' The 303 methods report a failed Open exactly as the 302 ones do, and no code is
            ' passed to the shared function on this path.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Same call as SPDocumentoContrattoElimina302, with the message built by the shared function
    ''' instead of a local Select Case.
    ''' </summary>
    Friend Sub SPDocumentoContrattoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal SIDDocumento As Guid)
        ' Calls the same delete procedure as SPDocumentoContrattoElimina302, resolved through the
        ' same object code.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoContrattoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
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
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDContratto
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' As in every method here, the client-side failure code is 1001, and the
                        ' exception text replaces any message.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Positive codes count as success here as in 302, so 1, or any other
                        ' positive value, clears ErroreFunzione before the shared function
                        ' supplies the text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Unlike the 302 delete, -2 keeps the procedure's text here too.
                        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                            ' The 302 tables give -7 different texts for the create and delete
                            ' procedures. Here both methods pass the same enum value, and the
                            ' procedure name is the only input that tells them apart.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ' No message is built on this path, so a failed Open leaves the exception text as it
            ' is instead of passing a code to the shared function.
            ErroreFunzione = True
        End If
    End Sub

#End Region


End Class

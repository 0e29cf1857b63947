' Calls SQL Server stored procedures that attach work info to a call or remove it, each wrapper
' taking the organization, year, call number and date, plus a support group, operators, type and
' text for the first one. Every method goes through the same steps: it opens a connection built by
' StringaConnessione, looks in Sysobjects for the procedure whose name Schema supplies, builds a
' StoredProcedure command with two output parameters followed by the inputs, executes it, and
' turns the @Ritorno code into an outcome. Nothing is returned; the outcome lands in the shared
' fields ErroreFunzione, NumeroErrore and StringaErrore. The 302 methods translate codes with a
' local Select Case on resource strings, while the 303 methods defer to
' FunzioniComuni30.StringaDescrizioneErrore30. The #If guards decide what compiles: with Versione
' at 381 or below all four methods exist, and at 382 only the two 302 methods remain.
Imports System.Data.SqlClient

Partial Public Class SP30
    ''' <summary>
    ''' Schema maps each CodiceOggetto30 code to a database object; each method reads NomeOggetto
    ''' from it to get the one procedure name used for the existence check, the command text and the
    ''' error messages.
    ''' </summary>
    Private Schema As New Schema30
    ''' <summary>
    ''' ErroreFunzione, NumeroErrore and StringaErrore hold the outcome of the last call and are the
    ''' only results these methods produce; each call resets or overwrites them, so a caller must
    ''' read them right after the call it cares about.
    ''' </summary>
    Private ErroreFunzione As Boolean
    Private NumeroErrore As Integer
    Private StringaErrore As String
    ''' <summary>
    ''' ParametroSQL, TipoParametroSQL and NomeParametroSQL are scratch slots reassigned for every
    ''' parameter added, so after a call they only reflect the last parameter built.
    ''' </summary>
    Private ParametroSQL As SqlParameter
    Private TipoParametroSQL As SqlDbType
    Private NomeParametroSQL As String
    ''' <summary>
    ''' Holds the reader from the Sysobjects check; it must be closed before the stored procedure
    ''' runs on the same connection, because SqlClient by default allows a single open reader per
    ''' connection.
    ''' </summary>
    Private TabellaSQL As SqlDataReader
    Private NomeComando As String
    Private StringaSQL As String

    ' Procedure generate automaticamente

#Region " Procedure Generate Automaticamente"

#If Versione <= 381 Then
    ''' <summary>
    ''' Meta-oggetto: Stored Procedure
    ''' </summary>
    Friend Sub SPWorkInfoAggiungiOModificaInChiamataPropria303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Int16, ByVal Numero As Integer, ByVal Data As Date, ByVal GruppoSupporto As Guid, ByVal OperatoreCreazioneWorkInfo As Guid, ByVal TipoWorkInfo As Guid, ByVal TestoWorkInfo As String)
        Dim Connessione As SqlConnection
        Dim Errore As Boolean
        Dim Comando As SqlCommand
        ' Taking the name from the schema means the existence query, the stored procedure command
        ' and the error lookup all use the same text.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoAggiungiOModificaInChiamataPropria).NomeOggetto
        ' The outcome is reset first; if the connection then fails to open, NumeroErrore stays 0
        ' and only ErroreFunzione and StringaErrore describe the failure.
        ErroreFunzione = False
        NumeroErrore = 0
        ' Apertura connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        ' An open failure goes into the local Errore, not ErroreFunzione, and the outer Else turns
        ' it into ErroreFunzione = True, so no later step uses a connection that never opened.
        Try
            Connessione.Open()
            Errore = False
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then
            ' Controllo Versione (se la procedura non è supportata per la versione)
            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves "[dbo].[name]" to the object's id, or to NULL when no such object
            ' exists, in which case the query returns no rows; the name travels as a parameter,
            ' with only the brackets added in code.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' A failing query sets ErroreFunzione, which skips command creation and execution
                ' but still reaches Connessione.Close.
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' No rows means this database lacks the procedure; that is reported with a
                    ' resource message instead of letting the call fail with a server error, and
                    ' NumeroErrore stays 0.
                    If Not .HasRows Then
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore = ""
                        ErroreFunzione = False
                    End If
                    ' Closing here frees the connection for the stored procedure command created
                    ' next.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    ' Comando is rebound from the query to a command whose text is the bare
                    ' procedure name, which only works together with CommandType.StoredProcedure.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
            End If
            If Not ErroreFunzione Then
                ' The two output parameters come first; @Ritorno starts at 0 and carries the
                ' procedure's result code back.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' A variable-length output parameter needs an explicit Size; 4000 is the largest
                ' non-MAX NVarChar length, so longer text from the procedure is cut to that.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Parameters(NomeParametroSQL) is the object just added as ParametroSQL, so its
                ' value is set here by name lookup.
                Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Anno is an Int16 so it fits the SmallInt parameter unchanged.
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Numero
                NomeParametroSQL = "@DataCreazione"
                TipoParametroSQL = SqlDbType.DateTime
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Data
                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto
                NomeParametroSQL = "@SIDOperatoreCreazioneWorkInfo"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = OperatoreCreazioneWorkInfo
                NomeParametroSQL = "@SIDTipoWorkInfo"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = TipoWorkInfo
                NomeParametroSQL = "@TestoWorkInfo"
                ' Unlike the NVarChar error text, the work info text goes as non-Unicode VarChar
                ' with no Size set, so SqlClient derives the length from the string passed.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = TestoWorkInfo
                Try
                    ' An exception records NumeroErrore = 1001 and its message, and the output
                    ' parameters are then not read.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' Read only after execution; the output value is converted implicitly from
                    ' Object to Integer.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    ' Converting DBNull to String throws, so a NULL @StringaErrore is caught here
                    ' and replaced by an empty string.
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Only a positive code counts as success: 1 gives ErroreFunzione = False,
                    ' while 0 or any negative code gives True.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For -1 and -2 the procedure's own text is kept; every other code, success
                    ' included, is replaced by the text StringaDescrizioneErrore30 builds from the
                    ' procedure name and code, e.g. code -5 discards whatever @StringaErrore held.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
            ' Reached on every path once the connection opened, including a missing procedure or a
            ' failed execution.
            Connessione.Close()
        Else
            ' The connection never opened; StringaErrore already holds the exception message from
            ' Open.
            ErroreFunzione = True
        End If
    End Sub
#End If

#If Versione <= 382 Then
    ''' <summary>
    ''' Meta-oggetto: Stored Procedure
    ''' </summary>
    Friend Sub SPWorkInfoEliminaDaChiamata302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Int16, ByVal Numero As Integer, ByVal Data As Date)
        Dim Connessione As SqlConnection
        Dim Errore As Boolean
        Dim Comando As SqlCommand
        ' Same steps as the method above, with only organization, year, call number and creation
        ' date as inputs; what differs is how the result code becomes text.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoEliminaDaChiamata).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Apertura connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        ' As above, an open failure skips every database step and ends in the outer Else.
        Try
            Connessione.Open()
            Errore = False
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then
            ' Controllo Versione (se la procedura non è supportata per la versione)
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The existence check uses the same schema name as the command, so a rename in Schema
            ' moves both together.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If Not .HasRows Then
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore = ""
                        ErroreFunzione = False
                    End If
                    ' Must close before the stored procedure command is executed on this
                    ' connection.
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
            End If
            If Not ErroreFunzione Then
                ' Output parameters are added first, exactly as in the other methods, so the
                ' procedure receives @Ritorno and @StringaErrore alongside its inputs.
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
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Numero
                NomeParametroSQL = "@DataCreazione"
                TipoParametroSQL = SqlDbType.DateTime
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The creation date is the last input; no text or operator values are sent by this
                ' variant.
                Comando.Parameters(NomeParametroSQL).Value = Data
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 is set only here in code, so it never reaches the Select Case below.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' The code read here drives both the success flag and the message selection
                    ' that follows.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Same rule as elsewhere: 1 means success, 0 and negatives mean failure.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes are translated here with resource strings rather than the shared
                    ' description function; -1 has an empty case, so the text the procedure put in
                    ' @StringaErrore survives.
                    Select Case NumeroErrore
                        Case Is = -1
                        ' 1 is the only listed success code; its resource message replaces
                        ' anything the procedure returned.
                        Case Is = 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        ' Each code from -3 to -10 gets a fixed resource message, whatever the
                        ' procedure wrote.
                        Case Is = -10
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_è_diverso_dall_operatore_corrente
                        Case Is = -9
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_corrente
                        Case Is = -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case Is = -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
                        Case Is = -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case Is = -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case Is = -4
                            StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case Is = -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Anything unlisted ends here, including -2, 0 and positives other than 1;
                        ' e.g. code 2 leaves ErroreFunzione False yet sets the unspecified-error
                        ' text followed by the procedure name and "[2]".
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
            ' Closes the connection on every path that opened it.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
#End If

#If Versione <= 381 Then
    ''' <summary>
    ''' Meta-oggetto: Stored Procedure
    ''' </summary>
    Friend Sub SPWorkInfoEliminaDaChiamata303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Int16, ByVal Numero As Integer, ByVal Data As Date)
        Dim Connessione As SqlConnection
        Dim Errore As Boolean
        Dim Comando As SqlCommand
        ' Uses the same schema code as the 302 variant; this one compiles only while Versione is
        ' 381 or below, so at those versions both exist and the caller decides which is used.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoEliminaDaChiamata).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Apertura connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        ' Same open-and-fall-through pattern: a failure ends in the outer Else with NumeroErrore
        ' still 0.
        Try
            Connessione.Open()
            Errore = False
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then
            ' Controllo Versione (se la procedura non è supportata per la versione)
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Only the brackets around the name come from code; the name itself is a parameter
            ' value.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If Not .HasRows Then
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore = ""
                        ErroreFunzione = False
                    End If
                    ' Freed before the stored procedure command takes the connection.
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
            End If
            If Not ErroreFunzione Then
                ' Parameter set matches the 302 variant exactly, so both call the procedure the
                ' same way.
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
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Numero
                NomeParametroSQL = "@DataCreazione"
                TipoParametroSQL = SqlDbType.DateTime
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Data
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Same 1001 convention for an execution exception.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        ' A NULL output text falls back to an empty string through the catch
                        ' below.
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' Success again means a positive code only.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Unlike the 302 variant, code 1 and every code other than -1 and -2 get their
                    ' text from StringaDescrizioneErrore30, so for the same code the two variants
                    ' can report different messages.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
            ' Reached after any outcome once the connection opened.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
#End If

#If Versione <= 382 Then
    ''' <summary>
    ''' Meta-oggetto: Stored Procedure
    ''' </summary>
    Friend Sub SPWorkInfoEliminaDaChiamataPropria302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Int16, ByVal Numero As Integer, ByVal Data As Date)
        Dim Connessione As SqlConnection
        Dim Errore As Boolean
        Dim Comando As SqlCommand
        ' Differs from the 302 delete variant only in the schema code, so it targets another
        ' stored procedure with the same parameters and the same code table.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoEliminaDaChiamataPropria).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Apertura connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        ' Failure to open leaves StringaErrore set and is flagged by the outer Else.
        Try
            Connessione.Open()
            Errore = False
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then
            ' Controllo Versione (se la procedura non è supportata per la versione)
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The check runs against the procedure for this schema code, not the one used by the
            ' methods above.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If Not .HasRows Then
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore = ""
                        ErroreFunzione = False
                    End If
                    ' Closed before the stored procedure command reuses the connection.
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
            End If
            If Not ErroreFunzione Then
                ' Same two output parameters precede the same four inputs as the other delete
                ' variants.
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
                NomeParametroSQL = "@AnnoRiferimento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Anno
                NomeParametroSQL = "@NumeroChiamata"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Numero
                NomeParametroSQL = "@DataCreazione"
                TipoParametroSQL = SqlDbType.DateTime
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Data
                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Execution exceptions again record 1001 and skip reading the outputs.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        ' A NULL output text is turned into an empty string by the catch.
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try
                    ' 1 and other positives clear ErroreFunzione; 0 and negatives set it.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' This table matches the one in the 302 delete variant line for line; a change
                    ' to the procedure's codes needs both updated together.
                    Select Case NumeroErrore
                        Case Is = -1
                        ' Code 1 overwrites the procedure's text with the resource success
                        ' message.
                        Case Is = 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case Is = -10
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_è_diverso_dall_operatore_corrente
                        Case Is = -9
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_corrente
                        Case Is = -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case Is = -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
                        Case Is = -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case Is = -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case Is = -4
                            StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                        Case Is = -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Any unlisted code, such as -2 or 0, gets the unspecified-error text with
                        ' the procedure name and the code in brackets.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
            ' Closes the connection whenever it was opened, whatever the outcome above.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
#End If

#End Region

End Class

' Five Friend methods of the partial class SP30 each call one stored procedure on the given server
' and database. Each one opens a connection, checks sysobjects to confirm the procedure exists in
' dbo, builds a stored procedure command with an int output code @Ritorno, runs it, and turns the
' code into a message. Nothing is returned. The outcome is left in the class members
' ErroreFunzione, NumeroErrore and StringaErrore for the caller to read before the next call
' overwrites them. The 300 methods map codes with a local Select Case of resource strings. The 303
' methods also read an @StringaErrore output and pass most codes to
' FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlTypes
Imports System.Security.Cryptography
Imports Microsoft.SqlServer.Server

Partial Public Class SP30

    Friend Sub SPReplicaOrganizzazioneCambiaStatus300(Server As String, DataBase As String, Organizzazione As Guid)
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        ' Errore is local and starts False. It records only a failed Open and is kept apart from
        ' the shared ErroreFunzione that gates every later step.
        Dim Errore As Boolean

        ' NomeComando is a class member. It is set first because the existence check, the command
        ' text and the Case Else message all use this same name.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaStatus).NomeOggetto
        ' ErroreFunzione is reset here, but a failed Open sets only the local Errore. The Else
        ' branch at the end turns that into ErroreFunzione = True.
        ErroreFunzione = False
        ' NumeroErrore stays 0 when the method stops before execution (open, lookup or missing
        ' procedure). An exception from the call sets it to 1001, and a completed call sets it to
        ' the procedure's code.
        NumeroErrore = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' When Open fails, StringaErrore takes the exception text, and the If Errore = False
            ' test below skips every database step, including Close.
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        ' Everything from the existence check to the final Close runs only on a connection that
        ' opened.
        If Errore = False Then
            ' object_id returns NULL for a missing object, so the query yields no rows instead of
            ' failing. An older database without this procedure is reported as a message, not an
            ' exception.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is bracketed and schema-qualified so that object_id resolves it in dbo even
            ' if it contains characters that need quoting.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                ' When ExecuteReader fails, ErroreFunzione is set here, the With block and the
                ' call are skipped, and execution goes straight to Close.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only HasRows is tested and no column is read. Any sysobjects row with the
                    ' matching id passes, whatever the object's type.
                    If .HasRows = True Then
                        ' This clears any message left in the field by a previous call.
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure leaves NumeroErrore at 0, so the caller can tell it
                        ' apart from an execution failure (1001) or a returned code.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this connection.
                    ' Without MARS, SqlClient allows only one open reader per connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ' ComandoSQL is replaced, and the lookup command is not reused. With
                    ' CommandType.StoredProcedure the bare name is sent as a procedure call, not
                    ' parsed as a SQL batch.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                ' Each stage tests ErroreFunzione before it runs, so the first failure's
                ' StringaErrore is the one left for the caller.
                If ErroreFunzione = False Then
                    ' The output parameters are added before the input ones. SqlClient binds
                    ' stored procedure parameters by name, so the names must match the procedure
                    ' exactly.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is an output parameter, not a ParameterDirection.ReturnValue, so
                    ' the code must come from the procedure assigning @Ritorno, not from a RETURN
                    ' statement.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An NVarChar output parameter needs an explicit Size, or SqlClient rejects it
                    ' at execution. 4000 is the largest non-MAX nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Parameters(NomeParametroSQL) finds the parameter just added by name, so it
                    ' is the same object that ParametroSQL refers to.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    Try
                        ' Output parameter values can be read only after this call has completed.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception from the procedure call itself, as distinct from
                        ' a code returned by the procedure.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    ' Outputs are read only when the call did not throw. After an exception,
                    ' NumeroErrore stays 1001 and StringaErrore keeps the exception text.
                    If ErroreFunzione = False Then
                        ' This relies on the procedure always assigning @Ritorno. CInt of a DBNull
                        ' value throws, and nothing here catches it.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            ' If the procedure leaves @StringaErrore NULL, CStr throws and the
                            ' message becomes empty.
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Only positive codes count as success. Zero is treated as an error along
                        ' with the negative codes.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For example, a return of -4 sets ErroreFunzione True and StringaErrore
                        ' to the Organizzazione_non_presente text. A return of 2 leaves
                        ' ErroreFunzione False but, being unlisted, takes Case Else. A return of 0
                        ' gives ErroreFunzione True and also takes Case Else.
                        Select Case NumeroErrore
                            ' For -1 the text returned by the procedure in @StringaErrore is kept
                            ' as the message. Every other code replaces it.
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            ' Unknown codes keep the number visible. For example, a return of -9
                            ' gives the Errore_non_specificato text followed by " (<procedure
                            ' name> [-9])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Close runs only on the path where Open succeeded. An exception that escapes a later
            ' step skips it.
            ConnessioneSQL.Close()
        Else
            ' This branch is reached only when Open failed. StringaErrore already holds the
            ' exception message and NumeroErrore is still 0.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' This does the same work as SPReplicaOrganizzazioneCambiaStatus300, but messages come from
    ''' FunzioniComuni30.StringaDescrizioneErrore30 instead of a local Select Case.
    ''' </summary>
    Friend Sub SPReplicaOrganizzazioneCambiaStatus303(Server As String, DataBase As String, Organizzazione As Guid)
        ' The steps up to ExecuteNonQuery match SPReplicaOrganizzazioneCambiaStatus300. Only the
        ' way the returned code becomes a message differs.
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Errore As Boolean

        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPReplicaOrganizzazioneCambiaStatus).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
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

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' NumeroErrore is read before @StringaErrore because the success test and
                        ' the choice of description below both depend on it.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' For example, a return of -2 sets ErroreFunzione True and keeps the
                        ' procedure's own text. A return of 1 sets ErroreFunzione False and
                        ' replaces the text with StringaDescrizioneErrore30(NomeComando, 1). A
                        ' return of -4 sets ErroreFunzione True and is also described by that
                        ' function.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For -1 and -2 the procedure's own @StringaErrore text is kept. Every
                        ' other code, including positive ones, gets the shared description.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' CType accepts any integer, including values with no named member in
                            ' CodiciErrore30. StringaDescrizioneErrore30 therefore receives
                            ' whatever code the procedure returned.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If

            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    Friend Sub SPOrganizzazioneModificaAnnoRiferimentoManuale300(Server As String, DataBase As String, Organizzazione As Guid, NuovoAnno As Integer)
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Errore As Boolean

        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModificaAnnoRiferimentoManuale).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    ' The parameter set must match the procedure's declaration. SQL Server rejects
                    ' a call that passes a parameter the procedure does not declare.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NuovoAnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' NuovoAnno is an Integer but is sent as SmallInt. A value outside
                    ' -32768..32767 fails at ExecuteNonQuery and is reported as 1001.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NuovoAnno

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' NumeroErrore is the only value read back. The success flag and the
                        ' message both follow from it.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        ' For example, -6 gives ErroreFunzione True and the text saying the
                        ' organisation is not locked. The -4 text here is
                        ' L_organizzazione_non_esiste, a different resource from the
                        ' Organizzazione_non_presente used by
                        ' SPReplicaOrganizzazioneCambiaStatus300.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' -7 and -6 are specific to this procedure. Any code not listed, including
                        ' 0, falls to Case Else.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_configurata_per_cambiare_l_anno_di_riferimento_automaticamente
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_è_bloccata
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ConnessioneSQL.Close()
        Else
            ' When Open fails, NumeroErrore stays 0 and StringaErrore holds the connection
            ' exception text.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Calls the same procedure as SPOrganizzazioneModificaAnnoRiferimentoManuale300, but the
    ''' message rule differs. The procedure's text is kept only for -1 and -2. Any other code, -6
    ''' and -7 included, is described by StringaDescrizioneErrore30, not by resource strings chosen
    ''' here.
    ''' </summary>
    Friend Sub SPOrganizzazioneModificaAnnoRiferimentoManuale303(Server As String, DataBase As String, Organizzazione As Guid, NuovoAnno As Integer)
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Errore As Boolean

        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModificaAnnoRiferimentoManuale).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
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

                    ' This variant declares @StringaErrore where
                    ' SPOrganizzazioneModificaAnnoRiferimentoManuale300 does not. The procedure it
                    ' calls must therefore declare that parameter.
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

                    NomeParametroSQL = "@NuovoAnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NuovoAnno

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' This runs only after a call that did not throw, so NumeroErrore here is
                        ' always the procedure's code and never 1001.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' For example, a return of -7 sets ErroreFunzione True and StringaErrore
                        ' to StringaDescrizioneErrore30(NomeComando, -7). A return of -1 keeps
                        ' whatever text the procedure wrote to @StringaErrore, or an empty string
                        ' if the value was NULL.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The rule matches the one in SPReplicaOrganizzazioneCambiaStatus303:
                        ' server text is kept for -1 and -2, and every other code is described by
                        ' StringaDescrizioneErrore30.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If

            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Switches the automatic yearly change of the reference year on or off for one organisation.
    ''' Errors are reported as in SPOrganizzazioneModificaAnnoRiferimentoManuale300.
    ''' </summary>
    Friend Sub SPOrganizzazioneModificaAutomatismoAnnoRiferimento300(Server As String, DataBase As String, Organizzazione As Guid, ModificaAnnoRiferimentoAutomaticamente As Boolean)
        ' The connection, lookup and error handling follow the same order as the other methods
        ' here. Only the procedure code and the bit parameter differ.
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Errore As Boolean

        ' The name comes from CodiceOggetto30.SPOrganizzazioneModificaAutomatismoAnnoRiferimento,
        ' so the existence check below tests that procedure and not the manual-year one.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModificaAutomatismoAnnoRiferimento).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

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
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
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

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The procedure must declare a parameter with exactly this name. With a
                    ' different name the call fails, and the failure is reported as NumeroErrore
                    ' 1001 with the exception text.
                    NomeParametroSQL = "@ModificaAnnoRiferimentoAutomaticamente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Boolean is sent as a bit, so True becomes 1 and False becomes 0.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ModificaAnnoRiferimentoAutomaticamente

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' No @StringaErrore is declared here, so StringaErrore is always replaced
                        ' by one of the texts below.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        ' For example, a return of 1 gives ErroreFunzione False and
                        ' Configurazione_modificata_correttamente. A return of -5 gives
                        ' ErroreFunzione True and the read-only organisation text. A return of 0
                        ' gives ErroreFunzione True and the unspecified error text with [0].
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' -7 is not handled here as it is for the manual-year procedure. If this
                        ' procedure returned -7, it would show as an unspecified error with its
                        ' number.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_è_bloccata
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ConnessioneSQL.Close()
        Else
            ' As in the other methods, a failed Open leaves NumeroErrore at 0 and the connection
            ' exception text in StringaErrore.
            ErroreFunzione = True
        End If
    End Sub

End Class

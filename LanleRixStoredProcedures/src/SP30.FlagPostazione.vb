' Calls SQL Server stored procedures that take an organization Guid and a flag Guid, and for two
' of them also a description. Every method follows the same pipeline. It resolves the procedure
' name from Schema by a CodiceOggetto30 code and opens its own connection. It then checks
' sysobjects for a dbo object of that name and calls the procedure with two output parameters,
' @Ritorno and @StringaErrore, plus its inputs. Nothing is returned: results land in the
' class-level fields ErroreFunzione, NumeroErrore and StringaErrore, which each call overwrites,
' so callers must read them right after the call.
Imports System.Data.SqlClient

Partial Public Class SP30


    Friend Sub SPFlag1PostazioneElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)


        ' NomeComando must be set first: the sysobjects lookup, the SqlCommand and
        ' StringaDescrizioneErrore30 all read it.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1PostazioneElimina).NomeOggetto

        ' Resets the outcome so a previous call's failure does not carry into this one;
        ' StringaErrore is left as it is until a later step writes it.
        ErroreFunzione = False
        NumeroErrore = 0

        ' Each call builds a fresh connection from Server and DataBase through StringaConnessione
        ' and closes it before returning.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        Try
            ' A failed Open only records the exception message. ErroreConnessione then routes to
            ' the final Else, which sets ErroreFunzione and leaves NumeroErrore at 0.
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            ' object_id gives NULL when no object has that name, so "id = NULL" matches nothing
            ' and the query returns a row only when the procedure exists. Example: NomeComando P
            ' is looked up as [dbo].[P].
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"


            Try
                ' TabellaSQL is a class-level reader. If ExecuteReader throws, it is not assigned
                ' here, and the With block below is skipped through ErroreFunzione.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL
                    ' Only existence matters, so HasRows is enough; the columns of the sysobjects
                    ' row are never read.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure ends here with this resource text and NumeroErrore
                        ' still 0; the procedure is never called.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this same
                    ' connection, because a connection normally allows only one open reader at a
                    ' time.
                    .Close()
                End With

            End If


            If ErroreFunzione = False Then

                Try
                    ' The ComandoSQL variable is reused. Naming the procedure with
                    ' CommandType.StoredProcedure makes the parameters below bind by name, so each
                    ' name must match the procedure's declaration.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno and @StringaErrore are output parameters that the procedure fills;
                    ' the initial 0 and empty string are only what is sent in.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output string needs an explicit Size to be read back in full; 4000 is the
                    ' largest fixed NVarChar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The value is set through the collection by name; this reaches the same
                    ' parameter object that ParametroSQL holds.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ' Any exception from the call becomes NumeroErrore 1001 with the
                        ' exception's message, and the output parameters are then not read.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' The Int output is assigned directly to NumeroErrore, replacing the 0 set
                        ' at the start.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        ' If reading or converting the @StringaErrore value fails, the message
                        ' falls back to empty rather than aborting.
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' Only a positive code counts as success; 0 is treated like a negative
                        ' code. Example: @Ritorno = 1 leaves ErroreFunzione False, while 0 or -8
                        ' sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The procedure's own @StringaErrore text survives only for -1 and -2.
                        ' Every other code, success codes included, is replaced by
                        ' StringaDescrizioneErrore30's text for this procedure and code. Example:
                        ' -5 yields the helper's message for (NomeComando, -5).
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' Reached after the existence check, the call and the mapping on the handled paths,
            ' whether they succeeded or failed.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: StringaErrore already holds the Open exception message, and
            ' NumeroErrore stays 0.
            ErroreFunzione = True

        End If


    End Sub

    ''' <summary>
    ''' Same pipeline as SPFlag1PostazioneElimina303, but it calls the procedure registered under
    ''' SPFlag2PostazioneCreaOModifica and also passes Descrizione.
    ''' </summary>
    Friend Sub SPFlag2PostazioneCreaOModifica(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid, ByVal Descrizione As String)


        ' The CodiceOggetto30 code picks the procedure; this is the only place it is named for
        ' this method.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2PostazioneCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection is per call, so nothing from a previous call's connection or reader is
        ' reused.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            ' This is the same existence check as in the other methods; a missing procedure stops
            ' the method before any parameters are built.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"


            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL
                    ' A row means the dbo object exists; nothing here checks that it is a
                    ' procedure or what parameters it takes.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed here, before the stored procedure command executes on
                    ' the same connection.
                    .Close()
                End With

            End If


            If ErroreFunzione = False Then

                Try
                    ' Creating the command rarely fails, but any exception is recorded the same
                    ' way as the other steps and skips the rest.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    ' The output parameters come first; their order does not matter because
                    ' binding is by name.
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

                    ' The flag Guid is sent under the Flag2 name; the procedure must declare
                    ' @SIDFlag2Postazione.
                    NomeParametroSQL = "@SIDFlag2Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    ' VarChar has no Size set, so the provider takes the length from the string
                    ' passed. A Nothing Descrizione is assigned as is, not converted to DBNull.
                    NomeParametroSQL = "@DescrizioneFlag2Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione


                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 marks a client-side exception, which is separate from the codes the
                        ' procedure returns through @Ritorno.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' A zero or negative return code sets ErroreFunzione even though the call
                        ' itself raised no exception.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' As in the other methods, only -1 and -2 keep the procedure's text; all
                        ' other codes take StringaDescrizioneErrore30's message.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' The connection is released here on the handled paths once it has opened.
            ConnessioneSQL.Close()

        Else

            ' NumeroErrore stays 0 on a connection failure, so callers tell the two kinds of
            ' failure apart by ErroreFunzione and the message, not by the code.
            ErroreFunzione = True

        End If


    End Sub

    ''' <summary>
    ''' Calls the same procedure with the same inputs as SPFlag2PostazioneElimina303, since both
    ''' resolve SPFlag2PostazioneElimina. The difference is how return codes become messages: a
    ''' local Select Case with resource texts here, instead of StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPFlag2PostazioneElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)


        ' Declared before NomeComando here, which has no effect: it starts False and only a failed
        ' Open sets it.
        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2PostazioneElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection is created only after the outcome fields are reset, the same order as in
        ' the other methods.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is passed as a parameter, with the dbo schema and brackets added around
            ' NomeComando.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"


            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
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
                    ' The reader is closed whether or not a row was found, so the connection is
                    ' free for the next command.
                    .Close()
                End With

            End If


            If ErroreFunzione = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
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

                    NomeParametroSQL = "@SIDFlag2Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The same @SIDFlag2Postazione name is used as in the create-or-modify call,
                    ' so both procedures take the flag Guid under one name.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' After an exception, the Select Case below is skipped, so StringaErrore
                        ' keeps the exception message and NumeroErrore stays 1001.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' Success is decided before the message mapping, so the Select Case only
                        ' changes StringaErrore, never ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If


                        ' The codes are mapped by explicit cases rather than by a shared helper.
                        Select Case NumeroErrore

                            ' An empty case: -1 keeps whatever text the procedure wrote to
                            ' @StringaErrore, and ErroreFunzione is still True because -1 is not
                            ' positive.
                            Case -1
                            ' 1 is the only positive code with its own message; the positive codes
                            ' 1 and 2 both leave ErroreFunzione False.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Every unlisted code lands here, including -2, 0 and positive codes
                            ' other than 1. Example: procedure P returning -2 gives the
                            ' Errore_non_specificato text followed by " (P [-2])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' The connection closes here on the handled paths, after the message has been mapped.
            ConnessioneSQL.Close()

        Else

            ' A failed Open only recorded the message, so this line is what marks the call as
            ' failed.
            ErroreFunzione = True

        End If


    End Sub

    ''' <summary>
    ''' Same procedure and inputs as SPFlag2PostazioneElimina300, but messages come from
    ''' StringaDescrizioneErrore30 as in SPFlag1PostazioneElimina303. The two can give different
    ''' StringaErrore text for every code except -1.
    ''' </summary>
    Friend Sub SPFlag2PostazioneElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)


        ' Uses the same CodiceOggetto30 entry as SPFlag2PostazioneElimina300, so both methods call
        ' one procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2PostazioneElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The same check as in the other methods; only the name resolved from
            ' SPFlag2PostazioneElimina differs.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"


            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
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
                    ' The reader must close before the stored procedure command runs on this
                    ' connection.
                    .Close()
                End With

            End If


            If ErroreFunzione = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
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

                    NomeParametroSQL = "@SIDFlag2Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' These are the only inputs; this procedure takes no description.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' A code of 1001 cannot come from here, because that path is skipped after
                        ' an exception.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Unlike SPFlag2PostazioneElimina300, -2 keeps the procedure's own text
                        ' here instead of a generic message.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' The connection closes here on the handled paths, whatever the outcome of the call.
            ConnessioneSQL.Close()

        Else

            ErroreFunzione = True

        End If


    End Sub

    Friend Sub SPFlag3PostazioneCreaOModifica(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid, ByVal Descrizione As String)


        ' The Flag3 code picks the procedure; a wrong code would point the existence check and the
        ' call at a different procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3PostazioneCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' If no dbo object has this name, the method stops with the resource message and never
            ' binds Descrizione.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"


            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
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
                    ' The reader is closed before the stored procedure command executes on the
                    ' same connection.
                    .Close()
                End With

            End If


            If ErroreFunzione = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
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

                    ' Binding is by name, so this must match the Flag3 procedure's parameter name
                    ' exactly, unlike the Flag2 names above.
                    NomeParametroSQL = "@SIDFlag3Postazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    NomeParametroSQL = "@DescrizioneFlag3Postazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' As with Flag2, the VarChar length comes from the value, and Nothing is
                    ' assigned as is, not converted to DBNull.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' The exception message replaces any earlier text, and NumeroErrore 1001
                        ' sets it apart from procedure codes.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' The success rule is the same as in the other methods: only a positive
                        ' @Ritorno clears ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' For Flag3, StringaDescrizioneErrore30 receives this procedure's
                            ' name, so its text can differ per procedure for the same code.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' The connection closes here on the handled paths, before the method returns.
            ConnessioneSQL.Close()

        Else

            ' The Open exception message is already in StringaErrore; this line marks the call as
            ' failed.
            ErroreFunzione = True

        End If


    End Sub

End Class

' Runs five administrative stored procedures for an organisation on SQL Server: setting its
' reference year by hand, switching automatic year change on or off, blocking it, removing the
' block, and lifting a suspension. Every method follows the same sequence on one connection. It
' opens the connection, confirms through Sysobjects that the procedure named by Schema exists in
' dbo, closes that reader, then calls the procedure with @Ritorno as an InputOutput SmallInt,
' @SIDOrganizzazione and, where the method has one, a further argument. No method returns a value;
' each resets ErroreFunzione and NumeroErrore at the start and leaves its outcome there and in
' StringaErrore, so those must be read after one call and before the next. A positive @Ritorno is
' success and anything else is failure, and each method turns the code into a resource message
' through its own table.
Imports System.Data.SqlClient

Partial Public Class SP25

#Region " Dichiarazioni "

#End Region

    ''' <summary>
    ''' Sets an organisation's reference year by hand through a stored procedure. Beyond the shared
    ''' codes, -7 maps to the message that the organisation is set to change its year automatically,
    ''' and -6 to the message that it is not blocked.
    ''' </summary>
    Friend Sub ModificaAnnoRiferimentoManuale(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal NuovoAnno As Integer)

        ' Local flag that is True only when Open throws; it alone decides whether the check and
        ' the procedure call run at all.
        Dim ErroreConnessione As Boolean

        ' NomeComando is looked up once and used three ways: as the parameter of the existence
        ' check, as the text of the stored procedure command, and as the name shown in
        ' unspecified-error messages.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneModificaAnnoRiferimentoManuale).NomeOggetto

        ' StringaErrore is not cleared here because every path below assigns it.
        ErroreFunzione = False
        ' Resetting NumeroErrore stops a code from an earlier call from surviving into a failure
        ' path that never sets it, such as a failed Open or an absent procedure.
        NumeroErrore = 0

        ' The server is first contacted by Open below, so connection problems surface there.
        Dim myConnectionSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' If this throws, the exception text is kept and control drops to the final assignment
            ' at the end of the method.
            myConnectionSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then

            ' Sysobjects is only probed for existence here: the columns are never read, and any
            ' returned row counts as the procedure being present.
            StringaSQL = "Select * from Sysobjects"
            ' QUOTENAME turns the name into one bracketed identifier in the dbo schema, so dots or
            ' brackets inside it cannot point at another schema. A name longer than 128 characters
            ' makes QUOTENAME return NULL. That gives no rows, so the caller sees the "not
            ' available for this version" message.
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            Dim myCommand As New SqlCommand(StringaSQL, myConnectionSQL)
            ' The name is passed as a parameter that AddWithValue types as NVarChar from the
            ' String, so it is never spliced into the SQL text.
            myCommand.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                ' The reader stays open until the Close below. If ExecuteReader throws,
                ' ErroreFunzione keeps the With block from touching TabellaSQL.
                TabellaSQL = myCommand.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    ' A missing procedure is reported as not available for this version, with
                    ' NumeroErrore left at 0, and nothing is executed.
                    If .HasRows Then
                        ' Blanking StringaErrore here means a later exception text or a code
                        ' message replaces nothing stale from the connection step.
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the stored procedure runs on this same
                    ' connection. Unless the connection string enables multiple active result
                    ' sets, a second command on a connection with an open reader throws.
                    .Close()

                End With

            End If

            ' At this point ErroreFunzione is False only when the reader ran and returned at least
            ' one row.
            If Not ErroreFunzione Then

                Try
                    ' The command is rebuilt with the name just checked and run as a stored
                    ' procedure on the connection that is still open.
                    myCommand = New SqlCommand(NomeComando, myConnectionSQL)
                    ' With CommandType.StoredProcedure the text is taken as a procedure name and
                    ' the parameters are sent by name, so their order in the collection does not
                    ' matter.
                    myCommand.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    ' The parameter is reached again by name below. SmallInt limits what the
                    ' procedure can report to codes between -32768 and 32767.
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    myCommand.Parameters(NomeParametroSQL).Value = 0
                    ' @Ritorno is seeded with 0 and read back after the call. If the procedure
                    ' never assigns it, 0 comes back. That counts as a failure and falls to the
                    ' unspecified-error text, e.g. "(name [0])".
                    myCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A Guid maps directly onto UniqueIdentifier, so no conversion step is needed.
                    myCommand.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NuovoAnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' NuovoAnno travels as SmallInt, so only values from -32768 to 32767 fit. A
                    ' larger value fails during ExecuteNonQuery and is reported as 1001.
                    myCommand.Parameters(NomeParametroSQL).Value = NuovoAnno

                    Try
                        ' Only the output parameter matters, so the row count that ExecuteNonQuery
                        ' returns is ignored.
                        myCommand.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised while the procedure was executing,
                        ' including parameter conversion errors. StringaErrore then carries the
                        ' exception text instead of a resource message.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' After ExecuteNonQuery the value written by the procedure is back in the
                        ' parameter, and CInt widens it to Integer; a returned -5 is read as -5.
                        NumeroErrore = CInt(myCommand.Parameters("@Ritorno").Value)

                        ' Only positive codes count as success. Zero and every negative code leave
                        ' ErroreFunzione set.
                        If NumeroErrore > 0 Then
                            ' A value such as 2 also lands here, so it counts as success while the
                            ' Select Case below gives it the unspecified-error text.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Trace: if the procedure sets @Ritorno to -4, NumeroErrore is -4,
                        ' ErroreFunzione is True and StringaErrore gets the "organisation does not
                        ' exist" message. Only 1 has a success message of its own.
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
                                ' Unknown codes keep the procedure name and the raw code for
                                ' diagnosis. For example, code -9 gives the generic text followed
                                ' by "(name [-9])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Close runs after both successful and failed procedure calls, because the exceptions
            ' raised above are caught rather than left to propagate.
            myConnectionSQL.Close()

            ' Leaving here skips the final assignment, so ErroreFunzione keeps the outcome worked
            ' out above.
            Exit Sub

        End If

        ' Reached only when Open failed. NumeroErrore stays 0 and StringaErrore holds the
        ' connection exception text.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Switches automatic change of the reference year on or off. It maps the same codes as the
    ''' manual change except -7, which here falls to the unspecified-error text.
    ''' </summary>
    Friend Sub ModificaAutomatismoAnnoRiferimento(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal ModificaAnnoRiferimentoAutomaticamente As Boolean)

        ' Local flag that becomes True only when Open throws.
        Dim ErroreConnessione As Boolean

        ' Only the object code and the third parameter differ from the manual year change; the
        ' sequence of steps is the same.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneModificaAutomatismoAnnoRiferimento).NomeOggetto

        ErroreFunzione = False
        ' A caller that sees NumeroErrore 0 together with ErroreFunzione True knows the failure
        ' came before the procedure returned a code.
        NumeroErrore = 0

        Dim myConnectionSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' A failure here leaves the check and the procedure call skipped.
            myConnectionSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            ' object_id yields NULL when no such object exists, and id = NULL matches no row, so
            ' an absent procedure gives an empty reader rather than an error.
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            Dim myCommand As New SqlCommand(StringaSQL, myConnectionSQL)
            ' The check command carries its own parameter; it is discarded when myCommand is
            ' replaced below.
            myCommand.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                ' An exception here keeps the existence test from running and leaves the exception
                ' text in StringaErrore.
                TabellaSQL = myCommand.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    ' HasRows reports whether any row came back without advancing the reader.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' If this Close were skipped, ExecuteNonQuery below would throw on the busy
                    ' connection, and the failure would surface as code 1001.
                    .Close()

                End With

            End If

            If Not ErroreFunzione Then

                Try
                    ' Reusing the variable drops the check command; the new command starts with an
                    ' empty parameter collection.
                    myCommand = New SqlCommand(NomeComando, myConnectionSQL)
                    myCommand.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    myCommand.Parameters(NomeParametroSQL).Value = 0
                    ' InputOutput rather than ReturnValue means the procedure must assign @Ritorno
                    ' as an output parameter, because a value given by a RETURN statement is not
                    ' read here.
                    myCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The organisation key is the only value that identifies the row the procedure
                    ' changes.
                    myCommand.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@ModificaAnnoRiferimentoAutomaticamente"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Boolean is sent as Bit, with True as 1 and False as 0.
                    myCommand.Parameters(NomeParametroSQL).Value = ModificaAnnoRiferimentoAutomaticamente

                    Try
                        ' Parameter conversion problems and errors raised inside the procedure
                        ' both surface here as exceptions.
                        myCommand.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 is positive yet ErroreFunzione stays True, so callers must test
                        ' ErroreFunzione rather than the sign of NumeroErrore.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Same reading of @Ritorno as the manual year change: only a positive
                        ' value is a success.
                        NumeroErrore = CInt(myCommand.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Trace: a returned -7 has no case here, so it falls to Case Else and
                        ' gives the generic text with "(name [-7])" and ErroreFunzione True.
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
                                ' The raw code is concatenated as text, so a negative code keeps
                                ' its minus sign in the message.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed whatever the procedure reported.
            myConnectionSQL.Close()

            ' Without this exit the line below would mark every completed run as failed, code 1
            ' included.
            Exit Sub

        End If

        ' Here StringaErrore already holds the text from the failed Open.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Removes an organisation's administrative block. Here -4 maps to the "not present" message
    ''' rather than the "does not exist" one used by the year methods.
    ''' </summary>
    Friend Sub RimuoviBloccoOrganizzazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid)

        Dim ErroreConnessione As Boolean

        ' The block removal procedure takes no argument beyond the organisation key.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneEliminaBlocco).NomeOggetto

        ErroreFunzione = False
        ' The reset matters because this method shares its result fields with the other four.
        NumeroErrore = 0

        Dim myConnectionSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' Open failure is the only case that bypasses both the check and the Close below.
            myConnectionSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            ' The check always looks in dbo, whatever the default schema of the connecting login.
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            Dim myCommand As New SqlCommand(StringaSQL, myConnectionSQL)
            ' AddWithValue types the name from the String value as NVarChar.
            myCommand.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                ' The reader returned here is closed below before any further command runs on the
                ' connection.
                TabellaSQL = myCommand.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    ' A present procedure leaves ErroreFunzione False and StringaErrore empty.
                    If .HasRows Then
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

            If Not ErroreFunzione Then

                Try
                    ' The procedure is called by the same name that passed the existence check.
                    myCommand = New SqlCommand(NomeComando, myConnectionSQL)
                    myCommand.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    myCommand.Parameters(NomeParametroSQL).Value = 0
                    ' The 0 seed is what comes back if the procedure never writes @Ritorno.
                    myCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The organisation is the only input; whether a block exists is decided by the
                    ' procedure and reported through its code.
                    myCommand.Parameters(NomeParametroSQL).Value = Organizzazione

                    Try
                        ' An exception here leaves NumeroErrore at 1001 and skips the code table.
                        myCommand.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Trace: a returned 1 gives ErroreFunzione False and the "configuration
                        ' changed" message.
                        NumeroErrore = CInt(myCommand.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The table has no cases for -6 or -7, and -4 uses the "not present"
                        ' message.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Trace: a returned -6 gives the generic text followed by "(name
                                ' [-6])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Reached after the check and the call, whichever way they ended.
            myConnectionSQL.Close()

            Exit Sub

        End If

        ' This assignment runs only after a failed Open.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Applies an administrative block with a note. It maps the same codes as block removal.
    ''' </summary>
    Friend Sub BloccaOrganizzazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Note As String)

        Dim ErroreConnessione As Boolean

        ' The blocking procedure is the only one in this class that takes a text argument.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneBlocca).NomeOggetto

        ErroreFunzione = False
        ' NumeroErrore starts at 0 so an early failure reports no stale procedure code.
        NumeroErrore = 0

        Dim myConnectionSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' A failed Open keeps its exception text in StringaErrore.
            myConnectionSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            ' The check matches on object id, so it finds the procedure under any casing that
            ' object_id resolves.
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            Dim myCommand As New SqlCommand(StringaSQL, myConnectionSQL)
            ' The name value comes from Schema, not from the caller's arguments.
            myCommand.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                ' An exception here skips the existence test and the procedure call.
                TabellaSQL = myCommand.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    ' Finding any row in Sysobjects is enough to proceed.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closing here lets the stored procedure run on this same open connection.
                    .Close()

                End With

            End If

            If Not ErroreFunzione Then

                Try
                    myCommand = New SqlCommand(NomeComando, myConnectionSQL)
                    ' Building a command on an open connection seldom throws, but any exception is
                    ' kept in StringaErrore.
                    myCommand.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    myCommand.Parameters(NomeParametroSQL).Value = 0
                    ' The procedure must write @Ritorno for the call to count as successful.
                    myCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The organisation key travels as UniqueIdentifier.
                    myCommand.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NoteBloccoAmministrativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' VarChar is added without a size, so the size is taken from the value on each
                    ' call. If Note is Nothing, the parameter is not sent at all. The procedure
                    ' then uses its own default, or raises an error that comes back as 1001 if it
                    ' has none.
                    myCommand.Parameters(NomeParametroSQL).Value = Note

                    Try
                        ' An empty Note is still sent, because only Nothing keeps the parameter
                        ' off the call.
                        myCommand.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' The code read here decides both ErroreFunzione and the message.
                        NumeroErrore = CInt(myCommand.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Same table as block removal: here -6 and -7 have no case and fall to the
                        ' generic text with the code.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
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

            ' Closing returns the connection whether the block was applied or refused.
            myConnectionSQL.Close()

            Exit Sub

        End If

        ' Only a failed Open reaches this line.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Removes an organisation's suspension. Here -2 gives the same message as -1, -7 maps to "not
    ''' suspended" and -6 to "blocked".
    ''' </summary>
    Friend Sub RimuoviSospensioneOrganizzazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid)

        Dim ErroreConnessione As Boolean

        ' The suspension removal procedure takes only the organisation key.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneEliminaSospensione).NomeOggetto

        ErroreFunzione = False
        ' The reset keeps a code left by another method in this class from showing here.
        NumeroErrore = 0

        Dim myConnectionSQL As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' A failed Open skips straight to the final assignment.
            myConnectionSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the bracketed dbo name, and no match gives an empty result.
            StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            Dim myCommand As New SqlCommand(StringaSQL, myConnectionSQL)
            ' The name is sent as data, never concatenated into the query.
            myCommand.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                ' An exception here sets ErroreFunzione, which gates both blocks that follow.
                TabellaSQL = myCommand.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL

                    ' Any row means the procedure exists in dbo.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closing before the next command avoids an open reader on the connection.
                    .Close()

                End With

            End If

            If Not ErroreFunzione Then

                Try
                    myCommand = New SqlCommand(NomeComando, myConnectionSQL)
                    ' The command text is the bare procedure name, with no schema prefix.
                    myCommand.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    myCommand.Parameters(NomeParametroSQL).Value = 0
                    ' The procedure must assign @Ritorno, because a RETURN value is not captured.
                    myCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = myCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The key identifies which organisation's suspension is lifted.
                    myCommand.Parameters(NomeParametroSQL).Value = Organizzazione

                    Try
                        ' Errors raised by the procedure come back as exceptions and are reported
                        ' as 1001.
                        myCommand.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 cannot come from @Ritorno through this path, because it is set only
                        ' in the Catch.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Same reading of @Ritorno as the other methods, but with the widest set
                        ' of mapped codes in this class.
                        NumeroErrore = CInt(myCommand.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' -1 and -2 share one resource, so StringaErrore alone cannot tell them
                        ' apart while NumeroErrore can. Here -7 and -6 mean "not suspended" and
                        ' "blocked", unlike in the manual year change, so each code is read
                        ' against its own procedure.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_è_sospesa
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Codes outside the table, including positive ones other than 1,
                                ' get the generic text with the procedure name.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed after the code has been mapped.
            myConnectionSQL.Close()

            ' Leaving here preserves the outcome mapped above.
            Exit Sub

        End If

        ' Reached only when Open failed, so no procedure code was read.
        ErroreFunzione = True

    End Sub

End Class

' Runs create-or-modify and delete stored procedures on a SQL Server database and reports each
' outcome only through fields shared with the rest of the partial class: ErroreFunzione,
' NumeroErrore and StringaErrore. Every routine follows the same sequence: resolve the procedure
' name into NomeComando, open a new connection, confirm the procedure exists in Sysobjects, bind
' the parameters, execute, then turn the integer in @Ritorno into a success flag and a message.
' Each step runs only while ErroreFunzione is still False, so the first failure skips everything
' after it except closing the connection. The routines ending in 300 translate return codes with
' their own Select Case. Those ending in 303 also read an @StringaErrore output and pass most
' codes to FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient
Partial Public Class SP30


    ''' <summary>
    ''' Sends the organization Guid, the record Guid and a description to the create-or-modify
    ''' procedure. The Sub returns nothing, so callers read ErroreFunzione, NumeroErrore and
    ''' StringaErrore after it finishes.
    ''' </summary>
    Friend Sub SPRiparazioneCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid,
                                            ByVal Riparazione As Guid, ByVal Descrizione As String)

        '***INIZIALIZZAZIONE VARIABILI ROUTINE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRiparazioneCreaOModifica).NomeOggetto
        ' The flag and code are reset first so that values left by an earlier call on this
        ' instance cannot leak into this one; every later block tests ErroreFunzione before it
        ' runs.
        ErroreFunzione = False
        NumeroErrore = 0

        '***COLLEGAMENTO AL DATABASE
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        Try
            ' A failed open is recorded instead of thrown, so control still reaches CN.Close at
            ' the end. Calling Close on a connection that never opened has no effect.
            CN.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        '***VERIFICA ESISTENZA PROCEDURA
        If Not ErroreFunzione Then

            ' Looks the procedure up by id. If the name does not exist, object_id yields NULL, the
            ' query returns no rows, and the routine stops here with the resource message rather
            ' than failing on the call itself.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CM = New SqlCommand(StringaSQL, CN)
            ' The name is qualified with dbo and bracketed, and it is passed as a parameter, so
            ' object_id resolves it in the dbo schema whatever characters NomeComando contains.
            CM.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = CM.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only whether a row exists matters; the row's columns are never read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the same connection runs the procedure, because
                    ' a SqlConnection allows only one open reader unless multiple active result
                    ' sets are enabled.
                    .Close()
                End With
            End If

        End If

        '***COMANDO SQL
        If Not ErroreFunzione Then

            '***CREAZIONE COMANDO SQL
            Try
                ' CM is reused for the real call. With CommandType.StoredProcedure the command
                ' text is just the procedure name, and the parameters below are matched by name.
                CM = New SqlCommand(NomeComando, CN)
                CM.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '***INIZIALIZZAZIONE PARAMETRI
            If Not ErroreFunzione Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                ' The result code comes back in an Int output parameter rather than as the
                ' command's return value; that output is what the evaluation block reads.
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                '@StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' An output NVarChar needs an explicit Size or SqlClient rejects the command. With
                ' 4000, any longer text the procedure writes is cut to 4000 characters.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                '@SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = Organizzazione

                ' @SIDRiparazione
                NomeParametroSQL = "@SIDRiparazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = Riparazione

                ' @DescrizioneRiparazione
                NomeParametroSQL = "@DescrizioneRiparazione"
                ' This is VarChar, unlike the NVarChar error text, and has no Size, so its length
                ' is taken from the value when the command executes.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = Descrizione

                Try
                    ' Any exception from execution sets NumeroErrore to 1001 and keeps the
                    ' exception text. The evaluation block is then skipped, so 1001 is the code
                    ' callers see.
                    CM.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

            End If

            '***VALUTAZIONE PARAMETRI DI RITORNO
            If Not ErroreFunzione Then

                '@Ritorno
                NumeroErrore = CM.Parameters("@Ritorno").Value

                '@StringaErrore
                Try
                    ' Converting a DBNull output value to String throws, so if the procedure
                    ' leaves @StringaErrore NULL, the message falls back to empty.
                    StringaErrore = CM.Parameters("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore = ""
                End Try

                ' Only positive codes count as success: 1 leaves ErroreFunzione False, while 0 or
                ' any negative code sets it True.
                If NumeroErrore > 0 Then
                    'OK
                    ErroreFunzione = False
                Else
                    'ERRORE
                    ErroreFunzione = True
                End If

                ' For -1 and -2 the text the procedure wrote into @StringaErrore is kept. Every
                ' other code, including success codes, is replaced by the lookup for this
                ' procedure name and code. For example, 1 and -4 are looked up, while -2 keeps the
                ' procedure's own message.
                If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then

                    StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                End If

            End If

        End If

        ' Every path that ends normally reaches this Close, because no block returns early.
        CN.Close()

    End Sub

    Friend Sub SPRiparazioneElimina300(ByVal Server As String, ByVal DataBase As String,
                                      ByVal Organizzazione As Guid, ByVal Riparazione As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRiparazioneElimina).NomeOggetto
        ' As in the other routines, this reset is what makes the If guards below meaningful on
        ' repeated calls.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        '***** ESEGUO TRY CONNECT DATABASE
        If Not ErroreFunzione Then

            Try
                ' A connection failure leaves NumeroErrore at 0 with the exception text in
                ' StringaErrore. Callers therefore need ErroreFunzione, not NumeroErrore, to tell
                ' that nothing ran.
                CN.Open()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

        End If

        '***VERIFICA ESISTENZA PROCEDURA
        If Not ErroreFunzione Then
            ' Same existence check as the create routine. A missing procedure yields
            ' Procedura_non_disponibile_per_questa_versione and skips the call entirely.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(@NomeOggetto)"

            CM = New SqlCommand(StringaSQL, CN)
            CM.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = CM.ExecuteReader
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
                    ' Closing the reader frees the connection for the stored procedure command
                    ' created next.
                    .Close()
                End With
            End If
        End If
        If Not ErroreFunzione Then
            '   COMANDO SQL
            '***CREAZIONE COMANDO SQL
            Try
                ' If creating the command fails, ErroreFunzione stays True and both later blocks
                ' are skipped.
                CM = New SqlCommand(NomeComando, CN)
                CM.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '***INIZIALIZZAZIONE PARAMETRI
            If Not ErroreFunzione Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                ' @SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Only the organization and the record identify what to delete; no description is
                ' sent.
                CM.Parameters(NomeParametroSQL).Value = Organizzazione


                '@SIDRiparazione
                NomeParametroSQL = "@SIDRiparazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = Riparazione
                Try
                    ' An execution exception gives code 1001 with the exception message. The
                    ' Select Case below never sees 1001, because its block is skipped.
                    CM.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
            End If
            '***VALUTAZIONE PARAMETRI DI RITORNO
            If Not ErroreFunzione Then
                '@Ritorno
                NumeroErrore = CM.Parameters("@Ritorno").Value
                ' Any positive code counts as success, but only 1 has its own message. A code such
                ' as 3 would leave ErroreFunzione False yet produce the Errore_non_specificato
                ' text.
                If NumeroErrore > 0 Then
                    'OK
                    ErroreFunzione = False
                Else
                    'ERRORE
                    ErroreFunzione = True
                End If
                ' The codes are specific to this procedure. Here -8 and -6 select different
                ' resources than they do in SPServizioAccessorioCreaOModifica300, so a code's
                ' meaning depends on which routine produced it.
                Select Case NumeroErrore


                    Case 1
                        StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -8
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -7
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                    Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                    Case Else
                        ' Unlisted codes, including 0 and -2, give the generic resource text with
                        ' NomeComando and the code appended. For code 0 the suffix is a space,
                        ' then NomeComando and [0] inside parentheses.
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                End Select

            End If
        End If
        CN.Close()

    End Sub

    Friend Sub SPRiparazioneElimina303(ByVal Server As String, ByVal DataBase As String,
                                      ByVal Organizzazione As Guid, ByVal Riparazione As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPRiparazioneElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        '***COLLEGAMENTO AL DATABASE
        Try
            ' Unlike SPRiparazioneElimina300, the open is not wrapped in an If; the flag was just
            ' reset, so the result is the same.
            CN.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        '***VERIFICA ESISTENZA PROCEDURA
        If Not ErroreFunzione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CM = New SqlCommand(StringaSQL, CN)
            ' If this lookup fails, the routine stops with the resource message before any
            ' parameter is bound.
            CM.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = CM.ExecuteReader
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
                    ' The reader has to be released here, because the procedure call below runs on
                    ' the same connection.
                    .Close()
                End With
            End If

        End If

        '***COMANDO SQL
        If Not ErroreFunzione Then

            '***CREAZIONE COMANDO SQL
            Try
                CM = New SqlCommand(NomeComando, CN)
                ' The command name comes from NomeComando, the same value that was just checked in
                ' Sysobjects, so the call targets the procedure that was found.
                CM.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '***INIZIALIZZAZIONE PARAMETRI
            If Not ErroreFunzione Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                '@StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The 4000 size lets the procedure return text up to that length; the initial
                ' empty value is overwritten after execution.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                '@SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = Organizzazione

                '@SIDRiparazione
                NomeParametroSQL = "@SIDRiparazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The order in which parameters are added does not matter for a stored procedure
                ' call, because SqlClient passes them by name.
                CM.Parameters(NomeParametroSQL).Value = Riparazione

                Try
                    ' Code 1001 is set only on this path, so it cannot collide with a code
                    ' returned through @Ritorno while ErroreFunzione is False.
                    CM.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

            End If

            '***VALUTAZIONE PARAMETRI DI RITORNO
            If Not ErroreFunzione Then

                '@Ritorno
                NumeroErrore = CM.Parameters("@Ritorno").Value

                '@StringaErrore
                Try
                    ' The Try keeps a NULL @StringaErrore from aborting the evaluation:
                    ' StringaErrore becomes empty and the code check still runs.
                    StringaErrore = CM.Parameters("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore = ""
                End Try

                ' A return of 0 counts as a failure even though no exception occurred.
                If NumeroErrore > 0 Then
                    'OK
                    ErroreFunzione = False
                Else
                    'ERRORE
                    ErroreFunzione = True
                End If

                ' The And is evaluated in full, which is harmless here because both sides are
                ' plain comparisons. Only codes -1 and -2 keep the procedure's own wording.
                If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then

                    StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                End If

            End If

        End If

        ' Close runs even when the procedure was missing, so the connection opened at the start is
        ' released in that case too.
        CN.Close()

    End Sub

    Friend Sub SPServizioAccessorioCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid,
                                                    ByVal ServizioAccessorio As Guid, ByVal Descrizione As String)

        '***INIZIALIZZAZIONE VARIABILI ROUTINE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        '    ' ESEGUO TRY CONNECT DATABASE
        If Not ErroreFunzione Then

            Try
                ' A failed open skips the Sysobjects check and the call, leaving the exception
                ' text as the message.
                CN.Open()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

        End If

        '***VERIFICA ESISTENZA PROCEDURA
        If Not ErroreFunzione Then
            ' The query has the same shape as in the other routines; only NomeComando, resolved
            ' from the accessory-service entry, changes.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL = StringaSQL & " where id = object_id(@NomeOggetto)"

            CM = New SqlCommand(StringaSQL, CN)
            CM.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = CM.ExecuteReader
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
                    ' Closing the reader before CM is replaced releases the connection for the
                    ' next command.
                    .Close()
                End With
            End If
        End If

        '***COMANDO SQL
        If Not ErroreFunzione Then

            '***CREAZIONE COMANDO SQL
            Try
                CM = New SqlCommand(NomeComando, CN)
                ' Command creation is wrapped so that any failure is reported through
                ' StringaErrore instead of being thrown to the caller.
                CM.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '***INIZIALIZZAZIONE PARAMETRI
            If Not ErroreFunzione Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                ' @SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The organization is sent alongside the record Guid. Which codes the procedure
                ' returns for an unknown or read-only organization is decided inside the
                ' procedure; this routine only maps them.
                CM.Parameters(NomeParametroSQL).Value = Organizzazione

                ' @SIDServizioAccessorio
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = ServizioAccessorio

                ' @DescrizioneServizioAccessorio
                NomeParametroSQL = "@DescrizioneServizioAccessorio"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The description is sent as given; the routine neither checks nor trims it.
                CM.Parameters(NomeParametroSQL).Value = Descrizione


                Try
                    ' After an exception the evaluation block is skipped, so StringaErrore holds
                    ' the driver's message and NumeroErrore is 1001.
                    CM.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

            End If

            '***VALUTAZIONE PARAMETRI DI RITORNO
            If Not ErroreFunzione Then

                '@Ritorno
                NumeroErrore = CM.Parameters("@Ritorno").Value

                ' Both 1 and 2 are positive, so creation and modification each leave
                ' ErroreFunzione False and differ only in the message chosen below.
                If NumeroErrore > 0 Then
                    'OK
                    ErroreFunzione = False
                Else
                    'ERRORE
                    ErroreFunzione = True
                End If

                ' The negative codes mean different things than in the delete routine; here -6
                ' selects the missing-object resource.
                Select Case NumeroErrore

                    Case 1
                        StringaErrore = My.Resources.Oggetto_creato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case 2
                        StringaErrore = My.Resources.Oggetto_modificato_correttamente
                    ' -1 and -2 share the same execution-error resource, so the message alone does
                    ' not show which one the procedure returned.
                    Case -2
                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -6
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -5
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                    Case -4
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                    Case -3
                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                    Case Else
                        ' For example, a return of -7, which is listed here only for deletion,
                        ' falls through to this generic text with the procedure name and [-7]
                        ' appended.
                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select


            End If

        End If


        ' Released at the end of every normal path, including the path where the procedure was not
        ' found.
        CN.Close()

    End Sub

    Friend Sub SPServizioAccessorioCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid,
                                                    ByVal ServizioAccessorio As Guid, ByVal Descrizione As String)

        '***INIZIALIZZAZIONE VARIABILI ROUTINE
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        '***COLLEGAMENTO AL DATABASE
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CM As SqlCommand

        Try
            ' An open failure sets ErroreFunzione, which skips both the existence check and the
            ' call.
            CN.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        '***VERIFICA ESISTENZA PROCEDURA
        If Not ErroreFunzione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CM = New SqlCommand(StringaSQL, CN)
            ' The dbo-qualified, bracketed name must match how the procedure is registered, or the
            ' lookup returns no rows and the call is never made.
            CM.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = CM.ExecuteReader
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
                    ' The reader is released before the stored procedure command is created on the
                    ' same connection.
                    .Close()
                End With
            End If

        End If

        '***COMANDO SQL
        If Not ErroreFunzione Then

            '***CREAZIONE COMANDO SQL
            Try
                CM = New SqlCommand(NomeComando, CN)
                ' The parameters bound below must match the names the installed procedure
                ' declares; a name it does not declare makes ExecuteNonQuery throw, which leads to
                ' code 1001.
                CM.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '***INIZIALIZZAZIONE PARAMETRI
            If Not ErroreFunzione Then

                '@Ritorno
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                '@StringaErrore
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The size has to be set before execution, because output NVarChar parameters are
                ' not sized from their initial empty value.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                '@SIDOrganizzazione
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = Organizzazione

                ' @SIDServizioAccessorio
                NomeParametroSQL = "@SIDServizioAccessorio"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                CM.Parameters(NomeParametroSQL).Value = ServizioAccessorio

                ' @DescrizioneServizioAccessorio
                NomeParametroSQL = "@DescrizioneServizioAccessorio"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = CM.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The description goes last, under the accessory-service parameter name that the
                ' procedure expects.
                CM.Parameters(NomeParametroSQL).Value = Descrizione

                Try
                    ' A failure here records 1001 and the exception text, and the return-value
                    ' block below does not run.
                    CM.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

            End If

            '***VALUTAZIONE PARAMETRI DI RITORNO
            If Not ErroreFunzione Then

                '@Ritorno
                NumeroErrore = CM.Parameters("@Ritorno").Value

                '@StringaErrore
                Try
                    ' If the output is NULL, the conversion fails and the message falls back to
                    ' empty before the code is checked.
                    StringaErrore = CM.Parameters("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore = ""
                End Try

                ' For example, 2 leaves ErroreFunzione False, while -5 sets it True.
                If NumeroErrore > 0 Then
                    'OK
                    ErroreFunzione = False
                Else
                    'ERRORE
                    ErroreFunzione = True
                End If

                ' For any code other than -1 or -2, StringaErrore is overwritten by the lookup, so
                ' the text just read from @StringaErrore is discarded.
                If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then

                    StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                End If

            End If

        End If

        ' The connection is created per call and closed here; nothing is kept open between calls.
        CN.Close()

    End Sub

End Class
